Option Explicit On

Imports System.Math

''' <summary>Measurement over pins and ISO fits used by the gears and splines.</summary>
Public Module Tolerance

    ''' <summary>
    ''' Measurement over two pins (balls) for external teeth, between them for internal teeth, in the
    ''' units of d. dblPA is the transverse pressure angle and dblPAn the normal one (degrees), s the
    ''' transverse tooth thickness at the pitch diameter d, dPin the pin diameter, dblHelix the helix
    ''' angle (degrees). The pin centre lies on the involute roll angle
    ''' inv φ = s/d + inv α_t + dPin/(d·cos β·cos α_n) − π/z (internal: π/z − s/d + inv α_t − dPin/…);
    ''' odd tooth counts measure across cos(90°/z). blnHelix = False ignores the helix (splines). With
    ''' dblRackDepth > 0 the part is a rack: the value is taken from the rack's back over one pin,
    ''' its centre (dPin/2/cos α_n − e_n/2)/tan α_n outside the pitch line.
    ''' </summary>
    Public Function GetOverPinMeasurement(ByVal dblPA As Double, ByVal z As Integer, ByVal d As Double, ByVal dPin As Double,
                                          ByVal s As Double, ByVal dblPn As Double, ByVal dblPAn As Double, ByVal dblHelix As Double,
                                          ByVal dblCircularPitch As Double, ByVal blnInternal As Boolean, ByVal blnHelix As Boolean,
                                          ByVal dblRackDepth As Double) As Double
        Dim at As Double = dblPA * PI / 180
        Dim an As Double = dblPAn * PI / 180
        Dim beta As Double = 0
        If blnHelix Then beta = dblHelix * PI / 180
        If an <= 0 Then an = at
        If dblRackDepth > 0 Then
            Dim en As Double = (dblCircularPitch - s) * Cos(beta)
            Dim yc As Double = (dPin / 2 / Cos(an) - en / 2) / Tan(an)
            Return dblRackDepth + yc + dPin / 2
        End If
        If z < 1 Or d <= 0 Then Return 0
        Dim R As Double = GetPinCentreRadius(dblPA, z, d, dPin, s, dblPn, dblPAn, dblHelix, dblCircularPitch, blnInternal, blnHelix, dblRackDepth)
        Dim span As Double = 2 * R
        If z Mod 2 <> 0 Then span = 2 * R * Cos(PI / (2 * z))
        If blnInternal Then Return span - dPin
        Return span + dPin
    End Function

    ''' <summary>
    ''' Radius of the pin centre (the involute roll angle above), where the screen drawing places the
    ''' pin; same arguments as GetOverPinMeasurement, racks excepted.
    ''' </summary>
    Public Function GetPinCentreRadius(ByVal dblPA As Double, ByVal z As Integer, ByVal d As Double, ByVal dPin As Double,
                                       ByVal s As Double, ByVal dblPn As Double, ByVal dblPAn As Double, ByVal dblHelix As Double,
                                       ByVal dblCircularPitch As Double, ByVal blnInternal As Boolean, ByVal blnHelix As Boolean,
                                       ByVal dblRackDepth As Double) As Double
        Dim at As Double = dblPA * PI / 180
        Dim an As Double = dblPAn * PI / 180
        Dim beta As Double = 0
        If blnHelix Then beta = dblHelix * PI / 180
        If an <= 0 Then an = at
        If z < 1 Or d <= 0 Then Return 0
        Dim invA As Double = Tan(at) - at
        Dim pinTerm As Double = dPin / (d * Cos(beta) * Cos(an))
        Dim invPhi As Double
        If blnInternal Then
            invPhi = PI / z - s / d + invA - pinTerm
        Else
            invPhi = s / d + invA + pinTerm - PI / z
        End If
        Dim phi As Double = Formulas.Involute(invPhi)
        Return d * Cos(at) / (2 * Cos(phi))
    End Function

    ''' <summary>ISO 286 IT11 of diameter d (mm), in mm: the H11 upper deviation DIN 5482 adds to the minimum.</summary>
    Public Function dblDIN5482Tol_H11(ByVal d As Double) As Double
        Return Formulas.ISOBoreTolerance(d, "H11") / 1000.0#
    End Function

    ''' <summary>ISO 286 IT12 of diameter d (mm), in mm.</summary>
    Public Function dblDIN5482Tol_H12(ByVal d As Double) As Double
        Return Formulas.ISOBoreTolerance(d, "H12") / 1000.0#
    End Function

End Module
