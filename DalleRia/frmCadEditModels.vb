Imports System.Drawing.Design
Imports System.ComponentModel
Imports System.Xml

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmCadEditModels
    Inherits System.Windows.Forms.Form

    'Local array for the internalIDs of the configs
    Protected m_strConfigInternalIDs() As String

    Dim objChance As Object
    ''' <summary>
    ''' Application.UserAppDataPath is read when the form instance is created, so this file path is
    ''' fixed per user and per application before the constructor runs.
    ''' </summary>
    Dim m_strFullPathName As String = Application.UserAppDataPath + "\" + "SaveForEdit.xml"
    ''' <summary>
    ''' Backing store for the objSketch property, which reads and writes it without any checks.
    ''' </summary>
    Private _objSketch As Object

    ''' <summary>
    ''' InitializeComponent must run here before anything touches the controls, because every
    ''' control field stays Nothing until it has built them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components holds only the ToolTip; the child controls are disposed through the form's
        ' own Controls collection by the base Dispose.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCadEditModels))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.grdEditModels = New System.Windows.Forms.PropertyGrid()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.cboConfigList = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnUpdateCAD = New System.Windows.Forms.Button()
        Me.btnReload = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.grdEditModels)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.TableLayoutPanel2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.TableLayoutPanel1)
        Me.SplitContainer1.Size = New System.Drawing.Size(409, 570)
        Me.SplitContainer1.SplitterDistance = 455
        Me.SplitContainer1.TabIndex = 0
        '
        'grdEditModels
        '
        Me.grdEditModels.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdEditModels.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdEditModels.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.grdEditModels.Location = New System.Drawing.Point(0, 0)
        Me.grdEditModels.Name = "grdEditModels"
        Me.grdEditModels.Size = New System.Drawing.Size(409, 455)
        Me.grdEditModels.TabIndex = 0
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.cboConfigList, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 31.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(409, 60)
        Me.TableLayoutPanel2.TabIndex = 2
        '
        'cboConfigList
        '
        Me.cboConfigList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboConfigList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboConfigList.FormattingEnabled = True
        Me.cboConfigList.Location = New System.Drawing.Point(3, 32)
        Me.cboConfigList.Name = "cboConfigList"
        Me.cboConfigList.Size = New System.Drawing.Size(403, 21)
        Me.cboConfigList.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label1.Location = New System.Drawing.Point(3, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(403, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Configurations available in the CAD document:"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.btnUpdateCAD, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnReload, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnCancel, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnOK, 3, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 60)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.Padding = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(409, 51)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'btnUpdateCAD
        '
        Me.btnUpdateCAD.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnUpdateCAD.Location = New System.Drawing.Point(10, 12)
        Me.btnUpdateCAD.Name = "btnUpdateCAD"
        Me.btnUpdateCAD.Size = New System.Drawing.Size(88, 26)
        Me.btnUpdateCAD.TabIndex = 1
        Me.btnUpdateCAD.TabStop = False
        Me.btnUpdateCAD.Text = "Update CAD"
        Me.ToolTip1.SetToolTip(Me.btnUpdateCAD, "Updates the CAD model to reflect the changes made to the component data.")
        Me.btnUpdateCAD.UseVisualStyleBackColor = True
        '
        'btnReload
        '
        Me.btnReload.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnReload.Location = New System.Drawing.Point(109, 12)
        Me.btnReload.Name = "btnReload"
        Me.btnReload.Size = New System.Drawing.Size(88, 26)
        Me.btnReload.TabIndex = 2
        Me.btnReload.TabStop = False
        Me.btnReload.Text = "Reload"
        Me.ToolTip1.SetToolTip(Me.btnReload, "Reloads the data from the current active CAD document.")
        Me.btnReload.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnCancel.Location = New System.Drawing.Point(208, 12)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(88, 26)
        Me.btnCancel.TabIndex = 0
        Me.btnCancel.Text = "Cancel"
        Me.ToolTip1.SetToolTip(Me.btnCancel, "Cancels the edit window, restores the original settings for the component.")
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnOK.Location = New System.Drawing.Point(309, 12)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(88, 26)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "OK"
        Me.ToolTip1.SetToolTip(Me.btnOK, "Closes the edit window")
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Button1.Location = New System.Drawing.Point(145, 5)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(87, 23)
        Me.Button1.TabIndex = 3
        Me.Button1.TabStop = False
        Me.Button1.Text = "Refresh"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 570)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(409, 22)
        Me.StatusStrip1.TabIndex = 1
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'frmCadEditModels
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(409, 592)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmCadEditModels"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Edit CAD Models"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    ''' <summary>
    ''' Whatever object this grid currently shows is passed as the part data to every spline update
    ''' step below, so the grid must have a SelectedObject before an update runs.
    ''' </summary>
    Friend WithEvents grdEditModels As System.Windows.Forms.PropertyGrid
    ''' <summary>
    ''' DropDownList style lets the user pick only from the listed configurations, not type a new
    ''' one.
    ''' </summary>
    Friend WithEvents cboConfigList As System.Windows.Forms.ComboBox
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnUpdateCAD As Button
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Friend WithEvents btnReload As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents Button1 As Button
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents btnOK As Button

    ''' <summary>
    ''' Private wrapper over _objSketch with no validation or change notification.
    ''' </summary>
    Private Property objSketch() As Object
        Get
            Return _objSketch
        End Get
        Set(ByVal value As Object)
            _objSketch = value

        End Set
    End Property


#Region "Macro functions"

    ''' <summary>
    ''' Each step runs only while the previous one returned an empty string, so the first error is
    ''' returned and later sketches and features are left unchanged.
    ''' </summary>
    Public Function UpdateSplineInternal(objCad As Object, strName As String, objCadPart As Object) As String

        Dim strError As String = ""

        'Update the revolve
        strError = UpdateSplineInternalBase(objCad, objCadPart, grdEditModels.SelectedObject, "SketchRevolve" & strName)

        'Update the tooth sketch
        If strError = "" Then
            ' The tooth sketch name is built the same way as the revolve name, so strName "A"
            ' looks up "SketchToothA" after "SketchRevolveA".
            strError = UpdateSplineToothSketch(objCad, objCadPart, grdEditModels.SelectedObject, "SketchTooth" & strName)
        End If

        'Update the tooth extrusion
        If strError = "" Then
            ' The extrusion step takes no sketch name, unlike the two sketch steps before it.
            strError = UpdateSplineToothExtrusion(objCad, objCadPart, grdEditModels.SelectedObject)
        End If

        ' Empty only when all three steps succeeded; otherwise it holds the message from the step
        ' that failed.
        Return strError
    End Function

    Public Function UpdateSplineInternalBase(objCad As Object, objCadPart As Object, objPartCI As Object, strSketchName As String) As String

        ' Parameter.Value takes Inventor database units (centimetres), and each coordinate is
        ' scaled by 2.54. For example, Xs = -1.5 gives Side1 = 3.81.
        Dim dblMmPerIn As Double = 2.54
        ' The start and end coordinates of this line from the part's revolve sketch supply all
        ' four dimensions below.
        Dim lineCISuperArc As LineCI = objPartCI.PartCAD(Nothing, False).SketchRevolveBase.SketchCI.Entities(2)

        ' Starting at Nothing lets the check below also catch an Item call that returns without a
        ' sketch.
        Dim sketch1 As Inventor.Sketch = Nothing
        ' Sketches.Item throws when no sketch has this name, so a missing sketch becomes an error
        ' message instead of an exception.
        Try
            sketch1 = objCadPart.ComponentDefinition.Sketches.Item(strSketchName)
        Catch ex As Exception
            Return "Could not locate " & strSketchName & " sketch.  The CAD part will not be updated."
        End Try

        ' This catches the case where no exception was thrown but no sketch came back either.
        If sketch1 Is Nothing Then
            Return "Could not locate " & strSketchName & " sketch.  The CAD part will not be updated."
        End If

        Dim dimConstraint1 As Inventor.DimensionConstraint = Nothing
        ' With a Short counter, the loop can handle at most 32767 constraints.
        Dim x As Short

        ' Inventor collections are 1-based, so the loop runs from 1 to Count.
        For x = 1 To sketch1.DimensionConstraints.Count

            ' Each pass replaces the reference, so after the loop it holds only the last
            ' constraint.
            dimConstraint1 = sketch1.DimensionConstraints.Item(x)

            ' Dimensions are matched by parameter name, and any name not listed here keeps its
            ' current value.
            Select Case dimConstraint1.Parameter.Name

                Case "Side1"
                    ' Side values are written as absolute values, while the radii below keep their
                    ' sign.
                    dimConstraint1.Parameter.Value = Math.Abs(lineCISuperArc.Xs * dblMmPerIn)

                Case "Side2"
                    ' For example, Xe = 2 gives Side2 = 5.08, and Xe = -2 also gives 5.08.
                    dimConstraint1.Parameter.Value = Math.Abs(lineCISuperArc.Xe * dblMmPerIn)

                Case "MinorRadius"
                    ' The sign is kept, so Ys = -1 gives MinorRadius = -2.54.
                    dimConstraint1.Parameter.Value = lineCISuperArc.Ys * dblMmPerIn

                Case "BlankRadius"
                    dimConstraint1.Parameter.Value = (lineCISuperArc.Ye * dblMmPerIn)

            End Select

        Next

        ' An empty string means success, and callers test for exactly that.
        Return ""
    End Function

    ''' <summary>
    ''' Same three-step chain as UpdateSplineInternal, differing only in the base step, which here
    ''' goes through UpdateSplineExternalBase.
    ''' </summary>
    Public Function UpdateSplineExternal(objCad As Object, strName As String, objCadPart As Object) As String

        Dim strError As String = ""

        'Update the revolve
        strError = UpdateSplineExternalBase(objCad, objCadPart, grdEditModels.SelectedObject, "SketchRevolve" & strName)

        'Update the tooth sketch
        If strError = "" Then
            ' Reached only when the base step returned an empty string.
            strError = UpdateSplineToothSketch(objCad, objCadPart, grdEditModels.SelectedObject, "SketchTooth" & strName)
        End If

        'Update the tooth extrusion
        If strError = "" Then
            strError = UpdateSplineToothExtrusion(objCad, objCadPart, grdEditModels.SelectedObject)
        End If

        ' Returns the first non-empty error, or an empty string when every step succeeded.
        Return strError
    End Function

    ''' <summary>
    ''' The external spline base uses the same sketch update as a spur gear base.
    ''' </summary>
    Public Function UpdateSplineExternalBase(objCad As Object, objCadPart As Object, objPartCI As Object, strSketchName As String) As String
        Return UpdateSpurBase(objCad, objCadPart, objPartCI, strSketchName)
    End Function

    ''' <summary>
    ''' Both spline chains share this tooth step; it forwards fixed arguments 0 and 1 to
    ''' UpdateSketchWithSpline and returns that call's error string unchanged.
    ''' </summary>
    Public Function UpdateSplineToothSketch(objCad As Object, objCadPart As Object, objPartCI As Object, strSketchName As String) As String
        Dim strError As String
        strError = UpdateSketchWithSpline(objCadPart, objPartCI, strSketchName, 0, 1)
        Return strError
    End Function

#End Region

End Class
