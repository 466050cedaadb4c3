Option Strict Off
Option Explicit On

Imports System.Math

''' <summary>
''' Polylines in part coordinates for the bevel, worm and ACME screen wireframes. Each segment is
''' drawn through DrawRoutines.DrawLine3dRev2 at the position X0, Y0, Z0 with the view angles.
''' </summary>
Friend Module Wireframe3d

    Friend Sub PolylineWF(ByVal g As Graphics, ByVal myPen As Pen, ByVal pts As List(Of Double()),
                        ByVal X0 As Double, ByVal Y0 As Double, ByVal Z0 As Double,
                        ByVal sngEW As Single, ByVal sngNS As Single, ByVal sngScale As Single)
        For i As Integer = 1 To pts.Count - 1
            DrawRoutines.DrawLine3dRev2(g, myPen, pts(i - 1)(0), pts(i - 1)(1), pts(i - 1)(2), pts(i)(0), pts(i)(1), pts(i)(2),
                                        0, 0, X0, Y0, Z0, sngEW, sngNS, 0, sngScale, 1)
        Next
    End Sub

    ''' <summary>Circle of radius r about the Z axis at height z (closed, n segments).</summary>
    Friend Function CircleAboutZ(ByVal r As Double, ByVal z As Double, ByVal n As Integer) As List(Of Double())
        Dim pts As New List(Of Double())
        For i As Integer = 0 To n
            Dim a As Double = 2 * PI * i / n
            pts.Add(New Double() {r * Cos(a), r * Sin(a), z})
        Next
        Return pts
    End Function

    ''' <summary>Circle of radius r about the X axis at station x, centred at (x, yc, zc).</summary>
    Friend Function CircleAboutX(ByVal r As Double, ByVal x As Double, ByVal yc As Double, ByVal zc As Double, ByVal n As Integer) As List(Of Double())
        Dim pts As New List(Of Double())
        For i As Integer = 0 To n
            Dim a As Double = 2 * PI * i / n
            pts.Add(New Double() {x, yc + r * Cos(a), zc + r * Sin(a)})
        Next
        Return pts
    End Function

    Friend Function SegmentWF(ByVal x1 As Double, ByVal y1 As Double, ByVal z1 As Double,
                            ByVal x2 As Double, ByVal y2 As Double, ByVal z2 As Double) As List(Of Double())
        Dim pts As New List(Of Double())
        pts.Add(New Double() {x1, y1, z1})
        pts.Add(New Double() {x2, y2, z2})
        Return pts
    End Function

    ''' <summary>Turns every point about the Y axis by dblDeg degrees (Z towards X).</summary>
    Friend Function RotateAboutY(ByVal pts As List(Of Double()), ByVal dblDeg As Double) As List(Of Double())
        Dim c As Double = Cos(dblDeg * PI / 180), s As Double = Sin(dblDeg * PI / 180)
        Dim res As New List(Of Double())
        For Each p As Double() In pts
            res.Add(New Double() {p(0) * c + p(2) * s, p(1), p(2) * c - p(0) * s})
        Next
        Return res
    End Function

End Module
