Imports System.Globalization
Imports System.IO
Imports System.Windows.Forms
Imports Xunit
Imports DalleRia
Imports DraviRixSE

''' <summary>
''' Spur sizing (frmSizing, SpurSizing), its data sheets, addendum balancing (frmAddMod) and
''' the pair figures of AssyPosition, on the default designs. Expected values are worked out here
''' from the AGMA and gear-geometry formulas.
''' </summary>
<Collection("Default designs")>
Public Class SizingTests

    ' Default spur pair: pinion SpurGear1 18 teeth, gear SpurGear2 28 teeth, P = 10 /in, 20 deg,
    ' face 1 in, steel (E = 30e6 psi, nu = 0.3), Km = 1.3 and the other factors 1.
    Private Const P As Double = 10, Z1 As Double = 18, Z2 As Double = 28, F As Double = 1
    Private Shared ReadOnly Alpha As Double = 20 * Math.PI / 180
    Private Const Rpm As Double = 1000, Torque As Double = 500

    Private Shared Sub MakeDefaults()
        If DefaultGTX.objSpurAssy.colAssyPositions.Count = 0 Then DefaultGTX.CreateAssemblies()
    End Sub

    ''' <summary>Activates the default spur pair with the load a user types: 1000 rpm, 500 lb-in on the pinion.</summary>
    Private Shared Sub ActivateSpurPair(ByVal x1 As Double, ByVal x2 As Double)
        MakeDefaults()
        Default1.objAssemblyDraviRix = DefaultGTX.objSpurAssy
        Default1.objActivePosition = DefaultGTX.objAPSpurGear2
        Default1.objActiveComponent = DefaultGTX.objSpurGear2
        DefaultGTX.objSpurGear1.dblAddModCoef = x1
        DefaultGTX.objSpurGear2.dblAddModCoef = x2
        DefaultGTX.objAPSpurGear1.RPM = Rpm.ToString(CultureInfo.InvariantCulture)
        DefaultGTX.objSpurGear1.dblTorque = Torque
    End Sub

    ''' <summary>Opens the sizing window as the Tools menu does (Load runs RefreshSizing).</summary>
    Private Shared Function OpenSizing() As frmSizing
        Dim f As frmSizing = DalleRia.My.MyProject.Forms.frmSizing
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    Private Shared Function Inv(ByVal a As Double) As Double
        Return Math.Tan(a) - a
    End Function

    ''' <summary>Operating centre distance (in) of the pair for the shift sum x1 + x2.</summary>
    Private Shared Function CentreDistance(ByVal dblSum As Double, ByRef aw As Double) As Double
        Dim target As Double = Inv(Alpha) + 2 * Math.Tan(Alpha) * dblSum / (Z1 + Z2)
        aw = Alpha
        For i As Integer = 1 To 50
            aw -= (Inv(aw) - target) / (Math.Tan(aw) ^ 2)
        Next
        Return (Z1 + Z2) / (2 * P) * Math.Cos(Alpha) / Math.Cos(aw)
    End Function

    ' Figures of the default pair under 1000 rpm / 500 lb-in, from AGMA 2001 worked out here.
    Private Shared ReadOnly Wt As Double = Torque / (Z1 / P / 2)                          ' 555.56 lb
    Private Shared ReadOnly Cp As Double = Math.Sqrt(1 / (Math.PI * 2 * (1 - 0.3 ^ 2) / 30000000.0))   ' 2290.6

    ''' <summary>Pitting geometry factor I at the pinion's lowest point of single tooth contact.</summary>
    Private Shared Function PittingI() As Double
        Dim rb1 As Double = Z1 / P / 2 * Math.Cos(Alpha), rb2 As Double = Z2 / P / 2 * Math.Cos(Alpha)
        Dim ra1 As Double = Z1 / P / 2 + 1 / P, ra2 As Double = Z2 / P / 2 + 1 / P
        Dim C As Double = (Z1 + Z2) / (2 * P)
        Dim pb As Double = Math.PI / P * Math.Cos(Alpha)
        Dim rho1 As Double = Math.Sqrt(ra1 ^ 2 - rb1 ^ 2) - pb
        Dim rho2 As Double = C * Math.Sin(Alpha) - rho1
        Return Math.Cos(Alpha) / ((1 / rho1 + 1 / rho2) * (Z1 / P))
    End Function

    Private Shared Function Bending(ByVal J As Double) As Double
        Return Wt * 1 * 1 * 1 * P * 1.3 * 1 / (F * J)
    End Function

    Private Shared Function Contact() As Double
        Return Cp * Math.Sqrt(Wt * 1.3 / (Z1 / P * F * PittingI()))
    End Function

    Private Shared Sub Near(ByVal expected As Double, ByVal actual As Double, ByVal relTol As Double)
        Assert.True(Math.Abs(actual - expected) <= relTol * Math.Abs(expected), $"expected {expected}, got {actual}")
    End Sub

    Private Shared Function Num(ByVal s As String) As Double
        Return Double.Parse(s.Trim().Trim(""""c), NumberStyles.Any, CultureInfo.InvariantCulture)
    End Function

    <Fact>
    Public Sub SizingTheDefaultSpurPairGivesTheAgmaBendingAndPittingFigures()
        ActivateSpurPair(0, 0)
        Dim f As frmSizing = OpenSizing()
        Try
            Dim sp As SpurSizing = f.mySpurSizingp, sg As SpurSizing = f.mySpurSizingg
            Near(Wt, sp.dblToothLoad, 0.000001)
            ' AGMA 908 by hand for this hob (tip radius 0.3/P, 1.25/P deep), loaded at the highest
            ' point of single tooth contact: sF = 0.1843 in, J = 0.3361 pinion, 0.3724 gear.
            Near(0.1843, sp.dblsFToothThicknessAtCriticalSection, 0.005)
            Near(0.3361, sp.dblJGeometryFactorBending, 0.005)
            Near(0.3724, sg.dblJGeometryFactorBending, 0.005)
            ' st = Wt Ko Kv Ks Pd Km KB / (F J) with the J each member shows.
            Near(Bending(sp.dblJGeometryFactorBending), sp.dblst, 0.002)
            Near(Bending(sg.dblJGeometryFactorBending), sg.dblst, 0.002)
            Near(Cp, f.dblCp, 0.00001)
            Near(PittingI(), sp.dblIGeometryFactorPitting, 0.001)
            Near(Contact(), f.dblsc, 0.001)
            Near(Contact(), Num(f.txtPSIActual.Text), 0.001)
        Finally
            f.Close()
        End Try
    End Sub

    ''' <summary>The pinion's sizing of the default pair, as the sizing window sets it up, without showing it.</summary>
    Private Shared Function PinionSizing() As SpurSizing
        Dim f As frmSizing = DalleRia.My.MyProject.Forms.frmSizing, ap As AssyPosition = DefaultGTX.objAPSpurGear2
        f.objAPSpurGear = ap : f.objAPSpurPinion = ap.objParentAssyPosition
        f.objSpurGear = DefaultGTX.objSpurGear2 : f.objSpurPinion = DefaultGTX.objSpurGear1
        Return New SpurSizing With {.myS = DefaultGTX.objSpurGear1, .blnPinion = True}
    End Function

    <Fact>
    Public Sub AnInternalPairLoadsThePinionAtItsOperatingPitchCircle()
        ActivateSpurPair(0, 0)
        Dim g2 As Spur = DefaultGTX.objSpurGear2
        g2.External_Internal_Rack = Spur.ExternalInternalRack.Internal
        Try
            Dim sp As SpurSizing = PinionSizing()
            ' 18 inside 28: d_w1 = 2 a z1 / (z2 - z1), Wt = T / (d_w1 / 2); operating angle acos((rb2 - rb1) / a).
            Dim a As Double = DefaultGTX.objAPSpurGear2.dblCenterDistanceActual / DefaultGTX.objSpurGear1.Inch
            Near(Torque * (Z2 - Z1) / (a * Z1), sp.dblToothLoad, 0.000001)
            Near(Math.Acos((Z2 - Z1) / P / 2 * Math.Cos(Alpha) / a), sp.dblAr, 0.000001)
        Finally
            g2.External_Internal_Rack = Spur.ExternalInternalRack.External
        End Try
    End Sub

    <Fact>
    Public Sub AHelicalPairWithAxialOverlapTakesTheHelixAngleFactor()
        ActivateSpurPair(0, 0)
        Dim g1 As Spur = DefaultGTX.objSpurGear1, g2 As Spur = DefaultGTX.objSpurGear2
        g1.dblHelicalAngle = 30 : g2.dblHelicalAngle = 30
        Try
            Dim sp As SpurSizing = PinionSizing()
            ' F = 1 in, Pn = 10, 30 deg: mF = 10 sin 30 / pi = 1.59 > 1, so Kpsi = cos(psi_r) cos(psi), and at the
            ' standard centre distance the operating helix angle psi_r is psi: cos² 30° = 0.75.
            Assert.True(sp.dblmF > 1)
            Near(0.75, sp.dblKu, 0.000001)
        Finally
            g1.dblHelicalAngle = 0 : g2.dblHelicalAngle = 0
        End Try
    End Sub

    <Fact>
    Public Sub EachDataSheetExportWritesTheSizingFigures()
        ActivateSpurPair(0, 0)
        Dim f As frmSizing = OpenSizing()
        Try
            Dim stp As Double = f.mySpurSizingp.dblst, stg As Double = f.mySpurSizingg.dblst
            Dim strDocs As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            Dim strXls As String = Path.Combine(Path.GetTempPath(), "tsizing_sheet.txt")

            ' Text: |term|symbol|pinion|gear|, a shared value centred over both columns.
            f.CreateDataFile(DataFileType.Text)
            Dim txt() As String = File.ReadAllLines(Path.Combine(strDocs, "temp01.txt"))
            Dim row() As String = Array.Find(txt, Function(l) l.StartsWith("|Bending Stress, PSI")).Split("|"c)
            Near(stp, Num(row(3)), 0.0001) : Near(stg, Num(row(4)), 0.0001)
            Near(Contact(), Num(Array.Find(txt, Function(l) l.StartsWith("|Contact Stress PSI Actual")).Split("|"c)(3)), 0.001)

            ' CSV: "term",symbol,"pinion","gear"; a shared value in both columns.
            f.CreateDataFile(DataFileType.CSV)
            Dim csv() As String = File.ReadAllLines(Path.Combine(strDocs, "temp01.csv"))
            row = Array.Find(csv, Function(l) l.StartsWith("""Bending Stress, PSI""")).Split(","c)
            Near(stp, Num(row(3)), 0.0001) : Near(stg, Num(row(4)), 0.0001)
            row = Array.Find(csv, Function(l) l.StartsWith("""Contact Stress PSI Actual""")).Split(","c)
            Near(Contact(), Num(row(2)), 0.001) : Near(Contact(), Num(row(3)), 0.001)

            ' Excel: the user answers Yes (new workbook); the sheet is read back through SaveAs.
            AnswerNextMessageBox(DialogResult.Yes)
            f.CreateDataFile(DataFileType.Excel)
            Excel.Application.Running.Workbooks(1).SaveAs(strXls)
            Dim xls() As String = File.ReadAllLines(strXls)
            Assert.Equal("TERM" & vbTab & "SYMBOL" & vbTab & "PINION" & vbTab & "GEAR", xls(1))
            row = Array.Find(xls, Function(l) l.StartsWith("Bending Stress, PSI" & vbTab)).Split(vbTab(0))
            Near(stp, Num(row(2)), 0.0001) : Near(stg, Num(row(3)), 0.0001)
            row = Array.Find(xls, Function(l) l.StartsWith("Contact Stress PSI Actual" & vbTab)).Split(vbTab(0))
            Near(Contact(), Num(row(2)), 0.001) : Near(Contact(), Num(row(3)), 0.001)
            ' The report's last row is written too.
            Assert.StartsWith("Allowable Contact Stress, PSI" & vbTab, xls.Last)
            File.Delete(Path.Combine(strDocs, "temp01.txt"))
            File.Delete(Path.Combine(strDocs, "temp01.csv"))
            File.Delete(strXls)
        Finally
            f.Close()
        End Try
    End Sub

    ''' <summary>Answers the next message box (MsgBox in the code under test) as a user would.</summary>
    Private Shared Sub AnswerNextMessageBox(ByVal answer As DialogResult)
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               For Each frm As Form In Application.OpenForms
                                   If frm.GetType().Name = "MessageBoxForm" Then
                                       t.Stop()
                                       frm.DialogResult = answer
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
    End Sub

    <Fact>
    Public Sub BalancingTheAddendaKeepsTheCentreDistanceOfTheirSum()
        ActivateSpurPair(0.3, 0.1)
        Dim ap As AssyPosition = DefaultGTX.objAPSpurGear2
        Dim aw As Double
        Dim C As Double = CentreDistance(0.4, aw)
        Near(C, ap.dblCenterDistanceActual, 0.000001)
        Dim frm As New frmAddMod
        Try
            frm.Show()
            ' A scroll gives x1 = (50 - value) / 50 + sum, so the slider opens at 50 - 0.3 * 50 + 0.4 * 50.
            Assert.Equal(55, frm.TrackBar1.Value)
            frm.cboAutoAdjust.SelectedItem = frmAddMod.Balance.General_applications
            frm.btnAutoAdjust.PerformClick()
            frm.btnAccept.PerformClick()
            ' General applications: x1 = (1 - 1/u)/3 + sum/(1 + u) for the pinion, the rest to the gear.
            Dim u As Double = Z2 / Z1
            Dim x1 As Double = (1 - 1 / u) / 3 + 0.4 / (1 + u)
            Near(x1, DefaultGTX.objSpurGear1.dblAddModCoef, 0.00001)
            Near(0.4 - x1, DefaultGTX.objSpurGear2.dblAddModCoef, 0.00001)
            Near(C, ap.dblCenterDistanceActual, 0.000001)
        Finally
            frm.Close()
            ActivateSpurPair(0, 0)
        End Try
    End Sub

    <Fact>
    Public Sub CancellingTheBalanceLeavesTheAddendaAsTheyWere()
        ActivateSpurPair(0.3, 0.1)
        Dim frm As New frmAddMod
        Try
            frm.Show()
            frm.btnAutoAdjust.PerformClick()
            frm.btnCancel.PerformClick()
            Assert.Equal(0.3, DefaultGTX.objSpurGear1.dblAddModCoef, 6)
            Assert.Equal(0.1, DefaultGTX.objSpurGear2.dblAddModCoef, 6)
        Finally
            frm.Close()
            ActivateSpurPair(0, 0)
        End Try
    End Sub

    <Fact>
    Public Sub ASpurPositionGivesTheContactRatioOfItsPair()
        ' (sqrt(ra1^2 - rb1^2) + sqrt(ra2^2 - rb2^2) - a sin(aw)) / (pi m cos(alpha)), standard and shifted.
        For Each x As Double() In {New Double() {0, 0}, New Double() {0.3, 0.1}}
            ActivateSpurPair(x(0), x(1))
            Try
                Dim aw As Double
                Dim a As Double = CentreDistance(x(0) + x(1), aw)
                Dim rb1 As Double = Z1 / P / 2 * Math.Cos(Alpha), rb2 As Double = Z2 / P / 2 * Math.Cos(Alpha)
                Dim ra1 As Double = Z1 / P / 2 + (1 + x(0)) / P, ra2 As Double = Z2 / P / 2 + (1 + x(1)) / P
                Dim eps As Double = (Math.Sqrt(ra1 ^ 2 - rb1 ^ 2) + Math.Sqrt(ra2 ^ 2 - rb2 ^ 2) - a * Math.Sin(aw)) / (Math.PI / P * Math.Cos(Alpha))
                Near(eps, DefaultGTX.objAPSpurGear2.dblContactRatio, 0.0005)
            Finally
                ActivateSpurPair(0, 0)
            End Try
        Next
    End Sub

    <Fact>
    Public Sub ABevelPairGivesTheHuntingFiguresOfTheSpurPairOfItsTeeth()
        ' 20:30 at 1200 rpm on the 20: the 30 turns at 800 rpm, 800 * 30 = 24000 teeth mesh a minute,
        ' and a tooth pair meets again after 20 * 30 / 10 meshes: 24000 / 60 = 400 cpm.
        MakeDefaults()
        Dim objSaved As Object = Default1.objAssemblyDraviRix
        Dim g1 As Spur = DefaultGTX.objSpurGear1, g2 As Spur = DefaultGTX.objSpurGear2
        Dim b1 As Bevel = DefaultGTX.objBevel01, b2 As Bevel = DefaultGTX.objBevel02
        Dim z() As Integer = {g1.intNumberOfTeeth, g2.intNumberOfTeeth, b1.intNumberOfTeeth, b2.intNumberOfTeeth}
        Dim strRpm() As String = {DefaultGTX.objAPSpurGear1.RPM, DefaultGTX.objAPBevel01.RPM}
        Try
            Default1.objAssemblyDraviRix = DefaultGTX.objSpurAssy
            g1.intNumberOfTeeth = 20 : g2.intNumberOfTeeth = 30
            DefaultGTX.objAPSpurGear1.RPM = "1200"
            Assert.Equal("24000.0", DefaultGTX.objAPSpurGear2.Hunting_Mesh_Cycle_Spur)
            Assert.Equal(400, DefaultGTX.objAPSpurGear2.GetFrequencySpur(), 9)
            Default1.objAssemblyDraviRix = DefaultGTX.objBevelAssy
            b1.intNumberOfTeeth = 20 : b2.intNumberOfTeeth = 30
            DefaultGTX.objAPBevel01.RPM = "1200"
            Assert.Equal("24000.0", DefaultGTX.objAPBevel02.Hunting_Mesh_Cycle_Bevel)
            Assert.Equal(400, DefaultGTX.objAPBevel02.GetFrequencyBevel(), 9)
        Finally
            DefaultGTX.objAPBevel01.RPM = strRpm(1)
            b1.intNumberOfTeeth = z(2) : b2.intNumberOfTeeth = z(3)
            DefaultGTX.objAPBevel02.SetBevelPair()
            Default1.objAssemblyDraviRix = DefaultGTX.objSpurAssy
            DefaultGTX.objAPSpurGear1.RPM = strRpm(0)
            g1.intNumberOfTeeth = z(0) : g2.intNumberOfTeeth = z(1)
            Default1.objAssemblyDraviRix = objSaved
        End Try
    End Sub

    <Fact>
    Public Sub AChainPositionGivesTheLengthOfItsChain()
        MakeDefaults()
        Dim objSaved As Object = Default1.objAssemblyDraviRix
        Default1.objAssemblyDraviRix = DefaultGTX.objSprocketAssy
        Try
            ' A 30-tooth sprocket chained to the default one (15 teeth), 10 in apart.
            Dim s1 As Sprocket = DefaultGTX.objSprocket01
            s1.intNumberofTeeth = 15
            Dim s2 As New Sprocket("tsizingSprocket")
            s2.Chain_Number = s1.Chain_Number
            s2.intNumberofTeeth = 30
            Default1.colGears.Add(s2)
            DefaultGTX.objSprocketAssy.colAssyComponents.Add(s2)
            Dim ap As New AssyPosition("apTsizingSprocket")
            ap.strComponentName = s2.strName
            ap.Mate_Type = MateType.Belt_or_Chain
            ap.strMate = DefaultGTX.objAPSprocket01.strName
            DefaultGTX.objSprocketAssy.colAssyPositions.Add(ap)
            ap.dblCenterDistanceChain = 10
            ' In pitches: 2C/p + (z1 + z2)/2 + (z2 - z1)^2 / (4 pi^2 C/p).
            Dim pch As Double = s1.dblChainPitch
            Dim L As Double = pch * (2 * 10 / pch + 45 / 2 + 15 ^ 2 / (4 * Math.PI ^ 2 * 10 / pch))
            Near(L, ap.dblChainLength, 0.0005)
        Finally
            DefaultGTX.objSprocketAssy.colAssyPositions.Remove(DefaultGTX.objSprocketAssy.colAssyPositions.Count)
            DefaultGTX.objSprocketAssy.colAssyComponents.Remove(DefaultGTX.objSprocketAssy.colAssyComponents.Count)
            Default1.colGears.Remove(Default1.colGears.Count)
            Default1.objAssemblyDraviRix = objSaved
        End Try
    End Sub
End Class
