' Stand-in for Microsoft Excel (ProgId "Excel.Application"): only the members this program calls late-bound.
' It keeps cell values per sheet; Workbook.SaveAs writes them out as plain text (one "sheet NAME" line, then one
' tab-separated line per row) so a run can be checked. Formatting is accepted and kept but not written. Not the real product.
Imports System.Collections.Generic
Imports System.Text

Namespace Excel

    <System.Runtime.InteropServices.ProgId("Excel.Application")>
    Public Class Application
        Private Shared s_objRunning As Application

        Public Sub New()
            s_objRunning = Me
        End Sub

        ''' The instance started last: the running Excel, which a run can read back (Nothing before any start).
        Public Shared ReadOnly Property Running As Application
            Get
                Return s_objRunning
            End Get
        End Property

        Public Property Visible As Boolean
        Public ReadOnly Property Workbooks As New Workbooks(Me)
        Friend ActiveWorkbookItem As Workbook

        Public ReadOnly Property Application As Application
            Get
                Return Me
            End Get
        End Property

        ''' The sheets of the active workbook; fails when no workbook is open, as Excel does.
        Public ReadOnly Property Sheets As Sheets
            Get
                If ActiveWorkbookItem Is Nothing Then Throw New InvalidOperationException("No workbook is open.")
                Return ActiveWorkbookItem.Sheets
            End Get
        End Property

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return Sheets
            End Get
        End Property

        Private ReadOnly Property ActiveSheet As Worksheet
            Get
                Return Sheets.Active
            End Get
        End Property

        Public Function Range(ByVal Cell1 As String) As Range
            Return ActiveSheet.Range(Cell1)
        End Function

        Public Function Columns(ByVal Index As String) As Range
            Return ActiveSheet.Columns(Index)
        End Function

        Public ReadOnly Property Selection As Range
            Get
                Return ActiveSheet.SelectedRange
            End Get
        End Property

        Public ReadOnly Property ActiveCell As Range
            Get
                Dim objSel As Range = ActiveSheet.SelectedRange
                Return New Range(objSel.Sheet, objSel.Row1, objSel.Col1, objSel.Row1, objSel.Col1)
            End Get
        End Property

        Public Sub Quit()
            ' Quit here only forgets every workbook, unsaved and without asking; Excel itself
            ' prompts about unsaved workbooks unless alerts are turned off, and then shuts the
            ' application down.
            Workbooks.CloseAll()
        End Sub
    End Class

    Public Class Workbooks
        Private ReadOnly m_objApp As Application
        Private ReadOnly m_colBooks As New List(Of Workbook)

        Friend Sub New(ByVal objApp As Application)
            m_objApp = objApp
        End Sub

        Public Function Add() As Workbook
            Dim objBook As New Workbook(Me, "Book" & (m_colBooks.Count + 1))
            m_colBooks.Add(objBook)
            m_objApp.ActiveWorkbookItem = objBook
            Return objBook
        End Function

        Default Public ReadOnly Property Item(ByVal Index As Object) As Workbook
            Get
                ' Only a 1-based number works here: a workbook name such as "Book1" fails in CInt,
                ' while Excel's Workbooks collection accepts a name as well as an index.
                Return m_colBooks(CInt(Index) - 1)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return m_colBooks.Count
            End Get
        End Property

        Friend Sub Remove(ByVal objBook As Workbook)
            m_colBooks.Remove(objBook)
            If m_objApp.ActiveWorkbookItem Is objBook Then
                m_objApp.ActiveWorkbookItem = If(m_colBooks.Count > 0, m_colBooks(m_colBooks.Count - 1), Nothing)
            End If
        End Sub

        Friend Sub CloseAll()
            m_colBooks.Clear()
            m_objApp.ActiveWorkbookItem = Nothing
        End Sub
    End Class

    Public Class Workbook
        Private ReadOnly m_objOwner As Workbooks
        Public ReadOnly Property Name As String
        Public ReadOnly Property Sheets As New Sheets()

        Friend Sub New(ByVal objOwner As Workbooks, ByVal strName As String)
            m_objOwner = objOwner
            Name = strName
            Sheets.Add()
        End Sub

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return Sheets
            End Get
        End Property

        ''' Writes every sheet as plain text: "sheet NAME", then the rows from row 1 to the last used row, cells tab-separated.
        Public Sub SaveAs(ByVal Filename As String)
            Dim sb As New StringBuilder()
            For Each objSheet As Worksheet In Sheets.All
                sb.Append("sheet ").Append(objSheet.Name).Append(vbCrLf)
                objSheet.WriteCells(sb)
            Next
            System.IO.File.WriteAllText(Filename, sb.ToString())
        End Sub

        Public Sub Close(Optional ByVal SaveChanges As Object = Nothing)
            ' SaveChanges is ignored and nothing is written; in Excel, passing True saves the
            ' workbook before it closes.
            m_objOwner.Remove(Me)
        End Sub
    End Class

    Public Class Sheets
        Private ReadOnly m_colSheets As New List(Of Worksheet)
        Friend Active As Worksheet
        Private m_intMade As Integer

        ''' Adds a sheet before the active one and makes it active, as Excel does.
        Public Function Add() As Worksheet
            m_intMade += 1
            Dim objSheet As New Worksheet("Sheet" & m_intMade)
            Dim intAt As Integer = If(Active Is Nothing, 0, m_colSheets.IndexOf(Active))
            m_colSheets.Insert(intAt, objSheet)
            Active = objSheet
            Return objSheet
        End Function

        Default Public ReadOnly Property Item(ByVal Index As Object) As Worksheet
            Get
                ' An unknown sheet name gives Nothing in this stub, unlike Excel, which raises a
                ' subscript-out-of-range error.
                If TypeOf Index Is String Then Return m_colSheets.Find(Function(s) s.Name = CStr(Index))
                Return m_colSheets(CInt(Index) - 1)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return m_colSheets.Count
            End Get
        End Property

        Friend ReadOnly Property All As List(Of Worksheet)
            Get
                Return m_colSheets
            End Get
        End Property
    End Class

    Public Class Worksheet
        Public Property Name As String
        Friend ReadOnly Cells As New Dictionary(Of Long, Object)
        Friend SelectedRange As Range

        Friend Sub New(ByVal strName As String)
            Name = strName
            SelectedRange = New Range(Me, 1, 1, 1, 1)
        End Sub

        Public Function Range(ByVal Cell1 As String) As Range
            Return Excel.Range.Parse(Me, Cell1)
        End Function

        Public Function Columns(ByVal Index As String) As Range
            Return Excel.Range.Parse(Me, Index)
        End Function

        Friend Function GetCell(ByVal intRow As Integer, ByVal intCol As Integer) As Object
            Dim objValue As Object = Nothing
            Cells.TryGetValue(CLng(intRow) * 100000L + intCol, objValue)
            Return objValue
        End Function

        Friend Sub SetCell(ByVal intRow As Integer, ByVal intCol As Integer, ByVal objValue As Object)
            Cells(CLng(intRow) * 100000L + intCol) = objValue
        End Sub

        Friend Sub WriteCells(ByVal sb As StringBuilder)
            Dim intMaxRow As Integer = 0, intMaxCol As Integer = 0
            For Each lngKey As Long In Cells.Keys
                If Cells(lngKey) Is Nothing OrElse CStr(Cells(lngKey)) = "" Then Continue For
                intMaxRow = Math.Max(intMaxRow, CInt(lngKey \ 100000L))
                intMaxCol = Math.Max(intMaxCol, CInt(lngKey Mod 100000L))
            Next
            For intRow As Integer = 1 To intMaxRow
                Dim colText As New List(Of String)
                For intCol As Integer = 1 To intMaxCol
                    Dim objValue As Object = GetCell(intRow, intCol)
                    colText.Add(If(objValue Is Nothing, "", Convert.ToString(objValue, Globalization.CultureInfo.InvariantCulture)))
                Next
                sb.Append(String.Join(vbTab, colText)).Append(vbCrLf)
            Next
        End Sub
    End Class

    ''' A block of cells on one sheet (a whole column range such as "A:B" spans rows 1 to 1048576).
    Public Class Range
        Friend ReadOnly Sheet As Worksheet
        Friend ReadOnly Row1 As Integer, Col1 As Integer, Row2 As Integer, Col2 As Integer
        Private ReadOnly m_colBorders As New Dictionary(Of Integer, Border)

        Public Property ColumnWidth As Object
        Public Property HorizontalAlignment As Object
        Public Property VerticalAlignment As Object
        Public Property WrapText As Object
        Public Property Orientation As Object
        Public Property ShrinkToFit As Object
        Public Property MergeCells As Object
        Public Property NumberFormat As Object
        Public ReadOnly Property Font As New Font()

        Friend Sub New(ByVal objSheet As Worksheet, ByVal intRow1 As Integer, ByVal intCol1 As Integer, ByVal intRow2 As Integer, ByVal intCol2 As Integer)
            Sheet = objSheet
            Row1 = Math.Min(intRow1, intRow2) : Row2 = Math.Max(intRow1, intRow2)
            Col1 = Math.Min(intCol1, intCol2) : Col2 = Math.Max(intCol1, intCol2)
        End Sub

        ''' Parses "A1", "a2:b51" or "A:B".
        Friend Shared Function Parse(ByVal objSheet As Worksheet, ByVal strAddress As String) As Range
            Dim strParts() As String = strAddress.Replace("$", "").Split(":"c)
            Dim intR1, intC1, intR2, intC2 As Integer
            ParseCell(strParts(0), intR1, intC1, True)
            ParseCell(strParts(strParts.Length - 1), intR2, intC2, False)
            Return New Range(objSheet, intR1, intC1, intR2, intC2)
        End Function

        Private Shared Sub ParseCell(ByVal strCell As String, ByRef intRow As Integer, ByRef intCol As Integer, ByVal blnFirst As Boolean)
            Dim i As Integer = 0
            intCol = 0
            strCell = strCell.Trim().ToUpperInvariant()
            While i < strCell.Length AndAlso Char.IsLetter(strCell(i))
                intCol = intCol * 26 + (AscW(strCell(i)) - AscW("A"c) + 1)
                i += 1
            End While
            If i = strCell.Length Then
                intRow = If(blnFirst, 1, 1048576)
            Else
                intRow = Integer.Parse(strCell.Substring(i))
            End If
            ' Row-only addresses such as "1:3" reach this point with no column letter and throw
            ' here, while Excel reads them as whole rows.
            If intCol = 0 Then Throw New ArgumentException("Bad cell address """ & strCell & """.")
        End Sub

        ''' A single cell gives its value; a block gives a 1-based two-dimensional array, as Excel does.
        Public Property Value As Object
            Get
                If Row1 = Row2 AndAlso Col1 = Col2 Then Return Sheet.GetCell(Row1, Col1)
                Dim objValues(Row2 - Row1, Col2 - Col1) As Object
                For r As Integer = Row1 To Row2
                    For c As Integer = Col1 To Col2
                        objValues(r - Row1, c - Col1) = Sheet.GetCell(r, c)
                    Next
                Next
                Return objValues
            End Get
            Set(ByVal value As Object)
                Dim objArray As Array = TryCast(value, Array)
                ' Only the first 65536 rows of the block are written, so a value set on whole
                ' columns does not reach the lower rows as it would in Excel.
                For r As Integer = Row1 To Math.Min(Row2, Row1 + 65535)
                    For c As Integer = Col1 To Col2
                        If objArray Is Nothing Then
                            Sheet.SetCell(r, c, value)
                        ElseIf objArray.Rank = 2 Then
                            Dim intI As Integer = r - Row1 + objArray.GetLowerBound(0), intJ As Integer = c - Col1 + objArray.GetLowerBound(1)
                            If intI <= objArray.GetUpperBound(0) AndAlso intJ <= objArray.GetUpperBound(1) Then Sheet.SetCell(r, c, objArray.GetValue(intI, intJ))
                        ElseIf r = Row1 Then
                            Dim intJ As Integer = c - Col1 + objArray.GetLowerBound(0)
                            If intJ <= objArray.GetUpperBound(0) Then Sheet.SetCell(r, c, objArray.GetValue(intJ))
                        End If
                    Next
                Next
            End Set
        End Property

        ''' Excel keeps a formula; here the text is the cell's value.
        Public Property FormulaR1C1 As Object
            Get
                Return Sheet.GetCell(Row1, Col1)
            End Get
            Set(ByVal value As Object)
                Sheet.SetCell(Row1, Col1, value)
            End Set
        End Property

        Public Function [Select]() As Object
            Sheet.SelectedRange = Me
            Return True
        End Function

        Public ReadOnly Property Columns As Range
            Get
                Return Me
            End Get
        End Property

        Public Function AutoFit() As Object
            ' AutoFit changes no width here and ColumnWidth keeps whatever was set; Excel sizes
            ' the columns to fit their contents.
            Return True
        End Function

        Public ReadOnly Property Borders(ByVal Index As Object) As Border
            Get
                Dim intIndex As Integer = CInt(Index)
                If Not m_colBorders.ContainsKey(intIndex) Then m_colBorders(intIndex) = New Border()
                Return m_colBorders(intIndex)
            End Get
        End Property
    End Class

    Public Class Border
        Public Property LineStyle As Object
        Public Property Weight As Object
        Public Property ColorIndex As Object
    End Class

    Public Class Font
        Public Property Bold As Object
        Public Property FontStyle As Object
    End Class

End Namespace
