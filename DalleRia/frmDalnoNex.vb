Imports System.Threading
Imports System.Windows.Forms
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmDalnoNex
    Inherits System.Windows.Forms.Form

#Region "  Global Variables    "

    Dim OverRightEdgeGFX As Boolean ' is mouse over right edge of form?
    Dim OverBottomEdgeGFX As Boolean ' is mouse over bottom edge of form?
    Dim OverLeftEdgeGFX As Boolean ' is mouse over left edge of form?
    Dim OverTopEdgeGFX As Boolean ' is mouse over top edge of form?


    ' all purpose distance variables to track distance to each of the edges (see above)
    Dim RightEdge As Int16
    Dim BottomEdge As Int16
    Dim TopEdge As Int16

    ' what we are dragging (left,right,top,bottom edge, or everthing)
    Dim ResizeBy As ResizeGTX

    ' Record toolbutton and menu item check state
    Dim tlsNormalToCutterChecked As CheckState
    Dim tlsTransverseViewChecked As CheckState
    Dim tlsZoomAreaCheckState As CheckState
    Dim tlsZoomInOutCheckState As CheckState
    Dim tlsRotateTheViewCheckState As CheckState
    Dim tlsPanCheckState As CheckState
    Dim tlsDriveCheckState As CheckState

    ' Flag that This is the first time forms is loaded
    Public blnStarting As Boolean = True

    ' Flag that this gear is linked to another existing gear design
    Public LinkedID As String = ""

    ' Flag that we are resizing the form
    Public SizingMode As Boolean = False
    Public DPIFactor As Single = 0

    Dim m_Image As Bitmap
    Public blnCreatingModel As Boolean = False
    Public blnLoadingRegistrationFromMenu As Boolean = False
    Public cI() As Single = {1, 1, 1, 1, 1, 1, 1, 1, 1, 1}
    Dim lastCI As Single
    Dim cIx As Single
    Dim cIy As Single
    Dim sngFitScale As Single
    Public sngZeroX(10) As Single
    Public sngZeroY(10) As Single
    Public sngNS(10) As Single
    Public sngEW(10) As Single
    Dim sngX As Single = 96
    Dim sngY As Single = 96
    Public blnRedraw As Boolean
    Public blnStop As Boolean
    Dim blnMMouseDown As Boolean
    Dim blnRMouseDown As Boolean
    Dim blnLMouseDown As Boolean
    Dim blnZoomBox As Boolean
    Public m_blnLoadingOptions As Boolean
    Dim m_pntMouseDown As Point
    Dim sngLastX As Single
    Dim sngLastY As Single
    Dim sngLastNS As Single
    Dim sngLastEW As Single
    Dim sngMouseDownX As Single
    Dim sngMouseDownY As Single
    Public g As Graphics
    Dim sngArray1() As Single = {8, 4, 2, 4}
    Dim sngArray2() As Single = {2, 4, 15, 4, 2, 4}
    Dim sngArray5() As Single = {2, 4, 2, 4}
    Dim sngArray6() As Single = {2, 4, 2, 4}
    Dim sngArray3() As Single = {8, 4, 2, 4}
    Dim sngArray4() As Single = {2, 4, 2, 4}
    Dim blnWaitForRefresh As Boolean = False

#End Region

    Private components As System.ComponentModel.IContainer

    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents picScreen As System.Windows.Forms.PictureBox
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ImageListTab As System.Windows.Forms.ImageList
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents ImageListTabgs As System.Windows.Forms.ImageList
    Friend WithEvents picScreen2 As System.Windows.Forms.PictureBox
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog

#Region "  Form    "
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub DrawStatusText(ByVal myText As String)

        Dim Gr As Graphics = picScreen.CreateGraphics()
        ' The refresh is skipped while any mouse button is held, so a drag in progress is not
        ' repainted. The text is drawn straight onto the control and lasts only until its next
        ' repaint.
        If Not (blnLMouseDown Or blnMMouseDown Or blnRMouseDown) Then
            picScreen.Refresh()
        End If

        If Not blnMouseDownSmoothing Then
            Using myTextFont As Font = New Font("Lucida Console", 8)
                ' Draw a Monospaced String
                Gr.DrawString(myText, myTextFont, Brushes.Black, New PointF(20, (picScreen.Height - 20)))
            End Using
        End If
        Gr.Dispose()
    End Sub

    Private Sub frmDalnoNex_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveOptionsGTX()
        ' The network key is released only when the serial type shown is the NetHASP one. The name
        ' is compared with the combo box text.
        If frmRegistration.cboSerialNumberType.Text = Registration.SerialNumberType.Use_a_NetHASP.ToString Then
            ' Logout network HASP key
            If objRegistration.HASPNetLogout Then
                MessageBox.Show("Logout successful.  A network license is now available for other users.", "DalleRia", MessageBoxButtons.OK)
            Else
                MessageBox.Show("Logout was not successful.", "DalleRia", MessageBoxButtons.OK)
            End If
        End If
        ' Size and location are saved after the logout message. They are read back by name from
        ' My.Settings.
        My.Settings.DialogSize = Me.Size
        My.Settings.DialogLocation = Me.Location
        My.Settings.Save()
    End Sub

    Private Sub frmDalnoNex_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Executes just before form is shown

        ' Show the menu
        Form1.Show()

        ' With picScreen as parent, picScreen2 draws over it and uses its coordinates.
        picScreen2.Parent = picScreen

        ' Record that we are just starting - to avoid problems in Move, and Resume  procedures
        blnStarting = True

        ' DPIFactor 0 means the scale is not measured yet. At 144 DPI it is 1.5, so the form
        ' starts at 1200 x 600.
        If DPIFactor = 0 Then
            Using g2 As Graphics = CreateGraphics()
                DPIFactor = g2.DpiX / 96
                Width = CInt(800 * DPIFactor)
                Height = CInt(400 * DPIFactor)
            End Using
        End If

        ' Initialize for reverse mouse scroll wheel
        Dim i As Int16 = 0
        ' This fills indices 0 to 8 with the centre of picScreen. Indices 9 and 10 of the
        ' 11-element arrays stay 0.
        Do
            sngZeroX(i) = picScreen.Width / 2
            sngZeroY(i) = picScreen.Height / 2
            i = i + 1
        Loop While i <= 8

        frmSplashScreen.Hide()
        frmRegistration.LoadRegistration()
        If frmRegistration.OK_to_Run Then
            EnableDalnoNex(True)          ' Turn on menu and DalnoNex
        Else

            EnableDalnoNex(False)         ' Turn off menu and GeeTrax
            ' An existing handle means the registration form is already open, so the dialog is not
            ' shown a second time.
            If Not frmRegistration.IsHandleCreated Then
                frmRegistration.ShowDialog()

            End If
        End If

        AddHandler picScreen.Paint, AddressOf picScreen_Paint

        ' BUG 4.2.0
        CreateAssemblies()  ' this is required for correct zoomtofit sizes
        ' Values are reset only after CreateAssemblies. Zoom to fit then runs on the created
        ' assemblies.
        Form1.ResetValue(colControlsSpur)

        subZoomToFit()

        If PROMode Then
            lblFormTitle.Text = "DalleRiaPRO-" & My.Application.Info.Version.Major.ToString
            lblFormTitleGraphicsScreen.Text = lblFormTitle.Text
            With Form1

                .mnuPROEditCADModels.Enabled = True

                ' Turn on BMC menu items
                .mnuPROShowAlertReadout.Enabled = True

                .mnuToolsCreateXYExcel.Enabled = True
                .mnuToolsCreateXYText.Enabled = True
                .mnuToolsCreateXYCSV.Enabled = True

                .mnuPROToolsCreateDXFFile.Enabled = True

                .mnuToolsCreateXYZSurfaceFileText.Enabled = True

                .mnuPROEditCADModels.Enabled = True

            End With

        Else
            lblFormTitle.Text = "DalleRia-" & My.Application.Info.Version.Major.ToString
            lblFormTitleGraphicsScreen.Text = lblFormTitle.Text
            ' Without PRO mode the graphics form is always tethered. This also turns on the
            ' minimum width in Resize.
            Default1.objOptions.Tether_Graphics_Form = True
        End If

        Try
            ' Any exception in this block is swallowed, so loading always goes on. That includes
            ' ActivationArguments being Nothing.
            If AppDomain.CurrentDomain.SetupInformation.ActivationArguments.ActivationData IsNot Nothing Then


                Dim args As String() = AppDomain.CurrentDomain.SetupInformation.ActivationArguments.ActivationData

                If args(0) <> "" Then
                    Dim strFile As String = args(0)

                    ' InStr returns the match position, so any nonzero value counts as true. The
                    ' test is case-insensitive and matches ".gtx" anywhere in the path.
                    If InStr(LCase(strFile), ".gtx") Then
                        strFile = Replace(strFile, "file:///", "")
                        strFile = Replace(strFile, "%20", " ")

                        objAssemblyDraviRix.strFullAssyName = strFile

                        Form1.OpenAssembly(strFile)

                        objAssemblyDraviRix.strAssyPath = strFile


                    Else
                        MessageBox.Show("Could not opening file " & strFile, "DalleRia", MessageBoxButtons.OK)
                    End If
                End If
            End If
        Catch ex As Exception
        End Try

        ' blnStarting is cleared only after the launch file has opened. Move and Resume therefore
        ' treat all of the above as startup.
        blnStarting = False
        UpdateTabs()
        objOptions.UpdateRecentFileList()

        Form1.Show()
        ' Both forms leave TopMost off, so other windows can cover them once startup is done.
        Form1.TopMost = False
        TopMost = False


    End Sub

    Private Sub frmDalnoNex_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Note that you cannot test for frmZoom.Windowstate = minimized, it switches back to normal before calling resize
        ' therefor we must test for the button size and position instead
        If tlsNormalToCutterChecked = CheckState.Checked Then
            ' Maintain Zoom to cutter
            subZoomToLineOfActionSpur(False)
            picScreen.Refresh()

            ' The first Resize reapplies the view and then clears the flag. Later Resize and
            ' ResizeEnd events do not repeat it unless the flag is set again.
            tlsNormalToCutterChecked = CheckState.Unchecked
        ElseIf tlsTransverseViewChecked = CheckState.Checked Then
            ' Maintain Transverse to cutter
            subZoomToLineOfActionSpur(True)
            picScreen.Refresh()

            tlsTransverseViewChecked = CheckState.Unchecked
        End If

        ' Don't allow to be smaller than tethered main form - prevents form from showing behind main form
        If objOptions.Tether_Graphics_Form Then
            ' With DPIFactor 1.5 the minimum width is 1200. Before Load has set DPIFactor it is
            ' still 0, so no minimum applies.
            If Width < (DPIFactor * 800) Then Width = CInt(DPIFactor * 800)

        End If

        ' Move button on Tethered forms
        btnMaxGraphicsScreen.Left = CShort(Width - 40)
        btnMinGraphicsScreen.Left = CShort(Width - 80)

        ' bug v4.5.1
        lblFormTitleGraphicsScreen.Left = CShort(Width / 2)
        ' This centres the toolbar. For example, a form 1000 wide with a toolbar 300 wide gives
        ' Left = 350.
        myToolBars.Left = CShort((Width / 2) - myToolBars.Width / 2)

    End Sub

    Private Sub frmDalnoNex_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd

        ' Note that you cannot test for frmZoom.Windowstate = minimized, it switches back to normal before calling resize
        ' therefor we must test for the button size and position instead
        If tlsNormalToCutterChecked = CheckState.Checked Then

            ' Maintain Zoom to cutter
            subZoomToLineOfActionSpur(False)
            picScreen.Refresh()
        ElseIf tlsTransverseViewChecked = CheckState.Checked Then
            ' Maintain Transverse to cutter
            subZoomToLineOfActionSpur(True)
            picScreen.Refresh()
        End If

    End Sub
    Sub EnableDalnoNex(ByVal blnEnable As Boolean)
        With Form1
            .PIX.Enabled = blnEnable
            .mnuFile.Enabled = blnEnable
            .mnuDalnoNexPRO.Enabled = blnEnable
            .mnuTools.Enabled = blnEnable
            .mnuCAD.Enabled = blnEnable
        End With
    End Sub

    Public Sub SetMenuEnables()
    End Sub
#End Region


End Class
