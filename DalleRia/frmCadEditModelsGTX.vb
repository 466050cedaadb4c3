' Declares the controls and private state of a Windows Forms editing form for gear and spline
' models, with no methods of its own. Each control field is declared WithEvents, so any handler
' attached with a Handles clause receives that control's events. Text boxes mostly come in pairs,
' a plain one and one ending in Revised, and some revised values use combo boxes instead. The
' remaining fields hold spur, bevel, spline, assembly and assembly-position objects, plus flags,
' names and an Inventor part document.
Option Explicit On
Imports Inventor
Imports Microsoft.Win32

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmCadEditModelsGTX
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each quantity here has a plain box and a Revised box: major diameter, and the fillet,
    ''' clearance and addendum coefficients.
    ''' </summary>
    Friend WithEvents txtMajorDiameterRevised As System.Windows.Forms.TextBox
    Friend WithEvents txtMajorDiameter As System.Windows.Forms.TextBox
    Friend WithEvents Label85 As System.Windows.Forms.Label
    Friend WithEvents txtCoefficientFilletRevised As System.Windows.Forms.TextBox
    Friend WithEvents txtCoefficientFillet As System.Windows.Forms.TextBox
    Friend WithEvents Label86 As System.Windows.Forms.Label
    Friend WithEvents Label87 As System.Windows.Forms.Label
    Friend WithEvents txtCoefficientClearanceRevised As System.Windows.Forms.TextBox
    Friend WithEvents txtCoefficientClearance As System.Windows.Forms.TextBox
    Friend WithEvents txtCoefficientAddendumRevised As System.Windows.Forms.TextBox
    Friend WithEvents txtCoefficientAddendum As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents Tolerances As System.Windows.Forms.TabPage
    ''' <summary>
    ''' This field is named PropertyGrid but is typed TabPage, so inside the class the bare name
    ''' means this tab page, and the next line spells the control type out fully qualified.
    ''' </summary>
    Friend WithEvents PropertyGrid As System.Windows.Forms.TabPage
    ''' <summary>
    ''' A PropertyGrid lists the public properties of whatever object is assigned to its
    ''' SelectedObject.
    ''' </summary>
    Friend WithEvents grdEditSpur As System.Windows.Forms.PropertyGrid
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents Label91 As System.Windows.Forms.Label
    Friend WithEvents Label90 As System.Windows.Forms.Label
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents Label88 As System.Windows.Forms.Label
    Friend WithEvents txtDINToleranceSeries As System.Windows.Forms.TextBox
    Friend WithEvents txtDINAllowanceSeries As System.Windows.Forms.TextBox
    ''' <summary>
    ''' The DIN tolerance and allowance series, the AGMA code and the ISO grade each pair a text box
    ''' with a combo box ending in Revised.
    ''' </summary>
    Friend WithEvents cboSpurDINSeriesToleranceRevised As System.Windows.Forms.ComboBox
    Friend WithEvents cboSpurDINSeriesAllowanceRevised As System.Windows.Forms.ComboBox
    Friend WithEvents txtANSIToleranceCode As System.Windows.Forms.TextBox
    Friend WithEvents cboSpurAGMAToleranceCodeRevised As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents txtSpurISOPitchesRevised As System.Windows.Forms.TextBox
    Friend WithEvents txtISOPitches As System.Windows.Forms.TextBox
    Friend WithEvents Label93 As System.Windows.Forms.Label
    Friend WithEvents txtISOAccuracyGrade As System.Windows.Forms.TextBox
    Friend WithEvents cboISOAccuracyGradeRevised As System.Windows.Forms.ComboBox
    Friend WithEvents Label89 As System.Windows.Forms.Label

#Region "Declarations"

    '****************************************************************************************'
    'Declare forms, classes, and objects
    Private mySpurRevising As Spur
    Private myAP As AssyPosition
    Private mySplineEXT As SplineExternal
    Private mySplineINT As SplineInternal

    ''' <summary>
    ''' The bevel assembly and the hold assembly are kept in separate fields, so each can be set
    ''' independently.
    ''' </summary>
    Private myBevelEditAssy As AssemblyGTX
    Private myHoldEditAssy As AssemblyGTX
    Private myAPbevel01 As AssyPosition
    Private myAPbevel02 As AssyPosition
    ''' <summary>
    ''' These two fields are Public, so code outside the form can read or replace them directly.
    ''' </summary>
    Public myBevelEdit01 As Bevel
    Public myBevelEdit02 As Bevel
    Private myAPHold As AssyPosition

    'Declare variables
    Private blnSpurPinionActive As Boolean
    Private blnBevelPinionActive As Boolean
    Private strName As String
    Private strActivePartName As String
    Private blnLegacy As Boolean
    ''' <summary>
    ''' Typed as Object, so the compiler checks no members here, and calls through it need a cast or
    ''' late binding.
    ''' </summary>
    Private objCadDOC As Object
    Private strInternalIDEdit As String
    Private enmCrowningHold As Spur.Crowning
    ''' <summary>
    ''' Unlike objCadDOC, this reference is strongly typed as an Inventor part document.
    ''' </summary>
    Private objCadEditPart As Inventor.PartDocument
#End Region

End Class
