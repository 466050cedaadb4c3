Imports System.IO
Imports System.Math

Partial Public Class frmDalnoNex
    Inherits System.Windows.Forms.Form

#Region "XYZ Files"

    ''' <summary>
    ''' Writes the tooth flanks of a bevel gear or of a worm wheel as a text file, one "x y z" line
    ''' per point: each flank point of each section of the tooth space, for every tooth. Bevel
    ''' points are in part coordinates with Z along the gear axis; worm-wheel points have X along
    ''' the wheel axis and the worm axis along Z at Y = centre distance.
    ''' </summary>
    Public Sub CreateXYZSurfaceFile()
        Dim objCom As Object
        Dim colSections As New List(Of SketchCI)
        Dim intTeeth As Integer
        Dim intAxis As Integer
        Dim dblC As Double = 0

        Select Case DefaultGTX.tabDalnoNexSelectedIndex
            Case 1 'Bevel
                Dim objAP As AssyPosition
                Dim intResult As DialogResult = MessageBox.Show("Click Yes for the Pinion, No for the Gear or Cancel to quit.", "DalleRia", MessageBoxButtons.YesNoCancel)
                If intResult = DialogResult.Yes Then
                    objCom = DefaultGTX.objBevel01
                    objAP = DefaultGTX.objAPBevel01
                ElseIf intResult = DialogResult.No Then
                    objCom = DefaultGTX.objBevel02
                    objAP = DefaultGTX.objAPBevel02
                Else
                    Exit Sub
                End If
                Dim F As PartFeaturesALL = objCom.PartCAD(objAP, False)
                For n As Integer = 0 To F.Sweep.intSketches - 1
                    colSections.Add(F.Sweep.SketchesCI(n))
                Next
                intTeeth = objCom.intNumberOfTeeth
                intAxis = 2
            Case 5 'Worm
                objCom = DefaultGTX.objWorm01
                Dim F As PartFeaturesALL = DefaultGTX.objWorm01.PartCADGear(DefaultGTX.objAPWorm01)
                For n As Integer = 0 To F.SketchLoftTooth.intSketches - 1
                    colSections.Add(F.SketchLoftTooth.Sketch(n))
                Next
                dblC = F.SketchLoftTooth.dblWormAxisDist
                intTeeth = objCom.intNumberOfTeeth
                intAxis = 0
            Case Else
                MessageBox.Show("The XYZ surface file is only available for bevel and worm gears.", "DalleRia", MessageBoxButtons.OK)
                Exit Sub
        End Select

        Dim strFileName As String
        If (objCom.strPath = "File Not Saved") Then
            strFileName = My.Computer.FileSystem.SpecialDirectories.MyDocuments + "\" + objCom.strName + "_XYZ.txt"
        Else
            strFileName = objCom.strPath & "\" & objCom.strName & "_XYZ.txt"
        End If

        Dim sw As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(strFileName, False)

        For intTooth As Integer = 0 To intTeeth - 1
            Dim dblTurn As Double = 2 * PI * intTooth / intTeeth
            For Each S As SketchCI In colSections
                If S Is Nothing OrElse S.Entities Is Nothing Then Continue For

                ' Section plane: origin and the unit directions of the sketch x and y axes.
                Dim P0(2) As Double, eX(2) As Double, eY(2) As Double
                If S.Plane = PartFeaturesALL.PlanesCI.ciCoordinateSystem Then
                    Dim dblLx As Double = 0, dblLy As Double = 0
                    For j As Integer = 0 To 2
                        P0(j) = S.dblPlanePoints(0, j)
                        eX(j) = S.dblPlanePoints(1, j) - P0(j)
                        eY(j) = S.dblPlanePoints(2, j) - P0(j)
                        dblLx += eX(j) * eX(j)
                        dblLy += eY(j) * eY(j)
                    Next
                    For j As Integer = 0 To 2
                        eX(j) /= Sqrt(dblLx)
                        eY(j) /= Sqrt(dblLy)
                    Next
                End If

                For Each objEntity As Object In S.Entities
                    If Not TypeOf objEntity Is SplineCI Then Continue For
                    Dim db() As Double = CType(objEntity, SplineCI).DB
                    For i As Integer = 0 To db.Length \ 2 - 1
                        Dim x As Double = db(2 * i)
                        Dim y As Double = db(2 * i + 1)
                        Dim p(2) As Double
                        If S.Plane = PartFeaturesALL.PlanesCI.WormGearToothByWormAxis Then
                            ' x runs along the worm axis, y = C − ρ; the plane is turned about the
                            ' worm axis by its angle.
                            Dim dblTheta As Double = S.dblPlaneAngle * PI / 180
                            Dim dblRho As Double = dblC - y
                            p(0) = dblRho * Sin(dblTheta)
                            p(1) = dblC - dblRho * Cos(dblTheta)
                            p(2) = x
                        Else
                            For j As Integer = 0 To 2
                                p(j) = P0(j) + x * eX(j) + y * eY(j)
                            Next
                        End If

                        ' Turn to the tooth about the gear axis.
                        Dim a As Integer = (intAxis + 1) Mod 3
                        Dim b As Integer = (intAxis + 2) Mod 3
                        Dim pa As Double = p(a) * Cos(dblTurn) - p(b) * Sin(dblTurn)
                        Dim pb As Double = p(a) * Sin(dblTurn) + p(b) * Cos(dblTurn)
                        p(a) = pa
                        p(b) = pb

                        sw.WriteLine(p(0).ToString & " " & p(1).ToString & " " & p(2).ToString)
                    Next
                Next
            Next
        Next
        sw.Close()

        Try
            Shell("notepad.exe """ + strFileName + """", 1)
        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
