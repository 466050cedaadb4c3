' Builds a SolidWorks carrier plate part. It picks a template file by planet count and copies it
' into the output folder under the carrier's name unless that part already exists. It then opens
' the part through the SolidWorks API, sets its sketch and extrude dimensions from the planet
' carrier and assembly data, and saves it. A leftover "~$" file or a missing template stops the
' process with a message and returns Nothing.
Imports System.IO
Namespace Global.DraviRix

Partial Public Class frmCreateModels
    Private myBevelAngleSE As Double
    ''' <summary>
    ''' When empty, the spur gear's strPath is the part folder; otherwise this value is both the
    ''' part folder and the assembly path.
    ''' </summary>
    Dim m_strCadFileLocation As String = ""

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The incoming myPath is always replaced by the chosen folder, and strSimpleName is set for
    ''' the caller.
    ''' </summary>
    Public Function ModifyCarrierPlate(ByVal objCad As Object,
                                 ByVal objCadAssy As Object,
                                 ByVal myPath As String,
                                 ByVal objC As Spur,
                                 ByVal objPC As PlanetCarrier,
                                 ByVal myAP As AssyPosition,
                                 ByVal mUnits As Double,
                                 ByRef strSimpleName As String) As Object

        Dim intPlanets As Integer = objAssemblyDraviRix.intPlanets
        Dim strTemplateFile As String = ""
        Dim CadAssy As String = ""
        Dim retAsm As Object = Nothing
        Dim i As Short
        Dim swModel As SldWorks.ModelDoc
        Dim swSW As SldWorks.SldWorks
        Dim dblCenterDistance As Double = objAssemblyDraviRix.apPlanet_1.dblCenterDistanceActual
        Const swDocPART As Integer = 1

        Dim dblPlanetAngles As Double

        ' The planet count goes into the template name and the Angle parameter count, so 3 planets
        ' selects "CarrierPlate03.SLDPRT".
        If intPlanets > 10 Then intPlanets = 10
        If m_strCadFileLocation = "" Then
            ' A trailing backslash is added so the file names below can be appended directly.
            If Microsoft.VisualBasic.Right(objC.strPath, 1) <> "\" Then
                myPath = objC.strPath & "\"
            Else
                myPath = objC.strPath
            End If
            CadAssy = objAssemblyDraviRix.strAssyPath
        Else
            If Microsoft.VisualBasic.Right(m_strCadFileLocation, 1) <> "\" Then
                myPath = m_strCadFileLocation & "\"
            Else
                myPath = m_strCadFileLocation
            End If
            CadAssy = m_strCadFileLocation
        End If
        txtMessage.Text = "Modifying the generic carrier plate."
        StatusStrip1.Refresh()

        swSW = objCad
        i = swDocPART

        strTemplateFile = System.Windows.Forms.Application.StartupPath & "\Documents\SolidWorks files\CarrierPlate0" & intPlanets.ToString & ".SLDPRT"

        Dim lngState, longstatus As Long
        Dim strTempName As String = ""
        Dim sTempString As String = ""
        strSimpleName = objPC.strNameFromFullPathName 'Assumed carrier plate name
        strTempName = myPath & strSimpleName & ".SLDPRT"
        sTempString = myPath & "~$" & strSimpleName & ".SLDPRT"
        ' A "~$" file beside the part means the part is still open or was not closed cleanly, so
        ' nothing is copied or changed.
        If File.Exists(sTempString) = True Then
            MessageBox.Show("The carrier plate is current being used by SOLIDWORKS or the '~$' file has not been removed. " & sTempString, "DraviRix", MessageBoxButtons.OK)
            Return Nothing
        End If

        If File.Exists(strTemplateFile) = True Then
            ' An existing part is reused rather than overwritten, and its dimensions are updated
            ' in place.
            If File.Exists(strTempName) = True Then
            Else
                File.Copy(strTemplateFile, strTempName)
            End If

        Else
            MessageBox.Show("DraviRix could not locate the carrier plate template file. " & strTemplateFile, "DraviRix", MessageBoxButtons.OK)
            Return Nothing

        End If
        Pause(500)

        ' Revisions above 15 open the part with OpenDoc7 and a silent document specification;
        ' older ones use OpenDoc6, with i carrying the part type value 1 as the options argument.
        If swRevisionNumber(objCad) > 15 Then
            Dim swDocSpec As SldWorks.DocumentSpecification
            swDocSpec = swSW.GetOpenDocSpec(strTempName) 'Open SLDPRT file
            Dim strAssemblyName As String
            strAssemblyName = swDocSpec.FileName

            swDocSpec.DocumentType = swDocPART
            swDocSpec.ViewOnly = False
            swDocSpec.Silent = True

            swModel = swSW.OpenDoc7(swDocSpec)
        Else

            swModel = swSW.OpenDoc6(strTempName, swDocPART, i, "", lngState, longstatus)
        End If

        If swModel IsNot Nothing Then
            ' Each length is divided by objPC.Inch and scaled by mUnits, so with Inch = 1 and
            ' mUnits = 0.0254 a center distance of 4 becomes 0.1016.
            swModel.Parameter("PlanetRadius@Sketch1").SystemValue = dblCenterDistance / objPC.Inch * mUnits
            swModel.Parameter("BlankDiameter@Sketch1").SystemValue = objPC.dblCarrierOD / objPC.Inch * mUnits
            swModel.Parameter("D1@Extrude1").SystemValue = objPC.dblCarrierThickness / objPC.Inch * mUnits

            dblPlanetAngles = 0
            ' N planets set Angle1 to Angle(N-1), each the gap between neighbouring planet
            ' positions in degrees, converted to radians: positions 0 and 120 give Angle1 = 2.094.
            For i = 1 To intPlanets - 1
                'Angle between neighbouring planets, based on their carrier positions
                dblPlanetAngles = objAssemblyDraviRix.dblPlanetPosition(i) - objAssemblyDraviRix.dblPlanetPosition(i - 1)
                swModel.Parameter("Angle" & i.ToString & "@Sketch1").SystemValue = dblPlanetAngles * (Math.PI / 180)
            Next

            If swModel IsNot Nothing Then swModel.SaveSilent()

        End If

        ' If the part failed to open, the caller receives Nothing.
        retAsm = swModel

        ModifyCarrierPlate = retAsm
    End Function

End Class
End Namespace
