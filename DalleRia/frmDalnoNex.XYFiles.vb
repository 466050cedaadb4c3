' Exports the tooth point list of the selected gear object as an Excel range, a plain text file, a
' DXF drawing or a CSV file. The method first picks the object, either from the active tab and
' Yes/No prompts or, for DXF, from the caller. It then copies the object's flat X,Y array into a
' grid of rows with three columns, with Z set to zero, and every output format reads that same
' grid. For DXF, racks are drawn from the part's CAD sketch entities. Round gears and splines are
' drawn by rotating one tooth's points around the origin once per tooth and joining the teeth with
' arcs centered at the origin.
Imports System.IO
Imports System.Globalization

Partial Public Class frmDalnoNex
    Inherits System.Windows.Forms.Form

#Region "XY Files"

    ''' <summary>
    ''' myFT selects the output. objCom is used as given only when myFT is DXF; for other formats it
    ''' is replaced by the selection below. blnARCS makes DXF profiles three-point arcs instead of
    ''' pairs of lines, and strDXFName is the file name the DXF save dialog proposes.
    ''' </summary>
    Public Sub CreateInvoluteXYFile(ByVal myFT As FileType, ByVal objCom As Object, ByVal blnARCS As Boolean, ByVal strDXFName As String)
        Dim i As Integer
        Dim j As Integer
        Dim listmyDB() As Double
        Dim ListXY(,) As Single
        Dim objAPGear04 As AssyPosition
        Dim msg As String
        Dim X As Double
        Dim Y As Double
        Dim X1 As Double
        Dim Y1 As Double
        Dim X2 As Double
        Dim Y2 As Double
        Dim Xc As Double
        Dim Yc As Double = 0
        Dim F As Double
        Dim R As Double
        Dim ANGADDXTP As Double
        Dim ANGADDYTP As Double
        Dim ANGADDXTS As Double
        Dim ANGADDYTS As Double
        Dim ANGADDXFP As Double
        Dim ANGADDYFP As Double
        Dim Spur As Spur
        Dim MyDBFixed As Boolean = False

        ' For DXF the caller's object is used directly and no prompt appears; every other format
        ' decides the object from the selected tab index.
        If myFT <> FileType.DXF Then
            Select Case DefaultGTX.tabDalnoNexSelectedIndex
                Case 0 'Spur
                    Dim intResult As DialogResult = MessageBox.Show("Click Yes for the Pinion, No for the Gear or Cancel to quit.", "DalleRia", MessageBoxButtons.YesNoCancel)

                    If intResult = DialogResult.Yes Then
                        'pinion
                        objCom = DefaultGTX.objSpurGear1
                        objAPGear04 = DefaultGTX.objAPSpurGear1
                    ElseIf intResult = DialogResult.No Then
                        'gear
                        objCom = DefaultGTX.objSpurGear2
                        objAPGear04 = DefaultGTX.objAPSpurGear2
                    Else
                        'cancel
                        Exit Sub
                    End If

                ' For splines, and for dual cycloidal sets below, Yes picks the internal member
                ' and No the external one; Cancel leaves without writing anything.
                Case 6  'Splines
                    Dim intResult As DialogResult = MessageBox.Show("Click Yes for the Internal, No for the External or Cancel to quit.", "DalleRia", MessageBoxButtons.YesNoCancel)

                    If intResult = DialogResult.Yes Then
                        objCom = DefaultGTX.objSplineINT
                        objAPGear04 = DefaultGTX.objAPSplineINT
                    ElseIf intResult = DialogResult.No Then
                        objCom = DefaultGTX.objSplineEXT
                        objAPGear04 = DefaultGTX.objAPSplineEXT
                    Else
                        'cancel
                        Exit Sub
                    End If
                Case 7  'CTS
                    ' A dual cycloidal set holds two point lists, and MyDBFixed records which one
                    ' is exported: True reads myDB2 for the internal member, False reads myDB.
                    If DefaultGTX.objCycloidalSet.Type_of_Set = CycloidalSet.TypeOfSet.Dual_Cycloidal Then
                        Dim intResult As DialogResult = MessageBox.Show("Click Yes for the Internal, No for the External or Cancel to quit.", "DalleRia", MessageBoxButtons.YesNoCancel)
                        If intResult = DialogResult.Yes Then
                            objCom = DefaultGTX.objCycloidalSet
                            objAPGear04 = DefaultGTX.objAPCycloidal
                            MyDBFixed = True
                        ElseIf intResult = DialogResult.No Then
                            objCom = DefaultGTX.objCycloidalSet
                            objAPGear04 = DefaultGTX.objAPCycloidal
                            MyDBFixed = False
                        Else
                            'cancel
                            Exit Sub
                        End If
                    Else
                        objCom = DefaultGTX.objCycloidalSet
                        objAPGear04 = DefaultGTX.objAPCycloidal
                        MyDBFixed = False
                    End If
                ' Bevel and worm tabs end here with a pointer to the XYZ surface export, and so
                ' does any tab index not handled above.
                Case 1 'Bevel 
                    MessageBox.Show("For Bevel gears, use the 'Create a XYZ Surface File' option.", "DalleRia", MessageBoxButtons.OK)
                    Exit Sub
                Case 5 'Worm 
                    MessageBox.Show("For Worm gears, use the 'Create a XYZ Surface File' option.", "DalleRia", MessageBoxButtons.OK)
                    Exit Sub
                ' Only the assembly position is set here; objCom keeps the value passed in, so the
                ' type tests below act on that object.
                Case 3 'Timing Belts and Gearings 
                    objAPGear04 = DefaultGTX.objAPGearBelt01
                Case Else
                    MessageBox.Show("This feature is only available for spur and involute splines.", "DalleRia", MessageBoxButtons.OK)
                    Exit Sub
            End Select
        End If

        ' Any object of a type not listed here skips every output, so the method ends without
        ' writing anything.
        If (TypeOf (objCom) Is Spur) Or (TypeOf (objCom) Is SplineExternal) Or (TypeOf (objCom) Is SplineInternal) Or (TypeOf (objCom) Is Elliptical) Or (TypeOf (objCom) Is CycloidalSet) Or (TypeOf (objCom) Is GearBelt) Then
            ' These warnings let the user stop before exporting coarse geometry. Cycloidal sets
            ' are checked on the default set's points per lobe, and every other type except belts
            ' on the involute precision option; answering No leaves without writing.
            If ((TypeOf (objCom) Is CycloidalSet)) Then
                If (DefaultGTX.objCycloidalSet.intPointsPerLobes < 100) Then
                    Dim intAnswer As DialogResult = MessageBox.Show("The number of points per lobe is less than 100.  Would you like to continue?", "DalleRia", MessageBoxButtons.YesNo)
                    If intAnswer = DialogResult.No Then Exit Sub
                End If
            ElseIf Not (TypeOf (objCom) Is GearBelt) Then
                If (Default1.objOptions.Involute_Precision = Options.InvolutePrecision.Low) Then
                    Dim intAnswer As DialogResult = MessageBox.Show("The involute precision is set to " + Default1.objOptions.Involute_Precision.ToString + ". " +
                                                                    "High or Very High is recommended if the geometry will be used to create a manufactuered the part.  Would you like to continue?",
                                                                    "DalleRia", MessageBoxButtons.YesNo)
                    If intAnswer = DialogResult.No Then Exit Sub
                End If
            End If

            ' Each branch points listmyDB at the object's own flat array, laid out X0,Y0,X1,Y1 and
            ' so on. Array assignment copies only the reference, so the preceding ReDim of
            ' listmyDB is replaced. ListXY gets an upper row bound of half the array length, so a
            ' 200-value array gives rows 0 to 100.
            If TypeOf (objCom) Is Spur Then
                Spur = objCom
                ReDim listmyDB(Spur.myDB.Length - 1)
                listmyDB = Spur.myDB
                ReDim ListXY(Spur.myDB.Length / 2, 2)
            ElseIf TypeOf (objCom) Is CycloidalSet Then
                If MyDBFixed = False Then
                    ReDim listmyDB(objCom.myDB.Length - 1)
                    listmyDB = objCom.myDB
                    ReDim ListXY(objCom.myDB.Length / 2, 2)
                Else
                    ReDim listmyDB(objCom.myDB2.Length - 1)
                    listmyDB = objCom.myDB2
                    ReDim ListXY(objCom.myDB2.Length / 2, 2)
                End If
            ElseIf TypeOf (objCom) Is GearBelt Then
                ' Recalculate is set to True before mydb is read. Here ListXY's upper bound is
                ' half the length minus one, so a 200-value array gives exactly rows 0 to 99.
                Dim tmpGB As GearBelt = objCom
                tmpGB.Recalculate = True
                listmyDB = tmpGB.mydb
                ReDim ListXY(listmyDB.Length / 2 - 1, 2)
            Else
                ReDim listmyDB(objCom.myDB.Length - 1)
                listmyDB = objCom.myDB
                ReDim ListXY(objCom.myDB.Length / 2, 2)
            End If


            ' Splits the interleaved array into rows: row j takes elements 2j and 2j+1 as X and Y,
            ' with Z fixed at 0, and the values narrow from Double to Single. For 200 values, j
            ' runs from 0 to 99.
            For j = 0 To ((listmyDB.Length / 2) - 1)
                ListXY(j, 0) = listmyDB(j * 2)
                ListXY(j, 1) = listmyDB(j * 2 + 1)
                ListXY(j, 2) = 0
            Next j
            If myFT = FileType.Excel Then
                ' The target range spans columns A to C with one row per point; for example, 200
                ' values give "a1:C100".
                Dim strXnotatation As String = "a1:C" + (listmyDB.Length / 2).ToString
                Dim bk As Object
                'Open an Excel File
                i = MsgBox("Would you like to create a new Excel Workbook?" + vbCr +
                                   "Or select No to add a sheet to the existing workbook.", vbOKCancel + vbQuestion + vbAbortRetryIgnore)

                ' MsgBox returns a MsgBoxResult. Yes starts a new Excel instance with a fresh
                ' workbook, No reuses a running instance, and any other result leaves.
                If i = vbYes Then
                    'Start Microsoft Excel.
                    Try
                        'Create a new workbook.
                        bk = CreateObject("Excel.Application")
                        bk.Visible = True
                        bk.Workbooks.Add()
                    Catch ex As Exception
                        MessageBox.Show("Excel is not available on this computer.", "DalleRia", MessageBoxButtons.OK)
                        Exit Sub
                    End Try
                ElseIf i = vbNo Then
                    'Add a sheet to the existing spreadsheet.
                    Try
                        'Connect to an existing instance of Excel.
                        bk = GetObject(, "Excel.Application")
                        bk.Visible = True
                    Catch ex As Exception
                        ' GetObject raises when no Excel instance is running, so this falls back
                        ' to starting a new one.
                        Try
                            bk = CreateObject("Excel.Application")
                            bk.Visible = True
                        Catch ex2 As Exception
                            MessageBox.Show("Excel could not be started.", "DalleRia", MessageBoxButtons.OK)
                            Exit Sub
                        End Try
                    End Try
                    ' Adding a sheet fails when the instance has no open workbook, so a workbook
                    ' is added before the sheet is added again.
                    Try
                        bk.Sheets.Add()
                    Catch ex As Exception
                        'if no sheets are available, add a new one.
                        bk.Workbooks.Add()
                        bk.Sheets.Add()
                    End Try
                Else
                    Exit Sub
                End If

                ' Assigning the 2-D array to the range's Value writes all cells in one late-bound
                ' call: X in column A, Y in column B and zero in column C.
                bk.Range(strXnotatation).Value = ListXY

            ElseIf myFT = FileType.TXT Then
                Dim strPartNumber As String = ""

                ' The literal path "File Not Saved" sends the file to the user's Documents folder;
                ' otherwise the file goes into the part's folder under the part's name with a .txt
                ' extension.
                If (objCom.strpath = "File Not Saved") Then
                    strPartNumber = My.Computer.FileSystem.SpecialDirectories.MyDocuments + "\" + objCom.strName + ".txt"
                Else
                    strPartNumber = objCom.strpath & "\" & objCom.strName & ".txt"
                End If

                ' False opens the writer in overwrite mode, so an existing file of the same name
                ' is replaced.
                Dim sw As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(strPartNumber, False)

                'Perform the task
                For j = 0 To ((listmyDB.Length / 2) - 1)

                    ' PadRight(12) pads X on the right, so Y starts in a fixed column whenever X's
                    ' text is shorter than 12 characters; ToString uses the current culture here.
                    sw.WriteLine(ListXY(j, 0).ToString.PadRight(12) + ListXY(j, 1).ToString())

                Next j
                sw.Close()

                ' Notepad is launched on the finished file. A launch failure is swallowed, since
                ' the file has already been written and closed.
                msg = "notepad.exe """ + strPartNumber + """"
                Try
                    Shell(msg, 1) ' Run notepad.
                Catch ex As Exception

                End Try
            ElseIf myFT = FileType.DXF Then

                ' intLayer is Short, so passing 32767 rack entities raises an
                ' OverflowException.
                Dim intDXFPointCounter As Integer = 0
                Dim strPartNumber As String = objCom.strname
                SaveFileDialog1.FileName = strPartNumber

                ' The dialog proposes strDXFName, and CheckFileExists set to False lets the user
                ' type a name that does not exist yet.
                SaveFileDialog1.CheckFileExists = False
                SaveFileDialog1.Filter = "DalleRia DXF Files *.DXF|*.DXF"
                SaveFileDialog1.FilterIndex = 2
                SaveFileDialog1.FileName = strDXFName
                ' Cancelling the dialog skips all DXF writing and ends the method.
                If SaveFileDialog1.ShowDialog() = DialogResult.OK Then

                    Dim strName As String = SaveFileDialog1.FileName
                    'Open the file using a StreamWriter.
                    Dim strmWriter As TextWriter = Nothing

                    ' CreateText overwrites any existing file. If the file cannot be created, the
                    ' user is told and the method returns before anything is written.
                    Try
                        strmWriter = File.CreateText(strName)
                    Catch except As Exception
                        MessageBox.Show("The DXF file is not available for writing.", "DalleRia", MessageBoxButtons.OK)
                        Exit Sub
                    End Try

                    ' The Finally block closes the writer even when a drawing routine throws, so
                    ' the file handle is released.
                    Try
                        ' DXF is a sequence of group-code and value line pairs: code 0 starts an
                        ' item and code 2 names a section. The four lines below open the ENTITIES
                        ' section that every drawn shape goes into.
                        strmWriter.NewLine = vbCrLf


                        'Write the Text Stream and close it.

                        'DXF Headers             
                        strmWriter.WriteLine(" 0")
                        strmWriter.WriteLine("SECTION")
                        strmWriter.WriteLine(" 2")
                        strmWriter.WriteLine("ENTITIES")

                        'DXF Data
                        Dim bln As Boolean = False 'isInternal for spurs
                        ' bln marks profiles whose Y values are negated, which mirrors them about
                        ' the X axis (internal spurs and internal splines). blnRack diverts racks
                        ' to the sketch-based drawing below.
                        Dim blnRack As Boolean = False 'isRack for spurs

                        If (TypeOf (objCom) Is Spur) Then
                            If (DirectCast(objCom, Spur).External_Internal_Rack = Spur.ExternalInternalRack.Rack) Then
                                blnRack = True
                            End If
                        End If

                        If blnRack = True Then
                            ' Racks are taken from the part's CAD model rather than from the point
                            ' list: the base sketch lines are written once, then the tooth sketch
                            ' is repeated along Y.
                            Dim PartCAD As PartFeaturesALL = DirectCast(objCom, Spur).PartCAD(Nothing, True)

                            Dim RackToothCI As Collection
                            Dim ShapeRackTooth As Object
                            Dim LineRackToothCI As LineCI
                            Dim ArcByCSERackToothCI As ArcByCSECI

                            Dim RackBaseCI As Collection
                            Dim ShapeRackBase As Object
                            Dim LineRackBaseCI As LineCI

                            Dim ye As Double
                            Dim Addr As Double

                            ' Starts at 1 and rises by one for each written rack entity, base and
                            ' tooth alike, giving each DXF entity its own number.
                            Dim intLayer As Short = 1
                            Dim LineCt As Short

                            Dim xsFirst As Double
                            Dim ysFirst As Double

                            RackBaseCI = PartCAD.SketchExtrudeBase.SketchCI.Entities

                            ' Only LineCI entities of the base sketch are written, with
                            ' coordinates rounded to 6 decimals; other entity types in the sketch
                            ' are skipped.
                            For Each ShapeRackBase In RackBaseCI
                                If TypeOf ShapeRackBase Is LineCI Then
                                    LineRackBaseCI = ShapeRackBase
                                    CadRoutines.DrawDxfLine(Math.Round(LineRackBaseCI.Xs, 6), Math.Round(LineRackBaseCI.Ys, 6), Math.Round(LineRackBaseCI.Xe, 6), Math.Round(LineRackBaseCI.Ye, 6),
                                                     LineRackBaseCI.Layer, intLayer, strmWriter)
                                    intLayer = intLayer + 1

                                    If ye = 0 And ysFirst = 0 Then
                                        ysFirst = LineRackBaseCI.Ys
                                        xsFirst = LineRackBaseCI.Xs
                                    End If

                                    ' ye carries the end Y of the latest base line, so the first
                                    ' tooth's connecting line starts from the base outline.
                                    ye = LineRackBaseCI.Ye
                                End If
                            Next

                            'Loop through LinesRackToothCI
                            RackToothCI = PartCAD.SketchExtrudeTooth.SketchCI.Entities

                            If Not RackBaseCI Is Nothing Then
                                ' Ad is the negated repeat increment, so each tooth copy is
                                ' shifted down in Y. With an increment of 5, the copies sit at
                                ' Yadd 0, -5, -10 and so on.
                                Dim Ad As Double = -PartCAD.Pattern.RepeatIncrement
                                Dim Yadd As Double = 0

                                ' TeethToPattern copies of the tooth sketch are written. LineCt
                                ' resets for each copy, so a connector is inserted before each
                                ' copy's third line.
                                For ToothNumber As Short = 0 To PartCAD.Pattern.TeethToPattern - 1
                                    LineCt = 1
                                    For Each ShapeRackTooth In RackToothCI
                                        If TypeOf ShapeRackTooth Is LineCI Then
                                            LineRackToothCI = ShapeRackTooth
                                            ' Before a tooth's third line, a vertical line at that
                                            ' line's end X joins the Y held in ye to the third
                                            ' line's shifted end Y. ye then becomes the negated
                                            ' end Y plus Yadd, ready for the next tooth.
                                            If LineCt = 3 Then
                                                'Write the translate point line and length=0.  Translates the tooth.
                                                CadRoutines.DrawDxfLine(Math.Round(LineRackToothCI.Xe, 6), Math.Round(ye, 6), Math.Round(LineRackToothCI.Xe, 6),
                                                           Math.Round(LineRackToothCI.Ye + Yadd, 6), LineRackToothCI.Layer, intLayer, strmWriter)
                                                intLayer = intLayer + 1
                                                ye = -LineRackToothCI.Ye + Yadd
                                            End If
                                            LineCt = LineCt + 1

                                            ' Every tooth line is written with Yadd added to both
                                            ' of its Y values, and with its own entity number.
                                            CadRoutines.DrawDxfLine(Math.Round(LineRackToothCI.Xs, 6), Math.Round(LineRackToothCI.Ys + Yadd, 6), Math.Round(LineRackToothCI.Xe, 6),
                                                       Math.Round(LineRackToothCI.Ye + Yadd, 6), LineRackToothCI.Layer, intLayer, strmWriter)
                                            intLayer = intLayer + 1
                                        ElseIf TypeOf ShapeRackTooth Is ArcByCSECI Then
                                            ArcByCSERackToothCI = ShapeRackTooth
                                            Xc = ArcByCSERackToothCI.Xc 'ArcByCSE center point xc
                                            Yc = ArcByCSERackToothCI.Yc
                                            'Addr = Addendum Radius or Non-moving Radius
                                            Addr = Math.Sqrt(((Xc - ArcByCSERackToothCI.Xe) ^ 2) + ((Yc - ArcByCSERackToothCI.Ye) ^ 2))
                                            ' Arcs keep their center, start and end X values, with
                                            ' each Y shifted by Yadd, so they move with the tooth
                                            ' copy.
                                            CadRoutines.DrawDxfArcByCSE(ArcByCSERackToothCI.Xc,
                                                              ArcByCSERackToothCI.Yc + Yadd, ArcByCSERackToothCI.Xs, ArcByCSERackToothCI.Ys + Yadd,
                                                              ArcByCSERackToothCI.Xe, ArcByCSERackToothCI.Ye + Yadd,
                                                               ArcByCSERackToothCI.Layer, intLayer, strmWriter)
                                            intLayer = intLayer + 1

                                        End If
                                    Next
                                    Yadd += Ad

                                Next
                            End If
                        Else
                            ' For spurs, Xc is set from half the minor diameter (internal) or half
                            ' the major diameter, and a bore circle is written when the bore is
                            ' positive. External splines add nothing here.
                            If (TypeOf (objCom) Is Spur) Then
                                Spur = objCom
                                'Zero degree move from center to odd tooth start and tooth 
                                'spur.myDB are points based on a centered involute,
                                'arcs must be calculated from the odd tooth start and start tooth.
                                If (Spur.External_Internal_Rack = Spur.ExternalInternalRack.Internal) Then
                                    bln = True 'objCom.myDB is  based on an internal gear overall tooth, the external rack tooth must be rotated back to 
                                    'form a blank for tooth removal later
                                    Xc = Spur.dblMinorDiameter / 2
                                Else
                                    'periphery
                                    Xc = Spur.dblMajorDiameter / 2
                                End If

                                'Create a Bore first - don't set bln to true
                                If (Spur.dblBore(Spur) > 0) Then CadRoutines.DrawDxfCircle(0, 0, Spur.dblBore(Spur) / 2, "Bore", 0, strmWriter)

                            ElseIf (TypeOf (objCom) Is SplineExternal) Then
                                'DO Nothing here - Major Dia at R=0.
                            ElseIf (TypeOf (objCom) Is SplineInternal) Then
                                ' An internal spline is mirrored like an internal spur, and its
                                ' blank circle of half the blank diameter is written before the
                                ' teeth.
                                bln = True
                                Xc = DirectCast(objCom, SplineInternal).dblBlankDiameter / 2

                                'cut the tooth or create a Minor Blank first - don't set bln to true
                                CadRoutines.DrawDxfCircle(0, 0, Xc, "Blank", 0, strmWriter)

                            End If

                            ' This branch differs from the one below in two ways: it negates each
                            ' Y, mirroring the points about the X axis, and it increments the
                            ' entity counter before every entity.
                            If bln = True Then
                                'create a tooth space for an external gear
                                'X is the offset radius

                                Dim AnglePTTooth As Double 'Angle Per Tooth
                                AnglePTTooth = -(360 / objCom.intNumberOfTeeth)

                                ' The step is negative, so teeth are placed clockwise, and the
                                ' -359.999 bound stops one step short of a full turn. With 20
                                ' teeth the step is -18 and iTooth takes the twenty values 0, -18,
                                ' ..., -342, with no duplicate at -360.
                                For iTooth As Double = 0 To (-359.999) Step AnglePTTooth
                                    'Rotate second point for the involute curve.
                                    For j = 0 To ((((ListXY.Length / 3) - 3) / 2) * 2) Step 2 'odd -> even tooth points, or points 0, 2, 4 ...
                                        ' Each pass reads rows j, j+1 and j+2. With step 2, a
                                        ' pass's end point is the next pass's start, so the
                                        ' profile is chained without gaps. For a 200-value myDB,
                                        ' ListXY has 101 rows, the bound is ((101 - 3) / 2) * 2 =
                                        ' 98, and j runs 0, 2, ..., 98, reading up to row 100.
                                        R = j
                                        F = ListXY.Length / 3 - 2
                                        X1 = ListXY(j, 0) 'odd point
                                        Y1 = -ListXY(j, 1)

                                        X = ListXY(j + 1, 0) 'even point
                                        Y = -ListXY(j + 1, 1)

                                        X2 = ListXY(j + 2, 0) 'next odd point of the next tooth
                                        Y2 = -ListXY(j + 2, 1)

                                        ' The three points are rotated about the origin by the
                                        ' tooth angle, placing the first tooth's shape at the
                                        ' current tooth position.
                                        DrawRoutines.RotatePointDBL(X1, Y1, 0, 0, iTooth)
                                        DrawRoutines.RotatePointDBL(X, Y, 0, 0, iTooth)
                                        DrawRoutines.RotatePointDBL(X2, Y2, 0, 0, iTooth)

                                        'used for the next tooth start point.
                                        If iTooth <> 0 And j = 0 Then
                                            ' From the second tooth on, the first pass draws an
                                            ' arc centered at the origin. It runs from the
                                            ' previous tooth's last point to this tooth's first
                                            ' point. On tooth 0 that previous point is not yet
                                            ' set, hence the iTooth <> 0 guard.
                                            intDXFPointCounter = intDXFPointCounter + 1
                                            CadRoutines.DrawDxfArcByCSE(0, 0, ANGADDXTS, ANGADDYTS, X1, Y1, "Tooth", intDXFPointCounter, strmWriter)
                                            'Addendum arc
                                        End If

                                        'Addendum or tooth profile, use points i (odd) and i+1 (even)
                                        intDXFPointCounter = intDXFPointCounter + 1
                                        ' With blnARCS, one arc is drawn through the three points;
                                        ' otherwise two lines are drawn with consecutive entity
                                        ' numbers.
                                        If blnARCS Then
                                            CadRoutines.DrawDxfArcBy3Points(X1, Y1, X, Y, X2, Y2, "Tooth", intDXFPointCounter, strmWriter)
                                        Else
                                            CadRoutines.DrawDxfLine(X1, Y1, X, Y, "Tooth", intDXFPointCounter, strmWriter)
                                            intDXFPointCounter = intDXFPointCounter + 1
                                            CadRoutines.DrawDxfLine(X, Y, X2, Y2, "Tooth", intDXFPointCounter, strmWriter)
                                        End If

                                        'Store the last point for addendum arc
                                        ANGADDXTP = X2 'odd point of next tooth
                                        ANGADDYTP = Y2

                                        'Store the first point for addendum arc
                                        If ((iTooth = 0 And j = 0)) Then
                                            ANGADDXFP = X1
                                            ANGADDYFP = Y1
                                        End If
                                    Next
                                    ' After each tooth, its last end point becomes the start of
                                    ' the next inter-tooth arc.
                                    ANGADDXTS = ANGADDXTP 'odd point of next tooth
                                    ANGADDYTS = ANGADDYTP
                                Next iTooth
                                ' A final origin-centered arc closes the outline. It runs from the
                                ' last tooth's end back to tooth 0's first point, which was saved
                                ' when iTooth and j were both 0.
                                intDXFPointCounter = intDXFPointCounter + 1
                                CadRoutines.DrawDxfArcByCSE(0, 0, ANGADDXTS, ANGADDYTS, ANGADDXFP, ANGADDYFP, "Tooth", intDXFPointCounter, strmWriter)
                            Else
                                ' The same tooth loop without mirroring, used for external spurs
                                ' and external splines. Here the counter rises once per pass and
                                ' once more for the second line only.
                                Dim AnglePTTooth As Double 'Angle Per Tooth
                                AnglePTTooth = -(360 / objCom.intNumberOfTeeth)

                                For iTooth As Double = 0 To (-359.999) Step AnglePTTooth
                                    ' For 200 values the bound is 200 / 2 - 3 = 97, so j runs 0,
                                    ' 2, ..., 96 and reads rows up to 98.
                                    For j = 0 To ((listmyDB.Length / 2) - 3) Step 2 'Rotate second and add first point for lines.
                                        intDXFPointCounter = intDXFPointCounter + 1
                                        R = j
                                        F = listmyDB.Length / 2 - 4

                                        X1 = ListXY(j, 0)
                                        Y1 = ListXY(j, 1)
                                        X = ListXY(j + 1, 0)
                                        Y = ListXY(j + 1, 1)
                                        X2 = ListXY(j + 2, 0)
                                        Y2 = ListXY(j + 2, 1)

                                        DrawRoutines.RotatePointDBL(X1, Y1, 0, 0, iTooth)
                                        DrawRoutines.RotatePointDBL(X, Y, 0, 0, iTooth)
                                        DrawRoutines.RotatePointDBL(X2, Y2, 0, 0, iTooth)

                                        'used for the next tooth start point.
                                        If iTooth <> 0 And j = 0 Then
                                            CadRoutines.DrawDxfArcByCSE(0, 0, ANGADDXTS, ANGADDYTS, X1, Y1, "Tooth", intDXFPointCounter, strmWriter)
                                        End If

                                        'Addendum or tooth profile
                                        If blnARCS Then
                                            CadRoutines.DrawDxfArcBy3Points(X1, Y1, X, Y, X2, Y2, "Tooth", intDXFPointCounter, strmWriter)
                                        Else
                                            CadRoutines.DrawDxfLine(X1, Y1, X, Y, "Tooth", intDXFPointCounter, strmWriter)
                                            intDXFPointCounter = intDXFPointCounter + 1
                                            CadRoutines.DrawDxfLine(X, Y, X2, Y2, "Tooth", intDXFPointCounter, strmWriter)
                                        End If

                                        'Store the last point for addendum arc
                                        ANGADDXTP = X2
                                        ANGADDYTP = Y2

                                        'Store the first point for addendum arc
                                        If ((iTooth = 0 And j = 0)) Then
                                            ANGADDXFP = X1
                                            ANGADDYFP = Y1
                                        End If
                                    Next
                                    ANGADDXTS = ANGADDXTP
                                    ANGADDYTS = ANGADDYTP
                                Next iTooth
                                intDXFPointCounter = intDXFPointCounter + 1
                                CadRoutines.DrawDxfArcByCSE(0, 0, ANGADDXTS, ANGADDYTS, ANGADDXFP, ANGADDYFP, "Tooth", intDXFPointCounter, strmWriter)
                            End If
                        End If
                        'DXF Footers
                        strmWriter.WriteLine(" 0")
                        ' Closes the ENTITIES section and marks the end of the file, matching the
                        ' section header written before the entities.
                        strmWriter.WriteLine("ENDSEC")
                        strmWriter.WriteLine(" 0")
                        strmWriter.WriteLine("EOF")
                        strmWriter.WriteLine("")

                        'Close the Text Stream.
                        strmWriter.Flush()
                    Finally
                        strmWriter.Close()
                    End Try
                    ' If the user agrees, Process.Start on the file path opens it with the program
                    ' associated with .dxf files; a failure to start that program is ignored.
                    msg = strName & " was created.  Would you like to open the file in the default DXF program?"
                    If MessageBox.Show(msg, "DalleRia", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                        Try
                            Process.Start(strName)
                        Catch ex As Exception

                        End Try
                    End If

                End If

            ElseIf myFT = FileType.CSV Then
                Dim strPartNumber As String = ""
                Dim strBackSlash As String = ""
                Dim strName As String = objCom.strName

                ' Uses the same path rule as the text export, but with a .csv extension.
                If (objCom.strpath = "File Not Saved") Then
                    strPartNumber = My.Computer.FileSystem.SpecialDirectories.MyDocuments + "\" + strName + ".csv"
                Else
                    strPartNumber = objCom.strpath & "\" & strName & ".csv"
                End If

                ' File number 1 is used with the legacy FileOpen and PrintLine API, and Output
                ' mode replaces any existing file.
                FileOpen(1, strPartNumber, OpenMode.Output)
                ' Five header lines starting with an apostrophe record the name, path, current
                ' date and current time ahead of the points.
                PrintLine(1, "' Name: " + strName)
                PrintLine(1, "' Path: " & objCom.strpath)
                PrintLine(1, "' Date: " + DateTime.Now.ToLongDateString())
                PrintLine(1, "' Time: " + DateTime.Now.ToLongTimeString())
                PrintLine(1, "'")
                'Perform the task
                For j = 0 To (((listmyDB.Length / 2) - 1))
                    ' Each point is written as X,Y,0.0 in the invariant culture, so the decimal
                    ' separator is a period regardless of locale and does not clash with the comma
                    ' delimiter.
                    PrintLine(1,
                              strBackSlash + ListXY(j, 0).ToString(CultureInfo.InvariantCulture) +
                              strBackSlash + "," +
                              strBackSlash + ListXY(j, 1).ToString(CultureInfo.InvariantCulture) +
                              strBackSlash + "," +
                              strBackSlash + "0.0" +
                              strBackSlash)
                Next j

                ' FileClose releases file number 1, so a later export can open it again.
                FileClose(1)

                msg = "notepad.exe """ + strPartNumber + """"
                ' Shell returns the process ID, held in Foo; a failure to launch Notepad is
                ' ignored.
                Try
                    Dim Foo As Double
                    Foo = Shell(msg, 1) ' Run notepad.
                Catch ex As Exception

                End Try
            End If


        End If
    End Sub
#End Region ' for XY
End Class
