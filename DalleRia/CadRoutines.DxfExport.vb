' Writes a sketch's lines, arcs, circles and splines to a DXF text file chosen through a save
' dialog, and can add copies mirrored about the Y axis, the X axis or the origin. DrawDXFSketch
' opens the file, writes the header and the ENTITIES section framing, and hands each line, arc,
' circle and spline to one of the Draw routines. Those routines all append group-code/value line
' pairs to the same TextWriter. Splines are written as chains of three-point arcs, with a trailing
' line where one point is left over. The module-level flag blnTemp chooses between a full entity
' header and a short layer-only form in the arc and circle writers, and also decides whether the
' HEADER and BLOCKS sections are written.
Option Strict On
Imports System.Math

Partial Module CadRoutines

    ''' <summary>
    ''' Shows the save dialog, then writes the whole file in one pass. When FlipX or FlipY equals
    ''' -1, a mirrored copy of the sketch is written after the original; any other value adds
    ''' nothing. A value of 0, which is what Nothing means for a Short, is turned into 1 first. With
    ''' both at -1, three extra copies are written: one mirrored in X, one mirrored in Y and one
    ''' mirrored through the origin.
    ''' </summary>
    Public Sub DrawDXFSketch(ByVal mySketch As SketchCI, ByVal strFileName As String, ByVal myUnits As ciUnits, ByVal FlipX As Short, ByVal FlipY As Short)
        If FlipX = Nothing Then FlipX = 1
        If FlipY = Nothing Then FlipY = 1
        Dim TempFile As String = ""
        DefaultGTX.objDraviRix.SaveFileDialog1.FileName = TempFile
        DefaultGTX.objDraviRix.SaveFileDialog1.CheckFileExists = False
        DefaultGTX.objDraviRix.SaveFileDialog1.Filter = "DalleRia DXF Files *.DXF|*.DXF"
        DefaultGTX.objDraviRix.SaveFileDialog1.FilterIndex = 2
        ' The name passed in replaces the empty one set above, and it is the name the dialog
        ' proposes.
        DefaultGTX.objDraviRix.SaveFileDialog1.FileName = strFileName

        If DefaultGTX.objDraviRix.SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            TempFile = DefaultGTX.objDraviRix.SaveFileDialog1.FileName
            Dim myStreamWriter As IO.TextWriter = Nothing
            Dim myCollection As Collection
            Dim myObject As Object
            Dim myLine As LineCI
            Dim myArc As ArcByCSECI
            Dim myCircle As CircleCI
            Dim CircleRadius As Double
            '  Open file for output
            Try
                ' Any failure to create the file, such as a bad path or a locked file, ends the
                ' export with a message and nothing is written.
                myStreamWriter = IO.File.CreateText(TempFile)

            Catch ex As Exception
                MessageBox.Show("The DXF file Is Not available for writing.", "DalleRia", MessageBoxButtons.OK)
                Exit Sub
            End Try


            If myStreamWriter Is Nothing Then
                MessageBox.Show("File is nothing")
                Exit Sub
            End If
            '  Add header information
            If Not blnTemp Then
                ' When blnTemp is set, no HEADER or BLOCKS section is written and the file starts
                ' directly with ENTITIES. $MEASUREMENT with group 70 tells DXF readers the drawing
                ' units: 0 means imperial and is written for inches, and 1 means metric and is
                ' written for any other unit.
                myStreamWriter.WriteLine("999")
                myStreamWriter.WriteLine(" DXF created by DalleRia")
                myStreamWriter.WriteLine(" 0")
                myStreamWriter.WriteLine("SECTION")
                myStreamWriter.WriteLine(" 2")
                myStreamWriter.WriteLine("HEADER")
                myStreamWriter.WriteLine(" 9")
                myStreamWriter.WriteLine("$MEASUREMENT")
                myStreamWriter.WriteLine(" 70")
                If myUnits = ciUnits.Inches Then
                    myStreamWriter.WriteLine(" 0")
                Else
                    myStreamWriter.WriteLine(" 1")
                End If
                myStreamWriter.WriteLine(" 0")
                myStreamWriter.WriteLine("ENDSEC")
                myStreamWriter.WriteLine(" 0")
                myStreamWriter.WriteLine("SECTION")
                myStreamWriter.WriteLine(" 2")
                myStreamWriter.WriteLine("BLOCKS")
                ' The BLOCKS section is left empty; nothing in this export defines blocks.
                myStreamWriter.WriteLine(" 0")
                myStreamWriter.WriteLine("ENDSEC")
            End If

            ' Lines from here on end in CR LF; the header lines above use the writer's default
            ' line ending.
            myStreamWriter.NewLine = vbCrLf


            ' Every entity below, original and mirrored, goes into this one ENTITIES section,
            ' which is closed after the last pass.
            myStreamWriter.WriteLine(" 0")
            myStreamWriter.WriteLine("SECTION")
            myStreamWriter.WriteLine(" 2")
            myStreamWriter.WriteLine("ENTITIES")

            myCollection = mySketch.Entities
            For Each myObject In myCollection
                If TypeOf (myObject) Is LineCI Then
                    myLine = CType(myObject, LineCI)
                    ' Coordinates are rounded to 6 decimals before writing, so for example
                    ' 1.23456789 becomes 1.234568.
                    DrawDxfLine(Math.Round(myLine.Xs, 6), Math.Round(myLine.Ys, 6), Math.Round(myLine.Xe, 6), Math.Round(myLine.Ye, 6), myLine.Layer, 0, myStreamWriter)
                ElseIf TypeOf (myObject) Is ArcByCSECI Then
                    myArc = CType(myObject, ArcByCSECI)
                    ' DXF draws an arc counterclockwise from its start angle to its end angle.
                    ' Direction 1 keeps start and end as stored. Any other value swaps them, so
                    ' the arc is written running from the stored end to the stored start.
                    If myArc.Direction = 1 Then
                        DrawDxfArcByCSE(myArc.Xc, myArc.Yc, myArc.Xs, myArc.Ys, myArc.Xe, myArc.Ye, myArc.Layer, 0, myStreamWriter)
                    Else
                        DrawDxfArcByCSE(myArc.Xc, myArc.Yc, myArc.Xe, myArc.Ye, myArc.Xs, myArc.Ys, myArc.Layer, 0, myStreamWriter)
                    End If
                ElseIf TypeOf (myObject) Is CircleCI Then
                    myCircle = CType(myObject, CircleCI)
                    ' Diameter is converted to Double and halved: a diameter of 10 gives a radius
                    ' of 5.
                    CircleRadius = CDbl(myCircle.Diameter) / 2
                    DrawDxfCircle(Math.Round(myCircle.Xc, 6), Math.Round(myCircle.Yc, 6), Math.Round(CircleRadius, 6), myCircle.Layer, 0, myStreamWriter)
                ElseIf TypeOf (myObject) Is SplineCI Then
                    ' Passing 1, 1 as the flip factors writes the spline unmirrored in this first
                    ' pass.
                    DrawDxfSplineByArcs(CType(myObject, SplineCI), CType(myObject, SplineCI).Layer, myStreamWriter, 1, 1)
                End If
            Next
            ' Mirroring across the Y axis negates every X. Mirroring turns counterclockwise into
            ' clockwise, so arc endpoints are passed in the opposite order to the unmirrored pass.
            ' Here Direction 1 gives the stored end as the start.
            If FlipX = -1 Then
                For Each myObject In myCollection
                    If TypeOf (myObject) Is LineCI Then
                        myLine = CType(myObject, LineCI)
                        DrawDxfLine(Math.Round(-myLine.Xs, 6), Math.Round(myLine.Ys, 6), Math.Round(-myLine.Xe, 6), Math.Round(myLine.Ye, 6), myLine.Layer, 0, myStreamWriter)
                    ElseIf TypeOf (myObject) Is ArcByCSECI Then
                        myArc = CType(myObject, ArcByCSECI)
                        If myArc.Direction = 1 Then
                            DrawDxfArcByCSE(-myArc.Xc, myArc.Yc, -myArc.Xe, myArc.Ye, -myArc.Xs, myArc.Ys, myArc.Layer, 0, myStreamWriter)
                        Else
                            DrawDxfArcByCSE(-myArc.Xc, myArc.Yc, -myArc.Xs, myArc.Ys, -myArc.Xe, myArc.Ye, myArc.Layer, 0, myStreamWriter)
                        End If
                    ElseIf TypeOf (myObject) Is CircleCI Then
                        myCircle = CType(myObject, CircleCI)
                        ' Circles on layer Bore and splines on layer MajorDia are written only in
                        ' the unmirrored pass. Every other line, arc, circle and spline is
                        ' mirrored.
                        If myCircle.Layer <> "Bore" Then
                            CircleRadius = CDbl(myCircle.Diameter) / 2
                            DrawDxfCircle(Math.Round(-myCircle.Xc, 6), Math.Round(myCircle.Yc, 6), Math.Round(CircleRadius, 6), myCircle.Layer, 0, myStreamWriter)
                        End If
                    ElseIf TypeOf (myObject) Is SplineCI Then
                        Dim currentSpline As SplineCI = CType(myObject, SplineCI)
                        If currentSpline.Layer <> "MajorDia" Then
                            DrawDxfSplineByArcs(currentSpline, currentSpline.Layer, myStreamWriter, -1, 1)
                        End If
                    End If

                Next
            End If

            ' Mirroring across the X axis negates every Y. Arcs get the same reversed endpoint
            ' order, and the same Bore and MajorDia exclusions apply, as in the X pass.
            If FlipY = -1 Then
                For Each myObject In myCollection
                    If TypeOf (myObject) Is LineCI Then
                        myLine = CType(myObject, LineCI)
                        DrawDxfLine(Math.Round(myLine.Xs, 6), Math.Round(-myLine.Ys, 6), Math.Round(myLine.Xe, 6), Math.Round(-myLine.Ye, 6), myLine.Layer, 0, myStreamWriter)
                    ElseIf TypeOf (myObject) Is ArcByCSECI Then
                        myArc = CType(myObject, ArcByCSECI)
                        If myArc.Direction = 1 Then
                            DrawDxfArcByCSE(myArc.Xc, -myArc.Yc, myArc.Xe, -myArc.Ye, myArc.Xs, -myArc.Ys, myArc.Layer, 0, myStreamWriter)
                        Else
                            DrawDxfArcByCSE(myArc.Xc, -myArc.Yc, myArc.Xs, -myArc.Ys, myArc.Xe, -myArc.Ye, myArc.Layer, 0, myStreamWriter)
                        End If
                    ElseIf TypeOf (myObject) Is CircleCI Then
                        myCircle = CType(myObject, CircleCI)
                        If myCircle.Layer <> "Bore" Then
                            CircleRadius = CDbl(myCircle.Diameter) / 2
                            DrawDxfCircle(Math.Round(myCircle.Xc, 6), Math.Round(-myCircle.Yc, 6), Math.Round(CircleRadius, 6), myCircle.Layer, 0, myStreamWriter)
                        End If
                    ElseIf TypeOf (myObject) Is SplineCI Then
                        Dim currentSpline As SplineCI = CType(myObject, SplineCI)
                        If currentSpline.Layer <> "MajorDia" Then
                            DrawDxfSplineByArcs(currentSpline, currentSpline.Layer, myStreamWriter, 1, -1)
                        End If
                    End If

                Next

            End If

            ' Negating both coordinates is a half turn about the origin, which keeps the turning
            ' direction, so arcs use the same endpoint order as the unmirrored pass. This copy is
            ' written in addition to the two single-axis copies.
            If FlipX = -1 And FlipY = -1 Then
                For Each myObject In myCollection
                    If TypeOf (myObject) Is LineCI Then
                        Dim myLineCopy As LineCI = CType(myObject, LineCI)
                        DrawDxfLine(Math.Round(-myLineCopy.Xs, 6), Math.Round(-myLineCopy.Ys, 6), Math.Round(-myLineCopy.Xe, 6), Math.Round(-myLineCopy.Ye, 6), myLineCopy.Layer, 0, myStreamWriter)
                    ElseIf TypeOf (myObject) Is ArcByCSECI Then
                        Dim myArcCopy As ArcByCSECI = CType(myObject, ArcByCSECI)
                        If myArcCopy.Direction = 1 Then
                            DrawDxfArcByCSE(-myArcCopy.Xc, -myArcCopy.Yc, -myArcCopy.Xs, -myArcCopy.Ys, -myArcCopy.Xe, -myArcCopy.Ye, myArcCopy.Layer, 0, myStreamWriter)
                        Else
                            DrawDxfArcByCSE(-myArcCopy.Xc, -myArcCopy.Yc, -myArcCopy.Xe, -myArcCopy.Ye, -myArcCopy.Xs, -myArcCopy.Ys, myArcCopy.Layer, 0, myStreamWriter)
                        End If
                    ElseIf TypeOf (myObject) Is CircleCI Then
                        Dim myCircleCopy As CircleCI = CType(myObject, CircleCI)
                        If myCircleCopy.Layer <> "Bore" Then
                            Dim myCircleRadius As Double = CDbl(myCircleCopy.Diameter) / 2
                            DrawDxfCircle(Math.Round(-myCircleCopy.Xc, 6), Math.Round(-myCircleCopy.Yc, 6), Math.Round(myCircleRadius, 6), myCircleCopy.Layer, 0, myStreamWriter)
                        End If
                    ElseIf TypeOf (myObject) Is SplineCI Then
                        Dim currentSpline As SplineCI = CType(myObject, SplineCI)
                        If currentSpline.Layer <> "MajorDia" Then
                            DrawDxfSplineByArcs(currentSpline, currentSpline.Layer, myStreamWriter, -1, -1)
                        End If
                    End If

                Next
            End If

            ' Closes ENTITIES and ends the file. Closing the writer releases the file, so the
            ' program started below can read it.
            myStreamWriter.WriteLine(" 0")
            myStreamWriter.WriteLine("ENDSEC")
            myStreamWriter.WriteLine(" 0")
            myStreamWriter.WriteLine("EOF")
            myStreamWriter.WriteLine("")
            myStreamWriter.Flush()
            myStreamWriter.Close()
            Dim response As Short

            ' MessageBox returns a DialogResult whose Yes has the same value as MsgBoxResult.Yes,
            ' so comparing the two as Short works.
            response = CShort(MessageBox.Show(TempFile & " was created.  Would you Like to open the file in the default DXF program?", "DalleRia", MessageBoxButtons.YesNo))
            If response = CShort(MsgBoxResult.Yes) Then
                Try
                    ' Opens the file with whatever program the system associates with its
                    ' extension. A failure to start that program is ignored, since the file has
                    ' already been written.
                    Process.Start(TempFile)
                Catch cex As Exception
                End Try

            End If
        End If

    End Sub
    ''' <summary>
    ''' Writes one LINE entity as group-code/value pairs: 5 is the handle, 330 the owner, 8 the
    ''' layer, 6 the linetype, 62 the color number and 370 the lineweight. These are followed by the
    ''' start point in 10/20 and the end point in 11/21. No Z values are written, and unlike the arc
    ''' and circle writers this one ignores blnTemp and always writes the full header.
    ''' </summary>
    Public Sub DrawDxfLine(ByVal X1 As Double, ByVal Y1 As Double, ByVal X2 As Double, ByVal Y2 As Double, ByVal Layer As String, ByVal intEntityNumber As Integer, ByVal mySW As IO.TextWriter)
        mySW.WriteLine(" 0")
        mySW.WriteLine("LINE")
        mySW.WriteLine("  5")
        mySW.WriteLine(intEntityNumber.ToString)
        mySW.WriteLine("330")
        mySW.WriteLine("1F")
        mySW.WriteLine("100")
        mySW.WriteLine("AcDbEntity")
        mySW.WriteLine("  8")
        mySW.WriteLine(Layer)
        mySW.WriteLine("  6")
        mySW.WriteLine("Continuous")
        mySW.WriteLine(" 62")
        mySW.WriteLine("  7")
        mySW.WriteLine("370")
        mySW.WriteLine("   25")
        mySW.WriteLine("100")
        mySW.WriteLine("AcDbLine")
        mySW.WriteLine("10")
        ' ToString follows the current culture, so a decimal comma is replaced by the period DXF
        ' readers expect: 1,5 becomes 1.5.
        mySW.WriteLine(" " & Replace(X1.ToString, ",", "."))
        mySW.WriteLine("20")
        mySW.WriteLine(" " & Replace(Y1.ToString, ",", "."))
        mySW.WriteLine("11")
        mySW.WriteLine(" " & Replace(X2.ToString, ",", "."))
        mySW.WriteLine("21")
        mySW.WriteLine(" " & Replace(Y2.ToString, ",", "."))
    End Sub

    Public Sub CreateDXF_Spline(ByVal db1() As Double, ByVal Layer As String, ByVal mySW As IO.TextWriter)
    End Sub
    ''' <summary>
    ''' Writes one CIRCLE entity. Without blnTemp it carries the same full header as DrawDxfLine.
    ''' With blnTemp, only the layer and the AcDbCircle subclass marker come before the center
    ''' (10/20/30) and the radius (40). The center's Z is written as 0.0.
    ''' </summary>
    Public Sub DrawDxfCircle(ByVal X As Double, ByVal Y As Double, ByVal Radius As Double, ByVal Layer As String, ByVal intEntityNumber As Short, ByVal mySW As IO.TextWriter)
        mySW.WriteLine(" 0")
        mySW.WriteLine("CIRCLE")
        If Not blnTemp Then
            mySW.WriteLine("  5")
            mySW.WriteLine(intEntityNumber.ToString)
            mySW.WriteLine("330")
            mySW.WriteLine("1F")
            mySW.WriteLine("100")
            mySW.WriteLine("AcDbEntity")
            mySW.WriteLine("  8")
            mySW.WriteLine(Layer)
            mySW.WriteLine("  6")
            mySW.WriteLine("Continuous")
            mySW.WriteLine(" 62")
            mySW.WriteLine("  7")
            mySW.WriteLine("370")
            mySW.WriteLine("   25")
            mySW.WriteLine("100")
        Else
            mySW.WriteLine("8")
            mySW.WriteLine(Layer)
            mySW.WriteLine("100")
        End If
        mySW.WriteLine("AcDbCircle")
        mySW.WriteLine("10")
        ' Str formats with a period regardless of culture and puts a space before non-negative
        ' numbers.
        mySW.WriteLine(" " & Replace(Str(X), ",", "."))
        mySW.WriteLine("20")
        mySW.WriteLine(" " & Replace(Str(Y), ",", "."))
        mySW.WriteLine("30")
        mySW.WriteLine("0.0")
        mySW.WriteLine("40")
        mySW.WriteLine(" " & Replace(Str(Radius), ",", "."))
    End Sub


    ''' <summary>
    ''' Writes one ARC from a center, a start point and an end point. The radius comes from the
    ''' center and start point only; the end point sets only the end angle. For center (0,0), start
    ''' (3,4) and end (0,10), the arc has radius 5 and ends in the direction of (0,10).
    ''' </summary>
    Public Sub DrawDxfArcByCSE(ByVal Xc As Double, ByVal Yc As Double, ByVal Xs As Double, ByVal Ys As Double, ByVal Xe As Double, ByVal Ye As Double, ByVal Layer As String, ByVal intEntityNumber As Integer, ByVal mySW As IO.TextWriter)


        Dim radius As Double = System.Math.Sqrt((Xc - Xs) ^ 2 + (Yc - Ys) ^ 2)

        mySW.WriteLine(" 0")
        mySW.WriteLine("ARC")
        ' In the short form only the layer is written, and no AcDbCircle marker comes before the
        ' center, unlike the short form in DrawDxfCircle.
        If Not blnTemp Then
            mySW.WriteLine("  5")
            mySW.WriteLine(intEntityNumber.ToString)
            mySW.WriteLine("330")
            mySW.WriteLine("1F")
            mySW.WriteLine("100")
            mySW.WriteLine("AcDbEntity")
            mySW.WriteLine("  8")
            mySW.WriteLine(Layer)
            mySW.WriteLine("  6")
            mySW.WriteLine("Continuous")
            mySW.WriteLine(" 62")
            mySW.WriteLine("  7")
            mySW.WriteLine("370")
            mySW.WriteLine("   25")
            mySW.WriteLine("100")
            mySW.WriteLine("AcDbCircle")
        Else
            mySW.WriteLine("8")
            mySW.WriteLine(Layer)
        End If

        ' The center is written as X and Y only, with no group 30.
        mySW.WriteLine("10")
        mySW.WriteLine(" " & Replace(Str(Xc), ",", "."))
        mySW.WriteLine("20")
        mySW.WriteLine(" " & Replace(Str(Yc), ",", "."))
        mySW.WriteLine("40")
        mySW.WriteLine(" " & Replace(Str(radius), ",", "."))
        mySW.WriteLine("100")
        mySW.WriteLine("AcDbArc")
        mySW.WriteLine("50")
        ' Groups 50 and 51 hold the start and end angles, each given by CalculateLineAngle from
        ' the center toward the matching point. The reader draws counterclockwise from 50 to 51,
        ' which is why callers order the points before calling.
        Dim angle_s As Double = CalculateLineAngle(Xc, Yc, Xs, Ys)
        mySW.WriteLine(" " & Replace(Str(angle_s), ",", "."))
        mySW.WriteLine("51")
        Dim angle_e As Double = CalculateLineAngle(Xc, Yc, Xe, Ye)
        mySW.WriteLine(" " & Replace(Str(angle_e), ",", "."))


    End Sub
    ''' <summary>
    ''' Writes one SPLINE entity through fit points taken from DB(), read as a flat array of X,Y
    ''' pairs. Group 71 is the degree (3), 72 and 73 are the knot and control-point counts (left at
    ''' 0), and 74 is the number of fit points. Groups 42 to 44 are tolerances, and 210 to 230 give
    ''' the normal (0,0,1).
    ''' </summary>
    Public Sub DrawDxfSpline(ByVal mySpline As SplineCI, ByVal Layer As String, ByVal intEntityNumber As Short, ByVal mySW As IO.TextWriter)
        '  This mehtod assumes that the spline is uniform and cubic
        Dim db1() As Double = CType(mySpline.DB(), Double())
        mySW.WriteLine(" 0")
        mySW.WriteLine("SPLINE")
        mySW.WriteLine("  5")
        mySW.WriteLine(intEntityNumber.ToString)
        mySW.WriteLine("330")
        mySW.WriteLine("1F")
        mySW.WriteLine("100")
        mySW.WriteLine("AcDbEntity")
        mySW.WriteLine("  8")
        mySW.WriteLine(Layer)
        mySW.WriteLine("  6")
        mySW.WriteLine("Continuous")
        mySW.WriteLine(" 62")
        mySW.WriteLine("  7")
        mySW.WriteLine("370")
        mySW.WriteLine("   25")
        mySW.WriteLine("100")
        mySW.WriteLine("AcDbSpline")

        mySW.WriteLine("210")
        mySW.WriteLine("0.0")
        mySW.WriteLine("220")
        mySW.WriteLine("0.0")
        mySW.WriteLine("230")
        mySW.WriteLine("1.0")

        mySW.WriteLine("70")
        mySW.WriteLine("1032")
        mySW.WriteLine("71")
        mySW.WriteLine("   3")
        mySW.WriteLine("72")
        mySW.WriteLine("   0")
        mySW.WriteLine("73")
        mySW.WriteLine("   0")
        mySW.WriteLine("74")
        ' This uses floating division: an array of 8 values gives 4 fit points, so the array is
        ' expected to hold an even count.
        mySW.WriteLine((db1.Length / 2).ToString)
        mySW.WriteLine("42")
        mySW.WriteLine("0.00000001")
        mySW.WriteLine("43")
        mySW.WriteLine("0.00000001")
        mySW.WriteLine("44")
        mySW.WriteLine("0.0000000001")

        ' Each step writes one fit point from indices inta and inta+1; for 8 values, inta runs 0,
        ' 2, 4, 6. Points are 2D, with Z written as 0.0.
        For inta As Short = 0 To CShort(db1.Length - 2) Step 2
            mySW.WriteLine("11")
            mySW.WriteLine(" " & Replace(Str(db1(inta)), ",", "."))
            mySW.WriteLine("21")
            mySW.WriteLine(" " & Replace(Str(db1(inta + 1)), ",", "."))
            mySW.WriteLine("31")
            mySW.WriteLine("0.0")
        Next
    End Sub

    ''' <summary>
    ''' Approximates a spline by arcs through its DB() points, read as a flat array of X,Y pairs.
    ''' Each arc runs through three consecutive points, and each next arc starts where the previous
    ''' one ended: points 0-1-2, then 2-3-4, and so on. A leftover final segment becomes a line.
    ''' FlipX and FlipY multiply every X and Y, and since all three points are mirrored, the arc is
    ''' rebuilt from them rather than by swapping endpoints.
    ''' </summary>
    Public Sub DrawDxfSplineByArcs(ByVal mySpline As SplineCI, ByVal Layer As String, ByVal mySW As IO.TextWriter, ByVal FlipX As Short, ByVal FlipY As Short)
        Dim intEntityNumber As Short
        Dim db() As Double
        intEntityNumber = 1
        db = CType(mySpline.DB(), Double())
        Dim inta As Short
        ' A step of 4 indices is two points, so the third point of one arc is the first point of
        ' the next. With 10 values (5 points), inta takes 0 and 4, and the loop ends with inta at
        ' 8.
        For inta = 0 To CShort(db.Length - 5) Step 4
            DrawDxfArcBy3Points(db(inta) * FlipX, db(inta + 1) * FlipY, db(inta + 2) * FlipX, db(inta + 3) * FlipY, db(inta + 4) * FlipX, db(inta + 5) * FlipY, Layer, intEntityNumber, mySW)
            ' Every arc gets entity number 1; only the trailing line below gets 2.
            intEntityNumber = CType(1, Short)
        Next inta
        ' After the loop, inta indexes the last arc's end point, and a line is added only when
        ' exactly one point remains after it. With 12 values, inta ends at 8, 8 < 9 holds, and
        ' points 4 and 5 are joined. With 10 values, 8 < 7 fails and nothing is added. With 4
        ' values the loop never runs, inta stays 0 and the two points become one line; with fewer
        ' than 4 values nothing is written.
        If inta < db.Length - 3 Then
            intEntityNumber = CType(intEntityNumber + 1, Short)
            DrawDxfLine(db(db.Length - 4) * FlipX, db(db.Length - 3) * FlipY, db(db.Length - 2) * FlipX, db(db.Length - 1) * FlipY, Layer, intEntityNumber, mySW)
        End If
    End Sub
    ''' <summary>
    ''' Writes the circular arc through three points, or a line from the first point to the third
    ''' when no circle fits. The fit comes from ArcForDXFfrom3Points, whose indices 0 to 4 are
    ''' written as groups 10, 20, 40, 50 and 51: center X, center Y, radius, start angle and end
    ''' angle.
    ''' </summary>
    Public Sub DrawDxfArcBy3Points(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal x3 As Double, ByVal y3 As Double, ByVal Layer As String, ByVal intEntityNumber As Integer, ByVal mySW As IO.TextWriter)
        ' This expression is twice the signed area of the triangle through the three points. Zero
        ' means they are collinear, e.g. (0,0),(1,1),(2,2), and no circle passes through them, so
        ' a line from the first to the third point is written. So are points that turn collinear as
        ' the Single points the arc is fitted on, for which ArcForDXFfrom3Points gives radius 0.
        If x1 * (y2 - y3) + x2 * (y3 - y1) + x3 * (y1 - y2) = 0.0 OrElse
           ArcForDXFfrom3Points(New PointF(CSng(x1), CSng(y1)), New PointF(CSng(x2), CSng(y2)), New PointF(CSng(x3), CSng(y3)))(2) = 0 Then
            DrawDxfLine(x1, y1, x3, y3, Layer, intEntityNumber, mySW)
        Else
            ' The fit runs on Single coordinates, so the center and radius carry only Single
            ' precision, about 7 significant digits, before the 6-decimal rounding.
            Dim P1 As PointF
            P1.X = CType(x1, Single)
            P1.Y = CType(y1, Single)

            Dim P2 As PointF
            P2.X = CType(x2, Single)
            P2.Y = CType(y2, Single)

            Dim P3 As PointF
            P3.X = CType(x3, Single)
            P3.Y = CType(y3, Single)

            Dim ArcInfo(4) As Double


            ' The fit is computed a second time here, and the returned array replaces the one
            ' allocated above.
            ArcInfo = ArcForDXFfrom3Points(P1, P2, P3)

            mySW.WriteLine(" 0")
            mySW.WriteLine("ARC")
            ' The full or short header follows the same blnTemp rule as DrawDxfArcByCSE.
            If Not blnTemp Then
                mySW.WriteLine("  5")
                mySW.WriteLine(intEntityNumber.ToString)
                mySW.WriteLine("330")
                mySW.WriteLine("1F")
                mySW.WriteLine("100")
                mySW.WriteLine("AcDbEntity")
                mySW.WriteLine("  8")
                mySW.WriteLine(Layer)
                mySW.WriteLine("  6")
                mySW.WriteLine("Continuous")
                mySW.WriteLine(" 62")
                mySW.WriteLine("  7")
                mySW.WriteLine("370")
                mySW.WriteLine("   25")
                mySW.WriteLine("100")
                mySW.WriteLine("AcDbCircle")
            Else
                mySW.WriteLine("8")
                mySW.WriteLine(Layer)
            End If
            mySW.WriteLine("10")
            ' Each value is rounded to 6 decimals and turned into text before Str and the
            ' comma-to-period Replace are applied.
            mySW.WriteLine(" " & Replace(Str(Math.Round(ArcInfo(0), 6).ToString), ",", "."))
            mySW.WriteLine("20")
            mySW.WriteLine(" " & Replace(Str(System.Math.Round(ArcInfo(1), 6).ToString), ",", "."))
            mySW.WriteLine("30")
            mySW.WriteLine("0.0")
            mySW.WriteLine("40")
            mySW.WriteLine(" " & Replace(Str(System.Math.Round(ArcInfo(2), 6).ToString), ",", "."))
            mySW.WriteLine("100")
            mySW.WriteLine("AcDbArc")
            mySW.WriteLine("50")
            mySW.WriteLine(" " & Replace(Str(System.Math.Round(ArcInfo(3), 6).ToString), ",", "."))
            mySW.WriteLine("51")
            mySW.WriteLine(" " & Replace(Str(System.Math.Round(ArcInfo(4), 6).ToString), ",", "."))
        End If

    End Sub

End Module
