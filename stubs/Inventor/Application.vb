' Stand-in for the Autodesk Inventor API: only the types and members this program calls. Not the real product.
' The application, its documents, the transient geometry and the text written on save.
Imports System.Collections.Generic
Imports System.Globalization
Imports System.IO
Imports System.Text

Namespace Inventor

    Public Enum DocumentTypeEnum
        kUnknownDocumentObject = 12289
        kPartDocumentObject = 12290
        kAssemblyDocumentObject = 12291
        kDrawingDocumentObject = 12292
    End Enum

    Public Enum UnitsTypeEnum
        kCentimeterLengthUnits = 11268
        kMillimeterLengthUnits = 11269
        kInchLengthUnits = 11272
    End Enum

    Public Enum ViewOrientationTypeEnum
        kDefaultViewOrientation = 10753
        kIsoTopRightViewOrientation = 10759
    End Enum

    Public Enum DisplayModeEnum
        kShadedRendering = 8705
        kHiddenEdgeRendering = 8706
        kWireframeRendering = 8707
    End Enum

    <System.Runtime.InteropServices.ProgId("Inventor.Application")>
    Public Class Application
        Public Property Visible As Boolean
        ''' True while the program wants no dialogs; the stand-in never shows any.
        Public Property SilentOperation As Boolean
        Public ReadOnly Property Documents As Documents
        Public ReadOnly Property ActiveView As New View()
        Public ReadOnly Property TransientGeometry As New TransientGeometry()
        Public ReadOnly Property TransientObjects As New TransientObjects()
        Public ReadOnly Property SoftwareVersion As New SoftwareVersion()

        Public Sub New()
            Documents = New Documents(Me)
        End Sub

        Public ReadOnly Property ActiveDocument As Document
            Get
                Return Documents.Active
            End Get
        End Property

        ''' The object being edited: the sketch in edit if any, else the active document.
        Public ReadOnly Property ActiveEditObject As Object
            Get
                If Documents.Active Is Nothing Then Return Nothing
                Return Documents.Active.ActivatedObject
            End Get
        End Property
    End Class

    ''' The stand-in answers as the release whose API it copies, major version 25 (Inventor 2021).
    Public Class SoftwareVersion
        Public ReadOnly Property Major As Integer = 25
    End Class

    Public Class View
        Public ReadOnly Property Camera As New Camera()
        Public Property DisplayMode As DisplayModeEnum = DisplayModeEnum.kShadedRendering

        ''' <summary>
        ''' Fit does nothing here; in Inventor it zooms the view so the whole model fills it.
        ''' </summary>
        Public Sub Fit(Optional ByVal Transition As Boolean = True)
        End Sub

        ''' <summary>
        ''' Update redraws nothing in this stub; in Inventor it refreshes the view's graphics.
        ''' </summary>
        Public Sub Update()
        End Sub
    End Class

    Public Class Camera
        Public Property ViewOrientationType As ViewOrientationTypeEnum = ViewOrientationTypeEnum.kDefaultViewOrientation

        ''' <summary>
        ''' Apply changes nothing here, so the orientation set on the camera is only kept; in
        ''' Inventor it moves the view to the camera's new settings.
        ''' </summary>
        Public Sub Apply()
        End Sub
    End Class

    Public Class Documents
        Implements IEnumerable

        Private ReadOnly m_objApp As Application
        Private ReadOnly m_colDocs As New List(Of Document)
        Friend Active As Document
        Private m_intMade As Integer

        Friend Sub New(ByVal objApp As Application)
            m_objApp = objApp
        End Sub

        ''' A new document of the kind given. A template that is named must exist; its contents are read as an opened file's.
        Public Function Add(ByVal DocumentType As DocumentTypeEnum, Optional ByVal TemplateFileName As String = "", Optional ByVal CreateVisible As Boolean = True) As Document
            Dim objDoc As Document
            m_intMade += 1
            Select Case DocumentType
                Case DocumentTypeEnum.kPartDocumentObject
                    objDoc = New PartDocument(m_objApp, "Part" & m_intMade)
                Case DocumentTypeEnum.kAssemblyDocumentObject
                    objDoc = New AssemblyDocument(m_objApp, "Assembly" & m_intMade)
                Case DocumentTypeEnum.kDrawingDocumentObject
                    objDoc = New DrawingDocument(m_objApp, "Drawing" & m_intMade)
                Case Else
                    Throw New ArgumentException("Unknown document type.")
            End Select
            If TemplateFileName <> "" Then
                If Not File.Exists(TemplateFileName) Then Throw New FileNotFoundException("Template not found: " & TemplateFileName, TemplateFileName)
                objDoc.ReadText(File.ReadAllLines(TemplateFileName))
            End If
            m_colDocs.Add(objDoc)
            Active = objDoc
            Return objDoc
        End Function

        ''' Opens a file this stand-in wrote (or a template in the same text form). A missing file raises an error.
        Public Function Open(ByVal FullDocumentName As String, Optional ByVal OpenVisible As Boolean = True) As Document
            ' Each call reads the file into a new document and OpenVisible is ignored; Inventor
            ' returns the document already open for that file rather than a second copy, and opens
            ' it without a window when OpenVisible is False.
            Dim objDoc As Document = Load(FullDocumentName)
            Active = objDoc
            Return objDoc
        End Function

        ''' The document of the file a component or derived part refers to: the open one saved to that file, else the
        ''' file read in (listed among the documents but not made active).
        Friend Function Reference(ByVal FullDocumentName As String) As Document
            Dim strFull As String = Path.GetFullPath(FullDocumentName)
            For Each objDoc As Document In m_colDocs
                If objDoc.FullFileName <> "" AndAlso String.Equals(Path.GetFullPath(objDoc.FullFileName), strFull, StringComparison.OrdinalIgnoreCase) Then Return objDoc
            Next
            Return Load(FullDocumentName)
        End Function

        Private Function Load(ByVal FullDocumentName As String) As Document
            If Not File.Exists(FullDocumentName) Then Throw New FileNotFoundException("File not found: " & FullDocumentName, FullDocumentName)
            Dim strLines() As String = File.ReadAllLines(FullDocumentName)
            Dim strKind As String = Path.GetExtension(FullDocumentName).ToLowerInvariant()
            If strLines.Length > 0 AndAlso strLines(0).StartsWith("document ") Then strKind = strLines(0).Split(" "c)(1)
            Dim objDoc As Document
            Select Case strKind
                Case "assembly", ".iam" : objDoc = New AssemblyDocument(m_objApp, Path.GetFileNameWithoutExtension(FullDocumentName))
                Case "drawing", ".idw", ".dwg" : objDoc = New DrawingDocument(m_objApp, Path.GetFileNameWithoutExtension(FullDocumentName))
                Case Else : objDoc = New PartDocument(m_objApp, Path.GetFileNameWithoutExtension(FullDocumentName))
            End Select
            objDoc.FullFileName = FullDocumentName
            objDoc.ReadText(strLines)
            m_colDocs.Add(objDoc)
            Return objDoc
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return m_colDocs.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Integer) As Document
            Get
                Return m_colDocs(Index - 1)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_colDocs.GetEnumerator()
        End Function
    End Class

    ''' What every document holds: its name, file, property sets and units; SaveAs writes it as text.
    Public MustInherit Class Document
        Friend ReadOnly App As Application
        Public Property DisplayName As String
        Public Property FullFileName As String = ""
        Public ReadOnly Property PropertySets As New PropertySets()
        Public ReadOnly Property UnitsOfMeasure As New UnitsOfMeasure()

        Friend Sub New(ByVal objApp As Application, ByVal strName As String)
            App = objApp
            DisplayName = strName
        End Sub

        Public MustOverride ReadOnly Property DocumentType As DocumentTypeEnum

        ''' The sketch put in edit by PlanarSketch.Edit, else Nothing.
        Friend EditObject As Object

        ''' The object in edit: the sketch in edit if any, else the document itself.
        Public ReadOnly Property ActivatedObject As Object
            Get
                If EditObject IsNot Nothing Then Return EditObject
                Return Me
            End Get
        End Property

        ''' Writes the document as plain text to FileName (one line per item).
        Public Sub SaveAs(ByVal FileName As String, ByVal SaveCopyAs As Boolean)
            Dim sb As New StringBuilder()
            Dim strKind As String = "part"
            If DocumentType = DocumentTypeEnum.kAssemblyDocumentObject Then strKind = "assembly"
            If DocumentType = DocumentTypeEnum.kDrawingDocumentObject Then strKind = "drawing"
            sb.Append("document ").Append(strKind).Append(" ").Append(FileName).Append(vbCrLf)
            sb.Append("units ").Append(UnitsOfMeasure.LengthUnits.ToString()).Append(" precision=").Append(UnitsOfMeasure.LengthDisplayPrecision).Append(vbCrLf)
            PropertySets.WriteText(sb)
            WriteText(sb)
            File.WriteAllText(FileName, sb.ToString())
            If Not SaveCopyAs Then
                FullFileName = FileName
                DisplayName = Path.GetFileNameWithoutExtension(FileName)
            End If
        End Sub

        ''' Brings the model up to date. The stand-in keeps nothing stale (it solves no constraints), so nothing changes.
        Public Sub Update()
        End Sub

        Public Sub Save()
            If FullFileName = "" Then Throw New InvalidOperationException("The document has never been saved; use SaveAs.")
            SaveAs(FullFileName, False)
        End Sub

        Friend MustOverride Sub WriteText(ByVal sb As StringBuilder)

        ''' Reads back what WriteText wrote, as far as the program needs it.
        Friend Overridable Sub ReadText(ByVal strLines() As String)
            For Each strLine As String In strLines
                If strLine.StartsWith("property ") Then PropertySets.ReadLine(strLine)
            Next
        End Sub
    End Class

    Public Class PartDocument
        Inherits Document
        Public ReadOnly Property ComponentDefinition As PartComponentDefinition

        Friend Sub New(ByVal objApp As Application, ByVal strName As String)
            MyBase.New(objApp, strName)
            ComponentDefinition = New PartComponentDefinition(Me)
        End Sub

        Public Overrides ReadOnly Property DocumentType As DocumentTypeEnum
            Get
                Return DocumentTypeEnum.kPartDocumentObject
            End Get
        End Property

        Friend Overrides Sub WriteText(ByVal sb As StringBuilder)
            ComponentDefinition.WriteText(sb)
        End Sub

        Friend Overrides Sub ReadText(ByVal strLines() As String)
            MyBase.ReadText(strLines)
            ComponentDefinition.ReadText(strLines)
        End Sub
    End Class

    Public Class AssemblyDocument
        Inherits Document
        Public ReadOnly Property ComponentDefinition As AssemblyComponentDefinition

        Friend Sub New(ByVal objApp As Application, ByVal strName As String)
            MyBase.New(objApp, strName)
            ComponentDefinition = New AssemblyComponentDefinition(Me)
        End Sub

        Public Overrides ReadOnly Property DocumentType As DocumentTypeEnum
            Get
                Return DocumentTypeEnum.kAssemblyDocumentObject
            End Get
        End Property

        Friend Overrides Sub WriteText(ByVal sb As StringBuilder)
            ComponentDefinition.WriteText(sb)
        End Sub
    End Class

    Public Class DrawingDocument
        Inherits Document
        Public ReadOnly Property ActiveSheet As New Sheet()

        Friend Sub New(ByVal objApp As Application, ByVal strName As String)
            MyBase.New(objApp, strName)
        End Sub

        Public Overrides ReadOnly Property DocumentType As DocumentTypeEnum
            Get
                Return DocumentTypeEnum.kDrawingDocumentObject
            End Get
        End Property

        Private ReadOnly m_colNotes As New List(Of String)

        ''' Places a note with the text given.
        Public Function InsertNewNote3(ByVal Text As String, ByVal NoLeader As Boolean, ByVal BalloonNote As Boolean, ByVal LeaderType As Integer,
                                       ByVal ArrowStyle As Integer, ByVal Balloon As Integer, ByVal BalloonLen As Integer, ByVal Unused1 As Integer, ByVal Unused2 As Integer) As Object
            m_colNotes.Add(Text)
            Return Nothing
        End Function

        Friend Overrides Sub WriteText(ByVal sb As StringBuilder)
            For Each strNote As String In m_colNotes
                sb.Append("note ").Append(strNote.Replace(vbCrLf, " | ")).Append(vbCrLf)
            Next
            For Each strTable As String In ActiveSheet.CustomTables.Tables
                sb.Append(strTable).Append(vbCrLf)
            Next
        End Sub
    End Class

    Public Class Sheet
        Public ReadOnly Property CustomTables As New CustomTables()
    End Class

    Public Class CustomTables
        Friend ReadOnly Tables As New List(Of String)

        ''' Places the workbook's text (as the Excel stand-in saved it) as a table at the point given.
        Public Function AddExcelTable(ByVal ExcelFile As Object, ByVal PlacementPoint As Point2d, Optional ByVal Title As Object = Nothing, Optional ByVal StartCell As String = "A1", Optional ByVal ColumnHeaders As Integer = 1) As Object
            ' Title and ColumnHeaders are ignored and no cells are chosen by StartCell, which is
            ' only recorded; in Inventor the title heads the placed table and the table is built
            ' from the workbook's cells.
            Dim strFile As String = CStr(ExcelFile)
            If Not File.Exists(strFile) Then Throw New FileNotFoundException("File not found: " & strFile, strFile)
            Dim sb As New StringBuilder()
            sb.Append("table ").Append(strFile).Append(" at ").Append(Fmt.P(PlacementPoint.X, PlacementPoint.Y)).Append(" start=").Append(StartCell)
            For Each strLine As String In File.ReadAllLines(strFile)
                sb.Append(vbCrLf).Append("  ").Append(strLine)
            Next
            Tables.Add(sb.ToString())
            Return Nothing
        End Function
    End Class

    Public Class UnitsOfMeasure
        Public Property LengthUnits As UnitsTypeEnum = UnitsTypeEnum.kCentimeterLengthUnits
        Public Property LengthDisplayPrecision As Integer = 3
    End Class

    Public Class PropertySets
        Private ReadOnly m_colSets As New List(Of PropertySet)

        Friend Sub New()
            ' Only these three sets are made, and each starts empty; Inventor documents carry more
            ' sets, with predefined properties such as Part Number in Design Tracking Properties,
            ' so looking those up by name fails here.
            m_colSets.Add(New PropertySet("Inventor Summary Information", "{F29F85E0-4FF9-1068-AB91-08002B27B3D9}"))
            m_colSets.Add(New PropertySet("Design Tracking Properties", "{32853F0F-3444-11D1-9E93-0060B03C1CA6}"))
            m_colSets.Add(New PropertySet("Inventor User Defined Properties", "{D5CDD505-2E9C-101B-9397-08002B2CF9AE}"))
        End Sub

        ''' By display name, internal name (a GUID) or 1-based index.
        Default Public ReadOnly Property Item(ByVal Index As Object) As PropertySet
            Get
                If TypeOf Index Is String Then
                    For Each objSet As PropertySet In m_colSets
                        If objSet.Name = CStr(Index) OrElse objSet.InternalName = CStr(Index) Then Return objSet
                    Next
                    Throw New ArgumentException("No property set """ & CStr(Index) & """.")
                End If
                Return m_colSets(CInt(Index) - 1)
            End Get
        End Property

        Friend Sub WriteText(ByVal sb As StringBuilder)
            For Each objSet As PropertySet In m_colSets
                For Each objProp As [Property] In objSet.Items
                    sb.Append("property ").Append(objSet.InternalName).Append(" ").Append(objProp.Name).Append("=").Append(Fmt.V(objProp.Value)).Append(vbCrLf)
                Next
            Next
        End Sub

        Friend Sub ReadLine(ByVal strLine As String)
            Dim strRest As String = strLine.Substring("property ".Length)
            Dim intSpace As Integer = strRest.IndexOf(" "c)
            Dim intEq As Integer = strRest.IndexOf("="c, intSpace + 1)
            If intSpace < 0 OrElse intEq < 0 Then Return
            Dim objSet As PropertySet = Item(strRest.Substring(0, intSpace))
            objSet.Add(strRest.Substring(intEq + 1), strRest.Substring(intSpace + 1, intEq - intSpace - 1))
        End Sub
    End Class

    Public Class PropertySet
        Public ReadOnly Property Name As String
        Public ReadOnly Property InternalName As String
        Friend ReadOnly Items As New List(Of [Property])

        Friend Sub New(ByVal strName As String, ByVal strInternal As String)
            Name = strName
            InternalName = strInternal
        End Sub

        ''' Adds a property; a name already there raises an error, as in Inventor.
        Public Function Add(ByVal PropValue As Object, Optional ByVal Name As Object = Nothing, Optional ByVal PropId As Object = Nothing) As [Property]
            Dim strName As String = If(Name Is Nothing OrElse TypeOf Name Is System.Reflection.Missing, "Property" & (Items.Count + 1), CStr(Name))
            If Find(strName) IsNot Nothing Then Throw New ArgumentException("The property """ & strName & """ already exists.")
            Dim objProp As New [Property](strName, PropValue)
            Items.Add(objProp)
            Return objProp
        End Function

        Default Public ReadOnly Property Item(ByVal Index As Object) As [Property]
            Get
                If TypeOf Index Is String Then
                    Dim objProp As [Property] = Find(CStr(Index))
                    If objProp Is Nothing Then Throw New ArgumentException("No property """ & CStr(Index) & """.")
                    Return objProp
                End If
                Return Items(CInt(Index) - 1)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Private Function Find(ByVal strName As String) As [Property]
            Return Items.Find(Function(p) String.Equals(p.Name, strName, StringComparison.OrdinalIgnoreCase))
        End Function
    End Class

    Public Class [Property]
        Public ReadOnly Property Name As String
        Public Property Value As Object

        Friend Sub New(ByVal strName As String, ByVal objValue As Object)
            Name = strName
            Value = objValue
        End Sub
    End Class

    Public Class TransientObjects
        ''' <summary>
        ''' The Vector argument is ignored, so the collection always starts empty; Inventor fills it
        ''' from the objects passed.
        ''' </summary>
        Public Function CreateObjectCollection(Optional ByVal Vector As Object = Nothing) As ObjectCollection
            Return New ObjectCollection()
        End Function
    End Class

    Public Class ObjectCollection
        Implements IEnumerable
        Friend ReadOnly Items As New List(Of Object)

        Public Sub Add(ByVal Entity As Object)
            Items.Add(Entity)
        End Sub

        Public Sub Clear()
            Items.Clear()
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Integer) As Object
            Get
                Return Items(Index - 1)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.GetEnumerator()
        End Function
    End Class

    Public Class TransientGeometry
        Public Function CreatePoint2d(Optional ByVal XCoord As Double = 0, Optional ByVal YCoord As Double = 0) As Point2d
            Return New Point2d(XCoord, YCoord)
        End Function

        Public Function CreatePoint(Optional ByVal XCoord As Double = 0, Optional ByVal YCoord As Double = 0, Optional ByVal ZCoord As Double = 0) As Point
            Return New Point(XCoord, YCoord, ZCoord)
        End Function

        Public Function CreateVector(Optional ByVal XCoord As Double = 0, Optional ByVal YCoord As Double = 0, Optional ByVal ZCoord As Double = 0) As Vector
            Return New Vector(XCoord, YCoord, ZCoord)
        End Function

        Public Function CreateMatrix() As Matrix
            Return New Matrix()
        End Function
    End Class

    Public Class Point2d
        Public Property X As Double
        Public Property Y As Double

        Friend Sub New(ByVal dblX As Double, ByVal dblY As Double)
            X = dblX : Y = dblY
        End Sub
    End Class

    Public Class Point
        Public Property X As Double
        Public Property Y As Double
        Public Property Z As Double

        Friend Sub New(ByVal dblX As Double, ByVal dblY As Double, ByVal dblZ As Double)
            X = dblX : Y = dblY : Z = dblZ
        End Sub
    End Class

    Public Class Vector
        Public Property X As Double
        Public Property Y As Double
        Public Property Z As Double

        Friend Sub New(ByVal dblX As Double, ByVal dblY As Double, ByVal dblZ As Double)
            X = dblX : Y = dblY : Z = dblZ
        End Sub
    End Class

    ''' A 4x4 transform, rows of [rotation | translation].
    Public Class Matrix
        Friend ReadOnly M(3, 3) As Double

        Friend Sub New()
            For i As Integer = 0 To 3
                M(i, i) = 1
            Next
        End Sub

        ''' Rotation by Angle (radians) about the axis through Center.
        Public Sub SetToRotation(ByVal Angle As Double, ByVal Axis As Vector, ByVal Center As Point)
            Dim l As Double = Math.Sqrt(Axis.X * Axis.X + Axis.Y * Axis.Y + Axis.Z * Axis.Z)
            Dim x As Double = Axis.X / l, y As Double = Axis.Y / l, z As Double = Axis.Z / l
            Dim c As Double = Math.Cos(Angle), s As Double = Math.Sin(Angle), t As Double = 1 - c
            Dim R(,) As Double = {{t * x * x + c, t * x * y - s * z, t * x * z + s * y},
                                  {t * x * y + s * z, t * y * y + c, t * y * z - s * x},
                                  {t * x * z - s * y, t * y * z + s * x, t * z * z + c}}
            SetRotation(R, Center)
        End Sub

        ''' The rotation that turns From into To.
        Public Sub SetToRotateTo(ByVal From As Vector, ByVal [To] As Vector, Optional ByVal AxisIfOpposite As Vector = Nothing)
            Dim a As Double() = Geo.Unit(From.X, From.Y, From.Z), b As Double() = Geo.Unit([To].X, [To].Y, [To].Z)
            Dim ax As Double() = Geo.Cross(a, b)
            Dim dblSin As Double = Math.Sqrt(ax(0) * ax(0) + ax(1) * ax(1) + ax(2) * ax(2))
            Dim dblCos As Double = a(0) * b(0) + a(1) * b(1) + a(2) * b(2)
            If dblSin < 0.000000000001 Then
                If dblCos > 0 Then SetToRotation(0, New Vector(0, 0, 1), New Point(0, 0, 0)) : Return
                ax = If(AxisIfOpposite Is Nothing, Geo.Perpendicular(a), New Double() {AxisIfOpposite.X, AxisIfOpposite.Y, AxisIfOpposite.Z})
            End If
            SetToRotation(Math.Atan2(dblSin, dblCos), New Vector(ax(0), ax(1), ax(2)), New Point(0, 0, 0))
        End Sub

        Public Sub SetTranslation(ByVal Translation As Vector, Optional ByVal ResetRotation As Boolean = False)
            If ResetRotation Then
                For i As Integer = 0 To 2
                    For j As Integer = 0 To 2
                        M(i, j) = If(i = j, 1, 0)
                    Next
                Next
            End If
            M(0, 3) = Translation.X : M(1, 3) = Translation.Y : M(2, 3) = Translation.Z
        End Sub

        Private Sub SetRotation(ByVal R(,) As Double, ByVal C As Point)
            For i As Integer = 0 To 2
                For j As Integer = 0 To 2
                    M(i, j) = R(i, j)
                Next
            Next
            Dim p() As Double = {C.X, C.Y, C.Z}
            For i As Integer = 0 To 2
                M(i, 3) = p(i) - (R(i, 0) * p(0) + R(i, 1) * p(1) + R(i, 2) * p(2))
            Next
        End Sub

        ''' Makes this transform the product Other x this (Other applied after).
        Friend Sub PreMultiply(ByVal Other As Matrix)
            Dim R(3, 3) As Double
            For i As Integer = 0 To 3
                For j As Integer = 0 To 3
                    For k As Integer = 0 To 3
                        R(i, j) += Other.M(i, k) * M(k, j)
                    Next
                Next
            Next
            Array.Copy(R, M, 16)
        End Sub

        ''' As Inventor's TransformBy: Other is applied after this transform.
        Public Sub TransformBy(ByVal Other As Matrix)
            PreMultiply(Other)
        End Sub

        ''' Reads the form Text writes.
        Friend Shared Function FromText(ByVal str As String) As Matrix
            Dim objMatrix As New Matrix()
            Dim strRows() As String = str.Trim().TrimStart("["c).TrimEnd("]"c).Split(";"c)
            For i As Integer = 0 To Math.Min(2, strRows.Length - 1)
                Dim strCells() As String = strRows(i).Split(","c)
                For j As Integer = 0 To Math.Min(3, strCells.Length - 1)
                    objMatrix.M(i, j) = Fmt.D(strCells(j))
                Next
            Next
            Return objMatrix
        End Function

        Friend Function Text() As String
            Dim colRows As New List(Of String)
            For i As Integer = 0 To 2
                colRows.Add(Fmt.N(M(i, 0)) & "," & Fmt.N(M(i, 1)) & "," & Fmt.N(M(i, 2)) & "," & Fmt.N(M(i, 3)))
            Next
            Return "[" & String.Join(";", colRows) & "]"
        End Function
    End Class

    ''' Number formatting and small vector sums used by the stand-in.
    Friend Module Fmt
        Friend Function N(ByVal dbl As Double) As String
            Return Math.Round(dbl, 8).ToString("0.########", CultureInfo.InvariantCulture)
        End Function

        Friend Function P(ByVal x As Double, ByVal y As Double) As String
            Return "(" & N(x) & "," & N(y) & ")"
        End Function

        Friend Function P3(ByVal x As Double, ByVal y As Double, ByVal z As Double) As String
            Return "(" & N(x) & "," & N(y) & "," & N(z) & ")"
        End Function

        Friend Function V(ByVal obj As Object) As String
            If obj Is Nothing Then Return ""
            If TypeOf obj Is Double OrElse TypeOf obj Is Single Then Return N(CDbl(obj))
            Return Convert.ToString(obj, CultureInfo.InvariantCulture)
        End Function

        Friend Function D(ByVal str As String) As Double
            Return Double.Parse(str, CultureInfo.InvariantCulture)
        End Function

        ''' Where the definition starts in "NAME DEFINITION": the first of the markers found (" origin" only at the end), or -1.
        Friend Function DefinitionStart(ByVal str As String, ByVal ParamArray strMarkers() As String) As Integer
            Dim intFirst As Integer = -1
            For Each strMarker As String In strMarkers
                Dim i As Integer = If(strMarker = " origin", If(str.EndsWith(strMarker), str.Length - strMarker.Length, -1), str.IndexOf(strMarker))
                If i >= 0 AndAlso (intFirst < 0 OrElse i < intFirst) Then intFirst = i
            Next
            Return intFirst
        End Function

        ''' Reads "(x,y)" or "(x,y,z)" into numbers.
        Friend Function Coords(ByVal str As String) As Double()
            Dim strParts() As String = str.Trim().TrimStart("("c).TrimEnd(")"c).Split(","c)
            Dim dbl(strParts.Length - 1) As Double
            For i As Integer = 0 To strParts.Length - 1
                dbl(i) = D(strParts(i))
            Next
            Return dbl
        End Function
    End Module

    Friend Module Geo
        Friend Function Unit(ByVal x As Double, ByVal y As Double, ByVal z As Double) As Double()
            Dim l As Double = Math.Sqrt(x * x + y * y + z * z)
            If l = 0 Then Return New Double() {0, 0, 0}
            Return New Double() {x / l, y / l, z / l}
        End Function

        Friend Function Cross(ByVal a() As Double, ByVal b() As Double) As Double()
            Return New Double() {a(1) * b(2) - a(2) * b(1), a(2) * b(0) - a(0) * b(2), a(0) * b(1) - a(1) * b(0)}
        End Function

        Friend Function Dot(ByVal a() As Double, ByVal b() As Double) As Double
            Return a(0) * b(0) + a(1) * b(1) + a(2) * b(2)
        End Function

        Friend Function Perpendicular(ByVal a() As Double) As Double()
            If Math.Abs(a(0)) < 0.9 Then Return Unit(0, -a(2), a(1))
            Return Unit(-a(2), 0, a(0))
        End Function

        ''' Rotates v about the unit axis k by angle (Rodrigues).
        Friend Function Rotate(ByVal v() As Double, ByVal k() As Double, ByVal angle As Double) As Double()
            Dim c As Double = Math.Cos(angle), s As Double = Math.Sin(angle)
            Dim kv() As Double = Cross(k, v)
            Dim kd As Double = Dot(k, v) * (1 - c)
            Return New Double() {v(0) * c + kv(0) * s + k(0) * kd, v(1) * c + kv(1) * s + k(1) * kd, v(2) * c + kv(2) * s + k(2) * kd}
        End Function
    End Module

End Namespace
