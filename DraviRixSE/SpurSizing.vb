' Rates one gear of a mating spur or helical pair for strength: it finds the critical root
' section, the Lewis form factor, the bending and pitting geometry factors, the safe tooth load,
' power and service factors. Recalculate drives the work: it builds a tooth outline for the
' wrapped Spur and searches it for the point where a parabola from the load point touches the
' fillet. It then stores thickness, height, radius and the derived factors in backing fields that
' the String properties format for display. Many getters read the whole pair through frmSizing's
' objSpurGear, objSpurPinion, objAPSpurGear and objAPSpurPinion, so those must be set before any
' value is read.
Option Explicit On

Imports System.Math
Imports pp = SolidEdgePart
Namespace Global.DraviRixSE

''' <summary>
''' Holds one Spur in myS plus a pinion flag and an RPM. Stored factors such as Y, J, I, sF, hF and
''' the minimum radius are current only after Recalculate has run.
''' </summary>
<Serializable()> _
Public Class SpurSizing
    Public Sub New()
        ' Most getters dereference myS without a check, so the constructor gives it a Spur at
        ' once.
        myS = New Spur("Either")
    End Sub
    ''' <summary>
    ''' Order matters here: the critical section comes first because Y, Kf, J and the parabolas all
    ''' take its thickness, height, load angle and radius as inputs.
    ''' </summary>
    Public Sub Recalculate()
        Dim thickness As Double
        Dim height As Double
        Dim loadPADeg As Double
        Dim minRadius As Double
        Dim focalLength As Double
        Dim topOfParabola As Double
        Dim loadPA As Double
        Dim radiusCurvature As Double
        ' True forces a fresh tooth outline and search, and method 0 selects the only search
        ' branch the function runs. The outputs stay zero if the search finds no minimum.
        GetToothThicknessAtCriticalPoint(True, thickness, height, loadPA, radiusCurvature, focalLength, topOfParabola, 0)
        ' intUseHobTipAsMinRadius of 0 uses the radius measured on the generated outline; any
        ' other value uses the Spur's own fillet radius.
        If frmSizing.objAPSpurGear.intUseHobTipAsMinRadius = 0 Then minRadius = radiusCurvature Else minRadius = myS.dblFilletRadius
        dbloFMinRadOfCurvature = minRadius
        dblsFToothThicknessAtCriticalSection = thickness
        dblhFHeightofLewisParabola = height
        ' dblYlewis writes the load angle converted to degrees back into loadPADeg through its
        ' ByRef parameter, while loadPA stays in radians.
        dblYtoothFormFactor = dblYlewis(loadPADeg, thickness, height, loadPA)
        ' The getter with real arguments computes Kf and caches it in m_dblKf. The setter ignores
        ' its indexes and stores the same value, so Kf_StressCorrectionFactor can later read it
        ' back through dblKf(0, 0, 0).
        dblKf(0, 0, 0) = dblKf(thickness, height, minRadius)
        dblJGeometryFactorBending = dblJ(thickness, height, loadPA, dblKf(thickness, height, minRadius), minRadius)
        dblIGeometryFactorPitting = dblI()

        ' Internal gears pass False to GetParabolic, while external gears and racks pass True.
        ' Each case builds the overshoot array with factor 1.1 and the plain array with 1.0.
        If myS.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
            GetParabolic(dblMyParabolaOvershoot, focalLength, thickness, 1.1, False)
            GetParabolic(dblMyParabola, focalLength, thickness, 1.0#, False)
        Else
            GetParabolic(dblMyParabolaOvershoot, focalLength, thickness, 1.1, True)
            GetParabolic(dblMyParabola, focalLength, thickness, 1.0#, True)
        End If

    End Sub
    Private m_myS As Spur
    Public Property myS As Spur
        Get
            Return m_myS
        End Get
        Set(value As Spur)
            m_myS = value
        End Set
    End Property

    Private m_dblMyParabola As Double()
    Public Property dblMyParabola As Double()
        Get
            Return m_dblMyParabola
        End Get
        Set(value As Double())
            m_dblMyParabola = value
        End Set
    End Property
    Private m_dblMyParabolaOvershoot As Double()
    Public Property dblMyParabolaOvershoot As Double()
        Get
            Return m_dblMyParabolaOvershoot
        End Get
        Set(value As Double())
            m_dblMyParabolaOvershoot = value
        End Set
    End Property
    Private m_blnPinion As Boolean
    Public Property blnPinion As Boolean
        Get
            Return m_blnPinion
        End Get
        Set(value As Boolean)
            m_blnPinion = value
        End Set
    End Property

    ''' <summary>
    ''' Text view of the torque in the Spur. Input that ExtractSimpleValue does not accept leaves
    ''' the torque unchanged.
    ''' </summary>
    Public Property Torque As String
        Get
            Torque = Format(dblTorque, "0.0")
        End Get
        Set(value As String)
            Dim temp As Double
            Dim blnTest As Boolean
            ExtractSimpleValue(value, temp, 4, blnTest)
            If blnTest = True Then
                blnTest = False
                dblTorque = temp
            End If
        End Set
    End Property
    ''' <summary>
    ''' Torque is not kept here; it lives in myS, so every figure that derives from it follows the
    ''' Spur.
    ''' </summary>
    Public Property dblTorque As Double
        Get
            Return myS.dblTorque
        End Get
        Set(value As Double)
            myS.dblTorque = value
        End Set
    End Property
    ''' <summary>
    ''' The setter converts horsepower to torque with T = HP · 63025 / rpm; for example 10 hp at
    ''' 1750 rpm gives about 360.1 lb·in. A dblRPM of zero makes the quotient infinite.
    ''' </summary>
    Public Property HorsePower As String
        Get
            HorsePower = Format(dblHorsePower, "0.00")
        End Get
        Set(value As String)
            Dim temp As Double
            Dim blnTest As Boolean
            ExtractSimpleValue(value, temp, 4, blnTest)
            If blnTest = True Then
                blnTest = False
                myS.dblTorque = temp * 63025.0# / dblRPM
            End If
        End Set
    End Property
    ''' <summary>
    ''' Inverse of the HorsePower setter; with 360.1 lb·in at 1750 rpm it gives back 10.00 hp.
    ''' </summary>
    Public ReadOnly Property dblHorsePower As Double
        Get
            Return (myS.dblTorque * dblRPM) / 63025.0#
        End Get
    End Property

    Public Property ToothLoad As String
        Get
            ToothLoad = Format(dblToothLoad, "#,##0.0")
        End Get
        Set(value As String)
            ' The commas are removed so that text produced by the "#,##0.0" getter can be parsed
            ' back.
            value = Replace(value, ",", "")
            Dim temp As Double
            Dim blnTest As Boolean
            ExtractSimpleValue(value, temp, 4, blnTest)
            If blnTest = True Then
                blnTest = False
                dblToothLoad = temp
            End If
        End Set
    End Property
    ''' <summary>
    ''' Operating pitch diameter of this gear from the actual centre distance: 2·C·N/(Ng ± Np). For
    ''' example C = 5, Ng = 60, Np = 20 gives 2.5 for the pinion externally and 5.0 internally. The
    ''' gear object's type picks the sign, not myS.
    ''' </summary>
    Public ReadOnly Property dblWorkingPitchDiameter As Double
        Get
            If frmSizing.objSpurGear.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then Return frmSizing.objAPSpurGear.dblCenterDistanceActual * (myS.intNumberOfTeeth / (frmSizing.objSpurGear.intNumberOfTeeth - frmSizing.objSpurPinion.intNumberOfTeeth)) * 2.0#
            Return frmSizing.objAPSpurGear.dblCenterDistanceActual * (myS.intNumberOfTeeth / (frmSizing.objSpurGear.intNumberOfTeeth + frmSizing.objSpurPinion.intNumberOfTeeth)) * 2.0#
        End Get
    End Property
    ''' <summary>
    ''' Like the other display properties below, this returns the literal "External only" for
    ''' internal gears and racks instead of a number.
    ''' </summary>
    Public ReadOnly Property ToothLoadSafe As String
        Get
            If myS.External_Internal_Rack <> Spur.ExternalInternalRack.External Then Return "External only"
            ToothLoadSafe = Format(dblToothLoadSafe, "#,##0.0")
        End Get
    End Property
    ''' <summary>
    ''' Backing fields with no property reading them in this class; dblSafeMaterialStress takes its
    ''' value from the Spur instead.
    ''' </summary>
    Private m_dblRPM As Double
    Private m_dblSafeMaterialStress As Double
    Private m_dblHeightOfLewisParabola As Double
    Public Property dblRPM As Double
        Get
            Return m_dblRPM
        End Get
        Set(value As Double)
            m_dblRPM = value
        End Set
    End Property
    Public ReadOnly Property RPM As String
        Get
            Return Format(dblRPM, "0.0###")
        End Get
    End Property
    Public ReadOnly Property dblSafeMaterialStress As Double
        Get
            Return myS.sngSafeBendingStressPSI
        End Get
    End Property
    Public ReadOnly Property PitchLineVelocity As String
        Get
            PitchLineVelocity = Format(dblPitchLineVelocity, "0.0")
        End Get
    End Property
    Public ReadOnly Property dblPitchLineVelocity As Double
        Get
            ' 0.262 is π/12, so this gives feet per minute from a pitch diameter in inches;
            ' dividing by Inch converts the stored length. For example 4 in at 1000 rpm gives 1048
            ' ft/min.
            dblPitchLineVelocity = 0.262 * myS.dblPitchDiameter / myS.Inch * dblRPM
        End Get
    End Property

    ''' <summary>
    ''' Flat coordinate array of the tooth outline, filled by CreateToothArray during a
    ''' recalculating critical-point search. GetMinRadiusOfCurvature reads it, so it holds Nothing
    ''' until that search has run.
    ''' </summary>
    Private m_DB As Double()
    Public ReadOnly Property ToothThicknessArea As String
        Get
            If myS.External_Internal_Rack <> Spur.ExternalInternalRack.External Then Return "External only"
            ToothThicknessArea = Format(dblToothThicknessArea, myS.strDecimals + myS.LengthUnits + "^2")
        End Get
    End Property
    Private m_dblToothThicknessArea As Double
    Public Property dblToothThicknessArea As Double
        Get
            ' Each read recomputes the area as critical thickness times the effective face width,
            ' so a value given to the setter is replaced on the next read.
            m_dblToothThicknessArea = dblsFToothThicknessAtCriticalSection * dblF
            Return m_dblToothThicknessArea
        End Get
        Set(value As Double)
            m_dblToothThicknessArea = value
        End Set
    End Property
    Public ReadOnly Property ToothThicknessPSIcap As String
        Get
            If myS.External_Internal_Rack <> Spur.ExternalInternalRack.External Then Return "External only"
            ToothThicknessPSIcap = Format(dblToothThicknessPSIcap, "0.0")
        End Get
    End Property
    Public ReadOnly Property dblToothThicknessPSIcap As Double
        Get
            ' Dividing by Inch squared turns the stored area into square inches, giving pounds per
            ' square inch at the safe load.
            dblToothThicknessPSIcap = dblToothLoadSafe / (dblToothThicknessArea / (myS.Inch ^ 2))
        End Get
    End Property
    Public ReadOnly Property dblServiceFactorp As Double
        Get
            ' This ratio and the three below divide a safe or allowable horsepower by the
            ' transmitted horsepower; zero torque or zero RPM makes them infinite or NaN.
            dblServiceFactorp = dblHPSafep / dblHorsePower
        End Get
    End Property
    Public ReadOnly Property ServiceFactorp As String
        Get
            ServiceFactorp = Format(dblServiceFactorp, "0.00")
        End Get
    End Property
    Public ReadOnly Property dblServiceFactorg As Double
        Get
            dblServiceFactorg = dblHPSafeg / dblHorsePower
        End Get
    End Property
    Public ReadOnly Property ServiceFactorg As String
        Get
            ServiceFactorg = Format(dblServiceFactorg, "0.00")
        End Get
    End Property
    Public ReadOnly Property dblServiceFactor2001p As Double
        Get
            dblServiceFactor2001p = dblPatp / dblHorsePower
        End Get
    End Property
    Public ReadOnly Property ServiceFactor2001p As String
        Get
            ServiceFactor2001p = Format(dblServiceFactor2001p, "0.00")
        End Get
    End Property
    Public ReadOnly Property dblServiceFactor2001g As Double
        Get
            dblServiceFactor2001g = dblPatg / dblHorsePower
        End Get
    End Property
    Public ReadOnly Property ServiceFactor2001g As String
        Get
            ServiceFactor2001g = Format(dblServiceFactor2001g, "0.00")
        End Get
    End Property
    Public ReadOnly Property ToothThicknessPSIactual As String
        Get
            If myS.External_Internal_Rack <> Spur.ExternalInternalRack.External Then Return "External only"
            ToothThicknessPSIactual = Format(dblToothThicknessPSIactual, "0.0")
        End Get
    End Property
    Public ReadOnly Property dblToothThicknessPSIactual As Double
        Get
            dblToothThicknessPSIactual = dblToothLoad / (dblToothThicknessArea / (myS.Inch ^ 2))
        End Get
    End Property
    Public Property dblToothLoad As Double
        Get
            ' Tangential load = torque / working pitch radius in inches; 360 lb·in on a 2.5 in
            ' working diameter gives 288 lb. The setter applies the inverse and stores torque in
            ' the Spur.
            dblToothLoad = dblTorque / (0.5 * dblWorkingPitchDiameter / myS.Inch)
        End Get
        Set(value As Double)
            dblTorque = value * (0.5 * dblWorkingPitchDiameter / myS.Inch)
        End Set
    End Property
    Public ReadOnly Property dblToothLoadSafe As Double
        Get
            ' Lewis load σ·F·Y/P with F in inches; for example σ = 20000, F = 1, Y = 0.3, P = 8
            ' gives 750 lb.
            Dim d = dblSafeMaterialStress * (dblF / myS.Inch) * dblYtoothFormFactor / myS.dblDiametralPitch
            ' The factor 600/(600+V) reduces the load with pitch line speed: at V = 600 ft/min the
            ' 750 lb above halves to 375 lb.
            dblToothLoadSafe = d * (600.0# / (600.0# + dblPitchLineVelocity))
        End Get
    End Property
    Public ReadOnly Property Y_ToothFormFactor As String
        Get
            If myS.External_Internal_Rack <> Spur.ExternalInternalRack.External Then Return "External only"
            Y_ToothFormFactor = Format(dblYtoothFormFactor, "0.0000")
        End Get
    End Property
    Private m_dblYtoothFormFactor As Double
    Public Property dblYtoothFormFactor As Double
        Get
            Return m_dblYtoothFormFactor
        End Get
        Set(value As Double)
            m_dblYtoothFormFactor = value
        End Set
    End Property
    Public ReadOnly Property J_GeometryFactorBending As String
        Get
            If myS.External_Internal_Rack <> Spur.ExternalInternalRack.External Then Return "External only"
            J_GeometryFactorBending = Format(dblJGeometryFactorBending, "0.0000")
        End Get
    End Property
    Private m_dblJGeometryFactorBending As Double
    Public Property dblJGeometryFactorBending As Double
        Get
            Return m_dblJGeometryFactorBending
        End Get
        Set(value As Double)
            m_dblJGeometryFactorBending = value
        End Set
    End Property
    Public ReadOnly Property I_GeometryFactorPitting As String
        Get
            ' Unlike its neighbours this test is written positively, but it yields the same
            ' "External only" text for non-external gears.
            If myS.External_Internal_Rack = Spur.ExternalInternalRack.External Then Return Format(dblIGeometryFactorPitting, "0.00000") Else Return "External only"
        End Get
    End Property
    Private m_dblIGeometryFactorPitting As Double
    Public Property dblIGeometryFactorPitting As Double
        Get
            Return m_dblIGeometryFactorPitting
        End Get
        Set(value As Double)
            m_dblIGeometryFactorPitting = value
        End Set
    End Property

    Public ReadOnly Property hF_HeightofLewisParabola As String
        Get
            If myS.External_Internal_Rack <> Spur.ExternalInternalRack.External Then Return "External only"
            hF_HeightofLewisParabola = Format(dblhFHeightofLewisParabola, myS.strDecimals + myS.LengthUnits)
        End Get
    End Property
    Private m_dblhFHeightofLewisParabola As Double
    Public Property dblhFHeightofLewisParabola As Double
        Get
            Return m_dblhFHeightofLewisParabola
        End Get
        Set(value As Double)
            m_dblhFHeightofLewisParabola = value
        End Set
    End Property
    Public ReadOnly Property Ch As String
        Get
            If myS.External_Internal_Rack <> Spur.ExternalInternalRack.External Then Return "External only"
            Ch = Format(dblCh, "0.00")
        End Get
    End Property
    Public ReadOnly Property Kpsi As String
        Get
            If myS.External_Internal_Rack <> Spur.ExternalInternalRack.External Then Return "External only"
            Return Format(dblKu, "0.00")
        End Get
    End Property
    Public ReadOnly Property mN As String
        Get
            If myS.External_Internal_Rack <> Spur.ExternalInternalRack.External Then Return "External only"
            mN = Format(dblmN, "0.00")
        End Get
    End Property
    Public ReadOnly Property mF As String
        Get
            If myS.External_Internal_Rack <> Spur.ExternalInternalRack.External Then Return "External only"
            mF = Format(dblmF, "0.00")
        End Get
    End Property
    Public ReadOnly Property Kf_StressCorrectionFactor As String
        Get
            If myS.External_Internal_Rack <> Spur.ExternalInternalRack.External Then Return "External only"
            Kf_StressCorrectionFactor = Format(dblKf(0, 0, 0), "0.00")
        End Get
    End Property
    Public ReadOnly Property sF_ToothThicknessAtCriticalSection As String
        Get
            If myS.External_Internal_Rack <> Spur.ExternalInternalRack.External Then Return "External only"
            sF_ToothThicknessAtCriticalSection = Format(dblsFToothThicknessAtCriticalSection, myS.strDecimals + myS.LengthUnits)
        End Get
    End Property
    Private m_dblsFToothThicknessAtCriticalSection As Double
    Public Property dblsFToothThicknessAtCriticalSection As Double
        Get
            Return m_dblsFToothThicknessAtCriticalSection
        End Get
        Set(value As Double)
            m_dblsFToothThicknessAtCriticalSection = value
        End Set
    End Property
    Public ReadOnly Property oF_MinRadOfCurvature As String
        Get
            If myS.External_Internal_Rack <> Spur.ExternalInternalRack.External Then Return "External only"
            oF_MinRadOfCurvature = Format(dbloFMinRadOfCurvature, myS.strDecimals + myS.LengthUnits)
        End Get
    End Property
    Private m_dbloFMinRadOfCurvature As Double
    Public Property dbloFMinRadOfCurvature As Double
        Get
            Return m_dbloFMinRadOfCurvature
        End Get
        Set(value As Double)
            m_dbloFMinRadOfCurvature = value
        End Set
    End Property
    ''' <summary>
    ''' Finds where the load line meets the tooth centreline and returns that radius; the load angle
    ''' there goes out in LoadPA, in radians. From the load diameter d1 and the thickness there, d2
    ''' is the involute pressure angle and d3 is the half-thickness angle; d5 is how far the load
    ''' line drops along the centreline before crossing it. Example: db = 3.759, d1 = 4, st = 0.2
    ''' gives d2 = 20°, d3 = 2.87°, d5 = 0.031, result 1.967 and LoadPA ≈ 17.1°.
    ''' </summary>
    Public Function GetTopOfParabula(ByRef LoadPA As Double) As Double
        Dim st As Double
        Dim d2 As Double
        Dim d3 As Double
        Dim d4 As Double
        Dim d5 As Double
        Dim d8 As Double
        Dim d1 As Double
        If myS.External_Internal_Rack = Spur.ExternalInternalRack.External Then
            ' Only loading types 0 (tip) and 1 (the HPSTC diameter from objAPSpurGear, index -1
            ' for the pinion and 0 for the gear) set the load point.
            Select Case myS.intLoadingType
                Case 0
                    st = myS.dblToothThicknessAtMajorDiameter
                    d1 = myS.dblMajorDiameter
                Case 1
                    st = myS.dblToothThicknessAtHPSTC(frmSizing.objSpurPinion, frmSizing.objAPSpurGear)
                    If blnPinion = True Then d1 = frmSizing.objAPSpurGear.dblHPSTC(-1) Else d1 = frmSizing.objAPSpurGear.dblHPSTC(0)
            End Select
            d2 = ArcCos(myS.dblBaseDiameter / d1)
            d3 = ArcSin((st / 2) / (d1 / 2))
            d4 = d2 - d3
            d5 = Tan(d4) * (st / 2)
            d8 = Sqrt((d1 / 2) ^ 2 - (st / 2) ^ 2) - d5
            LoadPA = ArcCos(myS.dblBaseDiameter / 2.0# / d8)
            Return d8
        Else
            ' Internal gears and racks take the minor diameter as the tip for loading type 0;
            ' apart from that the computation is the same as the external branch.
            Select Case myS.intLoadingType
                Case 0
                    st = myS.dblToothThicknessAtMajorDiameter
                    d1 = myS.dblMinorDiameter
                Case 1
                    st = myS.dblToothThicknessAtHPSTC(frmSizing.objSpurPinion, frmSizing.objAPSpurGear)
                    If blnPinion = True Then d1 = frmSizing.objAPSpurGear.dblHPSTC(-1) Else d1 = frmSizing.objAPSpurGear.dblHPSTC(0)
            End Select
            d2 = ArcCos(myS.dblBaseDiameter / d1)
            d3 = ArcSin((st / 2) / (d1 / 2))
            d4 = d2 - d3
            d5 = Tan(d4) * (st / 2)
            d8 = Sqrt((d1 / 2) ^ 2 - (st / 2) ^ 2) - d5
            LoadPA = ArcCos(myS.dblBaseDiameter / 2.0# / d8)
            Return d8
        End If
    End Function
    ''' <summary>
    ''' With blnRecalulate True it builds and searches the outline and caches the results in Static
    ''' locals, which in an instance method are kept per object. With False it only returns the
    ''' cached values, so a recalculating call must come first. TopOfParola is returned as a radius,
    ''' although it is cached as a diameter.
    ''' </summary>
    Public Function GetToothThicknessAtCriticalPoint(ByVal blnRecalulate As Boolean, ByRef t As Double, ByRef h As Double, ByRef LoadPA As Double, ByRef RadiusCurvature As Double, ByRef FocalLength As Double, ByRef TopOfParola As Double, ByVal intSpurSizingMethod As Short) As Boolean
        Static savedThickness As Double
        Static savedHeight As Double
        Static savedLoadPA As Double
        Static savedFocalLength As Double
        Static savedTopOfParabola As Double
        Static savedRadiusCurvature As Double
        Dim cycle As Double
        Dim d As Double
        Dim d1 As Double
        Dim d2 As Double
        Dim d3 As Double
        Dim d4 As Double
        Dim d5 As Double
        Dim d6 As Double
        Dim d7 As Double
        Dim d8 As Double
        Dim d10 As Double
        Dim d11 As Double
        Dim d14 As Double
        If blnRecalulate = True Then
            ' Half a tooth pitch in degrees, e.g. 9° for 20 teeth, used to turn the outline before
            ' the search.
            cycle = 180.0# / myS.intNumberOfTeeth
            d = myS.dblHobProtuberance
            ' The protuberance is swapped for a tenth of the circular pitch only while the outline
            ' is generated. It is put back right after, so the Spur keeps its own value for
            ' everything else.
            myS.dblHobProtuberance = myS.dblCirclePitch / 10.0#

            CreateToothArray(myS, m_DB, True, 0.0F, 0.0#, frmSizing.chbMinimumToothThickness.Checked, True, False)
            myS.dblHobProtuberance = d
            d10 = GetTopOfParabula(savedLoadPA)
            savedTopOfParabola = d10 * 2.0#

            ' Each coordinate pair is passed by reference to RotatePointDBL with centre (0, 0) and
            ' the half-pitch angle.
            For x As Integer = 0 To m_DB.Length - 1 Step 2
                RotatePointDBL(m_DB(x + 0), m_DB(x + 1), 0.0#, 0.0#, cycle)
            Next
            If intSpurSizingMethod = 0 Then
                ' Scans the second half of the array. d1 is the depth from the parabola top to
                ' coordinate i-1 and d2 is coordinate i, which gives d5 = d2²/(2·d1); for example
                ' d1 = 0.5 and d2 = 0.2 give d5 = 0.04. The loop stops at the first point whose d5
                ' is not below the previous one, the first local minimum along the outline.
                For i As Integer = CInt(m_DB.Length / 2) To m_DB.Length - 1 Step 2
                    d1 = (savedTopOfParabola / 2) - m_DB(i - 1)
                    d2 = m_DB(i)
                    d3 = Atan((d2 / 2) / d1)
                    d4 = d2 / Sin(d3 * 2.0#)
                    d5 = (d4 - d1) * 2.0#
                    ' d7 is zero only before the first point, so the test is skipped until a
                    ' previous value exists.
                    If d7 <> 0.0# Then
                        If d7 <= d5 Then
                            ' The cached height, thickness and focal length average the current
                            ' point with the previous one (d6, d11, d7).
                            d8 = (d2 + d6) / 4.0# / Tan((d3 + d11) / 2.0#)
                            savedThickness = Abs(d2 + d6)
                            savedFocalLength = Abs((d7 + d5) / 4.0#)
                            savedRadiusCurvature = GetMinRadiusOfCurvature
                            savedHeight = d8
                            t = savedThickness
                            h = savedHeight
                            FocalLength = savedFocalLength
                            LoadPA = savedLoadPA
                            TopOfParola = savedTopOfParabola / 2.0#
                            RadiusCurvature = savedRadiusCurvature
                            ' The values returned now come from the previous point alone: twice
                            ' its coordinate and its depth d14. Later calls with blnRecalulate
                            ' False return the averaged cached values instead.
                            t = Abs(d6 * 2.0#)
                            h = d14
                            Return True
                        End If
                    End If
                    ' Keeps this point's depth, coordinate, angle and d5 for comparison with the
                    ' next point.
                    d14 = d1
                    d6 = d2
                    d11 = d3
                    d7 = d5
                Next
            End If

        Else
            t = savedThickness
            h = savedHeight
            FocalLength = savedFocalLength
            LoadPA = savedLoadPA
            TopOfParola = savedTopOfParabola / 2.0#
            RadiusCurvature = savedRadiusCurvature
            Return True
        End If
        ' Reached when no minimum is found or a method other than 0 is asked for; the ByRef
        ' outputs are then left as they came in.
        Return False
    End Function
    ''' <summary>
    ''' Steps 20 times between a previous and a current outline point and applies the same d7 test
    ''' as the main search at each step, with a strict less-than. It returns the thickness and depth
    ''' at the first interpolated minimum, or False if none appears.
    ''' </summary>
    Private Function RefineCriticalSection(ByVal myTopOfParola As Double, ByVal Y As Double, ByVal lastY As Double, ByVal X1 As Double, ByVal lastX1 As Double, ByRef t As Double, ByRef h As Double) As Boolean
        Dim steps As Short = 20
        Dim i As Short
        Dim d7 As Double
        Dim d8 As Double
        Dim d9 As Double
        Dim d11 As Double
        Dim d13 As Double
        Dim d14 As Double
        Dim d As Double
        For i = 1 To steps
            d13 = myTopOfParola / 2.0# - (lastX1) - ((lastX1 - X1) * (i / steps))
            d14 = Y + ((lastY - Y) * (i / steps))
            d11 = Atan((d14 / 2) / d13)
            d = d14 / Sin(d11 * 2.0#)
            d7 = (d - d13) * 2.0#

            If d9 <> 0.0# Then
                If d9 < d7 Then
                    t = Abs(d14 + d8)
                    h = lastX1 - ((lastX1 - X1) * (i / steps))
                    Return True
                End If
            End If
            d8 = d14
            d9 = d7
        Next
        Return False
    End Function

    Public ReadOnly Property dblu As Double
        Get
            ' Helix angle converted from degrees to radians.
            Dim d4 = myS.dblHelicalAngle * 0.017453292519943295
            Return d4
        End Get
    End Property

    Public ReadOnly Property dblKu As Double
        Get
            ' Returns 1 when mF is 1 or less.
            If dblmF <= 1 Then Return 1
            ' For mF above 1 the factor is cos(ur)·cos(u), the product of the cosines of dblur and
            ' the helix angle.
            If dblmF > 1 Then
                Dim d1, d2, d3 As Double
                d1 = dblur
                d2 = dblu
                d3 = Cos(d1) * Cos(d2)
                Return d3
            Else
                Return 1
            End If
        End Get
    End Property
    Public ReadOnly Property dblur As Double
        Get
            ' When cos(Ar) is exactly zero the division is skipped and the angle is taken as 0.
            If Cos(dblAr) = 0 Then
                Return 0
            Else
                Return Atan(Tan(dblub) / Cos(dblAr))
            End If
        End Get
    End Property
    ''' <summary>
    ''' Operating transverse pressure angle in radians, arccos((rb1 ± rb2)/C). For example rb1 = 1,
    ''' rb2 = 3, C = 4.2566 gives arccos(0.9397) = 20°. A zero centre distance returns 99 instead of
    ''' an angle.
    ''' </summary>
    Public ReadOnly Property dblAr As Double
        Get
            If dblCr <> 0 Then
                If frmSizing.objSpurGear.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then Return Formulas.ArcCos((dblRb2 - dblRb1) / dblCr)
                Return Formulas.ArcCos((dblRb2 + dblRb1) / dblCr)
            Else
                Return 99
            End If
        End Get
    End Property
    Public ReadOnly Property dblCr As Double
        Get
            Return frmSizing.objAPSpurGear.dblCenterDistanceActual
        End Get
    End Property
    Public ReadOnly Property dblRb2 As Double
        Get
            Return frmSizing.objSpurGear.dblBaseDiameter / 2.0
        End Get
    End Property
    Public ReadOnly Property dblRb1 As Double
        Get
            Return frmSizing.objSpurPinion.dblBaseDiameter / 2.0
        End Get
    End Property
    Public ReadOnly Property dblub As Double
        Get
            Dim localdblpN = dblpN
            ' The base pitch of myS is scaled by the gear's normal pitch before it is compared
            ' with π·cos(φn).
            Dim localdblpb = dblpb * frmSizing.objSpurGear.dblNormalPitch
            localdblpb = localdblpb
            ' A ratio of 1 or more would put ArcCos out of range, so 0 is returned instead.
            If localdblpN / localdblpb >= 1 Then
                Return 0
            Else
                Return Formulas.ArcCos(localdblpN / localdblpb)
            End If
        End Get
    End Property
    Public ReadOnly Property dblpb As Double
        Get
            ' Base pitch π·db/N; for example db = 2 and N = 17 give 0.3696.
            Return (PI * 2.0#) * myS.dblBaseDiameter / 2.0# / myS.intNumberOfTeeth
        End Get
    End Property
    Public ReadOnly Property intn1 As Integer
        Get
            Return frmSizing.objSpurPinion.intNumberOfTeeth
        End Get
    End Property
    Public ReadOnly Property dblpN As Double
        Get
            ' Normal base pitch for a normal pitch of 1, π·cos(φn) with the angle in radians.
            dblpN = PI * Cos(dblAn)
            Return dblpN
        End Get
    End Property
    Public ReadOnly Property dblAn As Double
        Get
            dblAn = myS.dblNormalPressureAngle * 0.017453292519943295
            Return dblAn
        End Get
    End Property
    Public ReadOnly Property dblst As Double
        Get
            ' Bending stress: Wt times Ko, Kv and Ks, times P over the face width in inches, times
            ' Km·KB/J. It reads dblJGeometryFactorBending, so it needs a prior Recalculate.
            dblst = dblWt * myS.dblKo * myS.dblKv * myS.dblKs * (myS.dblDiametralPitch / (dblF / myS.Inch)) * ((myS.dblKm * myS.dblKB) / dblJGeometryFactorBending)
            Return dblst

        End Get

    End Property
    Public ReadOnly Property dblWt As Double
        Get
            ' 33000 ft·lb/min per hp divided by the speed in ft/min gives pounds; 10 hp at 1048
            ' ft/min is about 315 lb.
            dblWt = 33000.0# * dblHorsePower / dblPitchLineVelocity
            Return dblWt
        End Get
    End Property
    Public ReadOnly Property dblmF As Double
        Get
            ' Face contact ratio F·Pn/Px for helical gears, 0 for spur. For example ψ = 30° gives
            ' Px = 2π, and F = 2 with Pn = 8 gives 2.55.
            If myS.isHelical = True Then
                Dim d1 = myS.dblFaceWidth * myS.dblNormalPitch
                Dim d2 = d1 / dblPx
                Return d2
            Else
                Return 0.0#
            End If
        End Get
    End Property
    Public ReadOnly Property dblF As Double
        Get
            ' The narrower of the two face widths is the width actually in contact, so both gears
            ' use it.
            If frmSizing.objSpurPinion.dblFaceWidth < frmSizing.objSpurGear.dblFaceWidth Then Return frmSizing.objSpurPinion.dblFaceWidth Else Return frmSizing.objSpurGear.dblFaceWidth
        End Get
    End Property
    Public ReadOnly Property dblLmin As Double
        Get
            ' Minimum contact line length. The fractional parts of the face ratio (na) and profile
            ' ratio (nr) choose the form: na ≤ 1 − nr uses na·nr, otherwise (1−na)(1−nr). For
            ' example nr = 0.6 and na = 0.3 take the first branch. Spur gears return the face
            ' width as it is.
            If myS.isHelical = True Then
                If dblna <= 1 - dblnr Then
                    Dim d1 = dblmp * (dblF / myS.Inch) - dblna * dblnr * (dblPx / frmSizing.objSpurGear.dblNormalPitch)
                    Dim d2 = Cos(dblub)
                    ' A zero numerator or cosine falls back to the face width in inches.
                    If d1 = 0.0# Or d2 = 0.0# Then Return dblF / myS.Inch Else Return d1 / d2
                Else
                    Dim d1 = dblmp * (dblF / myS.Inch) - (1 - dblna) * (1 - dblnr) * (dblPx / frmSizing.objSpurGear.dblNormalPitch)
                    Dim d2 = Cos(dblub)
                    Return d1 / d2
                End If
            Else
                If dblmp < 2.0# Then
                    Return dblF
                Else
                    Return dblF
                End If

            End If
        End Get
    End Property
    Public ReadOnly Property dblPx As Double
        Get
            ' Axial pitch at unit normal pitch, π/sin(ψ); a helix angle of zero makes it infinite.
            Return PI / Sin(myS.dblHelicalAngle * 0.017453292519943295)
        End Get
    End Property
    Public ReadOnly Property dblna As Double
        Get
            ' Fractional part of mF/Inch, e.g. 2.3 gives 0.3.
            Return dblmF / myS.Inch - Truncate(dblmF / myS.Inch)
        End Get
    End Property
    Public ReadOnly Property dblnr As Double
        Get
            Return dblmp - Truncate(dblmp)
        End Get
    End Property
    Public ReadOnly Property dblmp As Double
        Get
            Dim dblz As Double
            ' Only the length of action Z is used; the Nothing arguments receive the other
            ' outputs, which are thrown away. For example Z = 0.377 over pb = 0.3696 gives mp =
            ' 1.02.
            dblLPSTC(True, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, dblz)
            dblmp = dblz / dblpb
            Return dblmp
        End Get
    End Property
    Public ReadOnly Property dblmN As Double
        Get
            Dim C1 As Double = Nothing
            Dim C2 As Double = Nothing
            Dim C3 As Double = Nothing
            Dim C4 As Double = Nothing
            Dim C5 As Double = Nothing
            Dim C6 As Double = Nothing
            Dim z As Double = Nothing

            ' Load sharing ratio F/Lmin for helical gears whose face ratio exceeds 1; spur gears
            ' and mF ≤ 1 give 1.
            If myS.isHelical = True Then
                Dim d1 = dblLPSTC(True, C1, C2, C3, C4, C5, C6, z)
                Dim d2 = myS.dblCirclePitch * Cos(myS.dblNormalPressureAngle * 0.017453292519943295)
                If dblmF <= 1 Then Return 1.0#
                Dim d8 = dblF / dblLmin
                dblmN = d8
                Return dblmN
            Else
                Return 1.0#
            End If
        End Get
    End Property
    ''' <summary>
    ''' Lays out the line of action between the two base-circle tangent points, whose length is C6 =
    ''' C·sin(φr). C5 reaches the pinion tip, C1 the gear tip, C2 = C5 − pb, C4 = C1 + pb, and Z =
    ''' C5 − C1. The blnPinion parameter hides the class property of the same name. The result is a
    ''' diameter: twice the distance from the pinion centre to C2, or from the gear centre to C4.
    ''' </summary>
    Public Function dblLPSTC(ByVal blnPinion As Boolean, ByRef C1 As Double, ByRef C2 As Double, ByRef C3 As Double, ByRef C4 As Double, ByRef C5 As Double, ByRef C6 As Double, ByRef Z As Double) As Double
        Dim d0 As Double
        d0 = frmSizing.objAPSpurGear.dblWorkingPressureAngle(frmSizing.objAPSpurGear, frmSizing.objAPSpurPinion)
        Dim intpinionTeeth As Short = CShort(frmSizing.objSpurPinion.intNumberOfTeeth)
        Dim intgearTeeth As Short = CShort(frmSizing.objSpurGear.intNumberOfTeeth)
        Dim d1 As Double
        Dim d2 As Double
        Dim d3 As Double
        Dim d4 As Double
        Dim d5 As Double
        Dim d6 As Double
        Dim d7 As Double
        Dim d8 As Double
        Dim d9 As Double
        Dim d10 As Double
        Dim ld1 As Double
        Dim ld2 As Double
        Dim lsngCD As Double
        ' The gear base radius comes from the pinion radius scaled by the tooth ratio, not from
        ' the gear object.
        d1 = intgearTeeth / intpinionTeeth
        ld1 = frmSizing.objSpurPinion.dblPitchDiameter / 2.0#
        ld2 = ld1 * d1
        d2 = frmSizing.objSpurGear.dblPressureAngle
        d2 = d2 * 0.017453292519943295
        d3 = Atan(Tan(d2) / 1.0#)
        d4 = ld1 * Cos(d3)
        d5 = d4 * d1
        lsngCD = frmSizing.objAPSpurGear.dblCenterDistanceActual
        If frmSizing.objSpurGear.External_Internal_Rack = Spur.ExternalInternalRack.External Then
            ' Operating pressure angle from the base radii and actual centre distance; internal
            ' pairs use the difference of the radii.
            d6 = ArcCos((d5 + d4) / lsngCD)
        Else
            d6 = ArcCos((d5 - d4) / lsngCD)
        End If
        d7 = ((PI * 2.0#) * d4) / intpinionTeeth
        d8 = (PI * Cos(d2)) / frmSizing.objSpurGear.dblDiametralPitch
        d9 = ArcCos(d8 / d7)
        Dim d99
        If frmSizing.objSpurGear.External_Internal_Rack = Spur.ExternalInternalRack.External Then
            ' Internal gears have their tooth tips on the minor diameter, so that circle bounds
            ' the line of action.
            d99 = frmSizing.objSpurGear.dblMajorDiameterForLineOfAction / 2.0#
        Else
            d99 = frmSizing.objSpurGear.dblMinorDiameter / 2.0#
        End If
        d10 = frmSizing.objSpurPinion.dblMajorDiameterForLineOfAction / 2.0#
        ' Example: rb1 = 1, rb2 = 3, C = 4.2566, tip radii 1.1 and 3.3 give C6 = 1.456, C5 =
        ' 0.458, C1 = 0.081 and Z = 0.377.
        C3 = d4 * Tan(d6)
        C5 = ((d10 ^ 2) - (d4 ^ 2)) ^ 0.5
        C2 = C5 - d7
        C6 = lsngCD * Sin(d6)
        If frmSizing.objSpurGear.External_Internal_Rack = Spur.ExternalInternalRack.External Then
            C1 = C6 - ((d99 ^ 2 - (d5 ^ 2)) ^ 0.5)
        Else
            ' For internal gears the gear tip lies beyond the pinion tangent point, so the sign of
            ' the expression is reversed.
            C1 = -(C6 - (((d99 ^ 2) - (d5 ^ 2)) ^ 0.5))
        End If

        C4 = C1 + d7
        Z = C5 - C1

        Dim d30 As Double = 0.0#
        If blnPinion = True Then

            d30 = Sqrt(d4 ^ 2 + (C2) ^ 2)

        Else
            d30 = Sqrt(d5 ^ 2 + (C6 - C4) ^ 2)

        End If

        dblLPSTC = d30 * 2.0#

    End Function
    ''' <summary>
    ''' Lewis-type form factor Ku / [(cos φL / cos φr)(6h/(s²·Ch) − tan φL / s)], scaled by P/Inch.
    ''' As a side effect it writes the load angle in degrees into LoadPA.
    ''' </summary>
    Public Function dblYlewis(ByRef LoadPA As Double, ByVal sF As Double, ByVal hF As Double, ByVal dblAnL As Double) As Double
        'Ylewis
        LoadPA = dblAnL / 0.017453292519943295
        Dim d1, d2, d3, d4 As Double
        d1 = Cos(dblAnL) / Cos(dblAnr)
        d2 = 6 * hF / (sF ^ 2 * dblCh)
        d3 = Tan(dblAnL) / sF
        d4 = dblKu / (d1 * (d2 - d3))
        Return d4 * myS.dblDiametralPitch / myS.Inch
    End Function
    ''' <summary>
    ''' J = Y·CV/(Kf·mN). The mKf argument is replaced by a fresh dblKf, which also refreshes the
    ''' cached m_dblKf, so the value passed in has no effect.
    ''' </summary>
    Public Function dblJ(ByVal sF As Double, ByVal hF As Double, ByVal dblAnL As Double, ByVal mKf As Double, ByVal RadiusCurvature As Double) As Double
        Dim d1 As Double
        Dim Ylewis = dblYlewis(d1, sF, hF, dblAnL)
        Dim myCV = dblCV
        mKf = dblKf(sF, hF, RadiusCurvature)
        Dim dblmN = Me.dblmN
        Return Ylewis * myCV / (mKf * dblmN)
    End Function
    ''' <summary>
    ''' Pitting factor cos(φr)·CV² / ((1/ρ1 ± 1/ρ2)·d·mN), where d = 2C/(mG ± 1) is the pinion
    ''' operating diameter. ρ1 is C2, or for helical gears with mF &gt; 1 the profile radius at the
    ''' mean pinion radius, and ρ2 is C6 ∓ ρ1. Internal pairs take the minus forms.
    ''' </summary>
    Public Function dblI() As Double
        Dim dblh, C1, C2, C3, C4, C5, C6 As Double
        Dim d1 As Double
        Dim Lmin = dblLPSTC(True, C1, C2, C3, C4, C5, C6, dblh)
        Dim d2 As Double
        If frmSizing.objSpurGear.isHelical = True Then
            If dblmF > 1 Then
                d2 = Sqrt(dblRm1 ^ 2 - dblRb1 ^ 2)
            Else
                d2 = C2
            End If
        Else
            d2 = C2
        End If


        Dim d3 As Double
        If frmSizing.objSpurGear.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
            d3 = C6 + d2
        Else
            d3 = C6 - d2
        End If

        Dim cv = Cos(dblAr) * dblCV ^ 2
        Dim d6, d5 As Double
        If frmSizing.objSpurGear.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
            d6 = 1 / d2 - 1 / d3
            d5 = (2 * frmSizing.objAPSpurGear.dblCenterDistanceActual / (frmSizing.objAPSpurGear.sngGearRatio - 1))
        Else
            d6 = 1 / d2 + 1 / d3
            d5 = (2 * frmSizing.objAPSpurGear.dblCenterDistanceActual / (frmSizing.objAPSpurGear.sngGearRatio + 1))
        End If
        d1 = (cv / (d6 * d5 * dblmN))
        Return d1
    End Function
    ''' <summary>
    ''' Helical gears with mF ≤ 1 get sqrt(1 − mF·(1 − pm1·d2·Z/(C2·d1·dd1))); spur gears and mF
    ''' &gt; 1 return 1.
    ''' </summary>
    Public ReadOnly Property dblCV As Double
        Get
            Dim dblt As Double
            Dim dblh As Double
            Dim C1, C2, C3, C4, C5 As Double
            If myS.isHelical = False Then
                Return 1.0#
            Else

                If dblmF <= 1 Then
                    ' The ByRef outputs land one slot off their names: dblt gets C1, dblh gets C2,
                    ' local C1 to C4 get C3 to C6, and C5 gets Z. So below, C4 is the C6 distance
                    ' and C5 is Z.
                    Dim lLmin = dblLPSTC(True, dblt, dblh, C1, C2, C3, C4, C5)
                    Dim C3a = dblh
                    Dim d1 As Double
                    Dim d2 As Double
                    If frmSizing.objSpurGear.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                        d1 = C4 + C3a
                        d2 = C4 + dblpm1
                    Else
                        d1 = C4 - C3a
                        d2 = C4 - dblpm1
                    End If
                    Dim localdblpN = dblpN
                    Dim dd1 As Double
                    dd1 = localdblpN / myS.dblNormalPitch
                    Return (1.0# - dblmF * (1.0# - dblpm1 * d2 * C5 / (C3a * d1 * dd1))) ^ 0.5
                Else
                    Return 1.0#
                End If
            End If
        End Get
    End Property
    Public ReadOnly Property dblpm1 As Double
        Get
            ' Distance along the line of action from the pinion base-circle tangent point to the
            ' mean radius, sqrt(Rm1² − Rb1²).
            Return (dblRm1 ^ 2 - dblRb1 ^ 2) ^ 0.5
        End Get
    End Property
    Public ReadOnly Property dblRm1 As Double
        Get
            ' Mean pinion contact radius, the average of the pinion tip radius and C minus the
            ' gear tip radius. For example 0.5·(1.1 + 4.2566 − 3.3) = 1.028. Racks return 1.
            If frmSizing.objSpurGear.External_Internal_Rack = Spur.ExternalInternalRack.External Then
                Return 0.5 * (dblRo1 + (dblCr - dblRo2))
            ElseIf frmSizing.objSpurGear.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                Return 0.5 * (dblRo1 - (dblCr - dblRo2))
            Else
                Return 1.0#
            End If
        End Get
    End Property
    Public ReadOnly Property dblRo1 As Double
        Get
            Return frmSizing.objSpurPinion.dblMajorDiameter / 2.0
        End Get
    End Property
    Public ReadOnly Property dblRo2 As Double
        Get
            If frmSizing.objSpurGear.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                Return frmSizing.objSpurGear.dblMinorDiameter / 2.0
            Else
                Return frmSizing.objSpurGear.dblMajorDiameter / 2.0
            End If
        End Get
    End Property

    ''' <summary>
    ''' Each read calls GetTopOfParabula again, including its HPSTC lookups, and converts the load
    ''' angle from radians to degrees.
    ''' </summary>
    Public ReadOnly Property dblLoadPDdeg As Double
        Get
            Dim d As Double
            GetTopOfParabula(d)
            Return d / 0.017453292519943295
        End Get
    End Property
    Public ReadOnly Property LoadPAdeg As String
        Get
            If myS.External_Internal_Rack <> Spur.ExternalInternalRack.External Then Return "External only"
            Return Format(dblLoadPDdeg, "0.00deg")
        End Get
    End Property
    ''' <summary>
    ''' Same axial-pitch formula as dblPx.
    ''' </summary>
    Public ReadOnly Property Px As Double
        Get
            Dim d3 As Double
            d3 = PI / Sin(myS.dblHelicalAngle * 0.017453292519943295)
            Return d3
        End Get
    End Property
    Public ReadOnly Property CV As String
        Get
            CV = Format(dblCV, "0.00")
        End Get
    End Property

    Private m_dblKf As Double
    ''' <summary>
    ''' Default indexed property. Arguments with sF and hF both zero return the cached value;
    ''' otherwise Kf = H + (s/ρ)^L · (s/h)^M with exponents linear in the pressure angle. At 20°
    ''' (0.349 rad), H = 0.179, L = 0.152, M = 0.451, and s/ρ = 5 with s/h = 1.2 gives 1.566. The
    ''' setter ignores its indexes.
    ''' </summary>
    Default Public Property dblKf(ByVal sF As Double, ByVal hF As Double, ByVal RadiusCurvature As Double) As Double
        Get
            If sF = 0.0# And hF = 0.0# Then Return m_dblKf
            Dim Ka = 0.331 - 0.436 * (myS.dblNormalPressureAngle * 0.017453292519943295)
            Dim Kb = 0.324 - 0.492 * (myS.dblNormalPressureAngle * 0.017453292519943295)
            Dim Kc = 0.261 + 0.545 * (myS.dblNormalPressureAngle * 0.017453292519943295)
            m_dblKf = Ka + (sF / RadiusCurvature) ^ Kb * (sF / hF) ^ Kc
            Return m_dblKf
        End Get
        Set(value As Double)
            m_dblKf = value
        End Set
    End Property
    Public ReadOnly Property GetMinRadiusOfCurvature As Double
        Get
            ' With the hob-tip flag set to 1, the radius comes from the fillet coefficient over
            ' the normal pitch rather than from the outline.
            If frmSizing.objAPSpurGear.intUseHobTipAsMinRadius = 1 Then
                Return frmSizing.objSpurGear.dblFilletCoef / frmSizing.objSpurGear.dblNormalPitch
            Else
                ' Scans the outline from its middle to three quarters and takes the circle through
                ' the six coordinates around each index. The getter's own result, starting at 0,
                ' holds the running minimum, and 0 counts as not yet set.
                Dim strt = CInt(m_DB.Length / 2)
                Dim endd = CInt(m_DB.Length * 0.75)
                For i = strt To endd Step 2
                    Dim d = CDbl(RadiusOfCurvature(m_DB(i - 3), m_DB(i - 2), m_DB(i - 1), m_DB(i), m_DB(i + 1), m_DB(i + 2)))
                    If GetMinRadiusOfCurvature <> 0.0# Then
                        If d < GetMinRadiusOfCurvature Then
                            GetMinRadiusOfCurvature = d
                        End If
                    Else
                        GetMinRadiusOfCurvature = d
                    End If
                Next
            End If
        End Get
    End Property
    ''' <summary>
    ''' Circumradius of three points, abc/(4·area), with twice the area taken from the shoelace sum.
    ''' For example (0,0), (1,0), (0,1) give sqrt(1·2·1)/2 = 0.707, half the hypotenuse. Collinear
    ''' points make the denominator zero.
    ''' </summary>
    Public ReadOnly Property RadiusOfCurvature(ByVal x1, ByVal y1, ByVal x2, ByVal y2, ByVal x3, ByVal y3)
        Get
            Dim d1 As Double
            Dim d2 As Double
            Dim d3 As Double

            d1 = (x2 - x1) ^ 2 + (y2 - y1) ^ 2
            d2 = (x2 - x3) ^ 2 + (y2 - y3) ^ 2
            d3 = (x3 - x1) ^ 2 + (y3 - y1) ^ 2
            Return Sqrt(d1 * d2 * d3) / CDbl(2 * Abs(x1 * y2 + x2 * y3 + x3 * y1 - x1 * y3 - x2 * y1 - x3 * y2))
        End Get
    End Property

    Public ReadOnly Property dblCh As Double
        Get
            ' Helical factor for mF > 1: ω = atan(tan ψ · sin φn) in hundredths of a degree, then
            ' Ch = 1/(1 − sqrt(ω(1−ω))). For example ψ = 30° and φn = 20° give ω = 0.112 and Ch ≈
            ' 1.46. Spur gears and mF ≤ 1 give 1.
            If frmSizing.objSpurGear.isHelical = False Then
                Return 1.0#
            Else

                If dblmF > 1 Then
                    Dim d2 = Atan(Tan(frmSizing.objSpurGear.dblHelicalAngle * 0.017453292519943295) * Sin(frmSizing.objSpurGear.dblNormalPressureAngle * 0.017453292519943295))
                    d2 /= 0.017453292519943295
                    d2 /= 100.0#
                    Dim d3 = (d2 * (1.0# - d2)) ^ 0.5
                    d3 = 1.0# - d3
                    d3 = 1.0# / d3
                    Return d3
                Else
                    Return 1
                End If

            End If
        End Get
    End Property
    ''' <summary>
    ''' Allowable pinion power: π·n·d/(396000·Ko·Kv) · F/P · J/(Ks·Km·KB) · sat·YN/(SF·KT·KR). Here
    ''' 396000 is 33000 times 12 in/ft. The pinion uses objAPSpurGear(False) for d and the gear
    ''' version uses objAPSpurGear(True). Both take J from this instance.
    ''' </summary>
    Public ReadOnly Property dblPatp As Double
        Get
            Dim d1 = PI * frmSizing.objAPSpurPinion.dblRPM * (frmSizing.objAPSpurGear(False) / frmSizing.objSpurPinion.Inch)
            Dim d2 = 396000.0# * frmSizing.objSpurPinion.dblKo * frmSizing.objSpurPinion.dblKv
            Dim d3 = dblF / frmSizing.objSpurPinion.Inch / frmSizing.objSpurPinion.dblDiametralPitch
            Dim d4 = dblJGeometryFactorBending / (frmSizing.objSpurPinion.dblKs * frmSizing.objSpurPinion.dblKm * frmSizing.objSpurPinion.dblKB)
            Dim d5 = (frmSizing.objSpurPinion.sngSafeBendingStressPSI * frmSizing.objSpurPinion.dblYN) / (frmSizing.objSpurPinion.dblSF * frmSizing.objSpurPinion.dblKT * frmSizing.objSpurPinion.dblKR)
            Return d1 / d2 * d3 * d4 * d5
        End Get
    End Property
    Public ReadOnly Property dblPatg As Double
        Get
            Dim d1 = PI * frmSizing.objAPSpurGear.dblRPM * (frmSizing.objAPSpurGear(True) / frmSizing.objSpurGear.Inch) / (396000.0# * frmSizing.objSpurGear.dblKo * frmSizing.objSpurGear.dblKv)
            Dim d2 = dblF / frmSizing.objSpurGear.Inch / frmSizing.objSpurGear.dblDiametralPitch
            Dim d3 = dblJGeometryFactorBending / (frmSizing.objSpurGear.dblKs * frmSizing.objSpurGear.dblKm * frmSizing.objSpurGear.dblKB)
            Dim d4 = (frmSizing.objSpurGear.sngSafeBendingStressPSI * frmSizing.objSpurGear.dblYN) / (frmSizing.objSpurGear.dblSF * frmSizing.objSpurGear.dblKT * frmSizing.objSpurGear.dblKR)
            Return d1 * d2 * d3 * d4
        End Get
    End Property
    Public ReadOnly Property dblTorqueMaxp As Double
        Get
            ' Safe tooth load times the pitch radius in inches gives the largest torque; the gear
            ' version uses the gear's pitch diameter.
            Return dblToothLoadSafe * frmSizing.objSpurPinion.dblPitchDiameter / frmSizing.objSpurPinion.Inch / 2.0#
        End Get
    End Property
    Public ReadOnly Property dblTorqueMaxg As Double
        Get
            Return dblToothLoadSafe * frmSizing.objSpurGear.dblPitchDiameter / frmSizing.objSpurGear.Inch / 2.0#
        End Get
    End Property
    Public ReadOnly Property dblHPSafep As Double
        Get
            ' Horsepower from that torque at the pinion's speed, torque·rpm/63025.
            Return dblTorqueMaxp * frmSizing.objAPSpurPinion.dblRPM / 63025.0#
        End Get
    End Property
    Public ReadOnly Property dblHPSafeg As Double
        Get
            Return dblTorqueMaxg * frmSizing.objAPSpurGear.dblRPM / 63025.0#
        End Get
    End Property
    Public ReadOnly Property HPSafep As String
        Get
            Return Format(dblHPSafep, "#,##0.00")
        End Get
    End Property
    Public ReadOnly Property HPSafeg As String
        Get
            Return Format(dblHPSafeg, "#,##0.00")
        End Get
    End Property
    Public ReadOnly Property TorqueMaxp As String
        Get
            Return Format(dblTorqueMaxp, "#,##0.0")
        End Get
    End Property
    Public ReadOnly Property TorqueMaxg As String
        Get
            Return Format(dblTorqueMaxg, "#,##0.0")
        End Get
    End Property
    Public ReadOnly Property dblAnr As Double
        Get
            ' Working pressure angle of the mounted pair from objAPSpurGear, converted from
            ' degrees to radians.
            Return frmSizing.objAPSpurGear.dblWorkingPressureAngle(frmSizing.objAPSpurGear, frmSizing.objAPSpurPinion) * 0.017453292519943295
        End Get
    End Property
End Class
End Namespace
