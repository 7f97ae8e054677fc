' Stand-in for the Excel COM interop (namespace Excel, as an old tlbimp Interop.Excel gives it),
' for Microsoft.Office.Core (imported only) and, as ObbeMex.Marshal.ReleaseComObject, for the
' COM release of those objects (Mono's throws on managed objects). Only the members that
' mdleDataAccess.ExcelAndTextRows.vb calls. The workbook is read whole by ExcelDataReader (NuGet)
' when it is opened; Excel.XlsFile also serves the Jet stand-in's Excel path (stubs/OleDb.vb).
Option Strict Off
Imports System.IO
Imports ExcelDataReader

' There is no COM object to release: the stand-in's objects hold no outside resource (the
' workbook file is closed as soon as it has been read). Nothing fails as the interop's does.
Public NotInheritable Class Marshal
    Public Shared Sub ReleaseComObject(o As Object)
        If o Is Nothing Then Throw New NullReferenceException("ReleaseComObject was given Nothing.")
    End Sub
End Class

' Imported by mdleDataAccess.AccessDatabase.vb, nothing of it used; the empty namespace is enough
' to compile.
Namespace Global.Microsoft.Office.Core
End Namespace

Namespace Global.Excel

    ' Reads every sheet of a workbook: one DataTable per sheet, named after it, holding the raw
    ' cell values (Double, String, Boolean, DateTime or DBNull) in columns C1..Cn. A missing or
    ' damaged file throws.
    Friend NotInheritable Class XlsFile
        Friend Shared Function Read(file As String) As DataSet
            Dim ds As New DataSet
            Using s As FileStream = IO.File.Open(Global.System.Data.OleDb.OleDbConnection.LocalPath(file), FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                Using r As IExcelDataReader = ExcelReaderFactory.CreateReader(s)
                    Do
                        Dim t As DataTable = ds.Tables.Add(r.Name)
                        While r.Read()
                            Do While t.Columns.Count < r.FieldCount
                                t.Columns.Add("C" & (t.Columns.Count + 1), GetType(Object))
                            Loop
                            Dim row As DataRow = t.Rows.Add()
                            For i As Integer = 0 To r.FieldCount - 1
                                If r.GetValue(i) IsNot Nothing Then row(i) = r.GetValue(i)
                            Next
                        End While
                        ' Trailing rows with no value are not part of the sheet's data.
                        Do While t.Rows.Count > 0 AndAlso Array.TrueForAll(t.Rows(t.Rows.Count - 1).ItemArray, Function(v) IsDBNull(v))
                            t.Rows.RemoveAt(t.Rows.Count - 1)
                        Loop
                    Loop While r.NextResult()
                End Using
            End Using
            Return ds
        End Function
    End Class

    Public Enum XlDirection
        xlDown = -4121
        xlToLeft = -4159
        xlToRight = -4161
        xlUp = -4162
    End Enum

    Public Class Application
        Private ReadOnly books As Workbooks
        Friend ActiveWorkbook As Workbook

        Public Sub New()
            books = New Workbooks(Me)
        End Sub

        Public ReadOnly Property Workbooks As Workbooks
            Get
                Return books
            End Get
        End Property

        ' The worksheets of the active workbook (the one opened last).
        Public ReadOnly Property Worksheets As Sheets
            Get
                If ActiveWorkbook Is Nothing Then Throw New InvalidOperationException("No workbook is open.")
                Return ActiveWorkbook.Worksheets
            End Get
        End Property

        Public Sub Quit()
            ActiveWorkbook = Nothing
        End Sub
    End Class

    Public Class Workbooks
        Private ReadOnly app As Application
        Friend Sub New(app As Application)
            Me.app = app
        End Sub

        Public Function Open(Filename As String) As Workbook
            Dim book As New Workbook(app, XlsFile.Read(Filename), Path.GetExtension(Filename).ToLower = ".xls")
            app.ActiveWorkbook = book
            Return book
        End Function
    End Class

    Public Class Workbook
        Private ReadOnly app As Application
        Public ReadOnly Property Worksheets As Sheets

        Friend Sub New(app As Application, data As DataSet, biff As Boolean)
            Me.app = app
            Worksheets = New Sheets
            For Each t As DataTable In data.Tables
                Worksheets.List.Add(New Worksheet(t, If(biff, 65536, 1048576), If(biff, 256, 16384)))
            Next
        End Sub

        Public Sub Close(Optional SaveChanges As Object = Nothing)
            If app.ActiveWorkbook Is Me Then app.ActiveWorkbook = Nothing
        End Sub
    End Class

    Public Class Sheets
        Friend ReadOnly List As New Collections.Generic.List(Of Worksheet)

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        ' By 1-based position or by name.
        Default Public ReadOnly Property Item(index As Object) As Object
            Get
                If TypeOf index Is String Then
                    Dim s As Worksheet = List.Find(Function(w) String.Equals(w.Name, CStr(index), StringComparison.OrdinalIgnoreCase))
                    If s Is Nothing Then Throw New ArgumentException("No worksheet named " & CStr(index) & ".")
                    Return s
                End If
                If CInt(index) < 1 OrElse CInt(index) > List.Count Then Throw New ArgumentException("Invalid index.")
                Return List(CInt(index) - 1)
            End Get
        End Property
    End Class

    Public Class Worksheet
        Private ReadOnly data As DataTable
        Friend ReadOnly MaxRow, MaxCol As Integer

        Friend Sub New(data As DataTable, maxRow As Integer, maxCol As Integer)
            Me.data = data : Me.MaxRow = maxRow : Me.MaxCol = maxCol
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return data.TableName
            End Get
        End Property

        ' Range("A1"), Range("A1:D15") or Range(firstCell, lastCell), on this sheet.
        Public ReadOnly Property Range(cell1 As Object, Optional cell2 As Object = Nothing) As Range
            Get
                Dim a As Range = If(TypeOf cell1 Is Range, cell1, Address(cell1))
                If cell2 Is Nothing Then Return a
                Dim b As Range = If(TypeOf cell2 Is Range, cell2, Address(cell2))
                Return New Range(a.Sheet, Math.Min(a.Row1, b.Row1), Math.Min(a.Col1, b.Col1), Math.Max(a.Row2, b.Row2), Math.Max(a.Col2, b.Col2))
            End Get
        End Property

        Public ReadOnly Property Cells(row As Integer, column As Integer) As Range
            Get
                Return New Range(Me, row, column, row, column)
            End Get
        End Property

        ' "B3" or "A1:D15".
        Private Function Address(text As String) As Range
            Dim parts As String() = text.Replace("$", "").ToUpper.Split(":"c)
            Dim cell = Function(s As String) As Integer()
                           Dim col As Integer = 0, i As Integer = 0
                           Do While i < s.Length AndAlso Char.IsLetter(s(i))
                               col = col * 26 + (AscW(s(i)) - 64) : i += 1
                           Loop
                           If col = 0 OrElse i = s.Length Then Throw New ArgumentException("Not a cell address: " & text)
                           Return New Integer() {CInt(s.Substring(i)), col}
                       End Function
            Dim a As Integer() = cell(parts(0)), b As Integer() = cell(parts(parts.Length - 1))
            Return New Range(Me, a(0), a(1), b(0), b(1))
        End Function

        ' 1-based; Nothing for an empty cell.
        Friend Function Cell(row As Integer, col As Integer) As Object
            If row > data.Rows.Count OrElse col > data.Columns.Count Then Return Nothing
            Dim v As Object = data.Rows(row - 1)(col - 1)
            Return If(IsDBNull(v), Nothing, v)
        End Function
    End Class

    Public Class RangeLines
        Public ReadOnly Property Count As Integer
        Friend Sub New(n As Integer)
            Count = n
        End Sub
    End Class

    Public Class Range
        Friend ReadOnly Sheet As Worksheet, Row1, Col1, Row2, Col2 As Integer

        Friend Sub New(sheet As Worksheet, row1 As Integer, col1 As Integer, row2 As Integer, col2 As Integer)
            If row1 < 1 OrElse col1 < 1 OrElse row2 > sheet.MaxRow OrElse col2 > sheet.MaxCol Then Throw New ArgumentException("The range is outside the sheet.")
            Me.Sheet = sheet : Me.Row1 = row1 : Me.Col1 = col1 : Me.Row2 = row2 : Me.Col2 = col2
        End Sub

        Public ReadOnly Property Rows As RangeLines
            Get
                Return New RangeLines(Row2 - Row1 + 1)
            End Get
        End Property

        Public ReadOnly Property Columns As RangeLines
            Get
                Return New RangeLines(Col2 - Col1 + 1)
            End Get
        End Property

        ' As Ctrl+arrow from the first cell: along a run of filled cells to its last one, or else
        ' to the next filled cell, or to the sheet's edge.
        Public ReadOnly Property [End](direction As XlDirection) As Range
            Get
                Dim dr As Integer = If(direction = XlDirection.xlDown, 1, If(direction = XlDirection.xlUp, -1, 0))
                Dim dc As Integer = If(direction = XlDirection.xlToRight, 1, If(direction = XlDirection.xlToLeft, -1, 0))
                Dim r As Integer = Row1, c As Integer = Col1
                Dim inside = Function(rr As Integer, cc As Integer) rr >= 1 AndAlso cc >= 1 AndAlso rr <= Sheet.MaxRow AndAlso cc <= Sheet.MaxCol
                Dim filled = Function(rr As Integer, cc As Integer) inside(rr, cc) AndAlso Sheet.Cell(rr, cc) IsNot Nothing
                If filled(r, c) AndAlso filled(r + dr, c + dc) Then
                    Do While filled(r + dr, c + dc)
                        r += dr : c += dc
                    Loop
                Else
                    Do While inside(r + dr, c + dc)
                        r += dr : c += dc
                        If filled(r, c) Then Exit Do
                    Loop
                End If
                Return New Range(Sheet, r, c, r, c)
            End Get
        End Property

        ' One cell: its value. More: a 2-D array with lower bounds 1, as Excel gives it.
        Public ReadOnly Property Value As Object
            Get
                If Row1 = Row2 AndAlso Col1 = Col2 Then Return Sheet.Cell(Row1, Col1)
                Dim a As Array = Array.CreateInstance(GetType(Object), New Integer() {Row2 - Row1 + 1, Col2 - Col1 + 1}, New Integer() {1, 1})
                For r As Integer = Row1 To Row2
                    For c As Integer = Col1 To Col2
                        a.SetValue(Sheet.Cell(r, c), r - Row1 + 1, c - Col1 + 1)
                    Next
                Next
                Return a
            End Get
        End Property
    End Class

End Namespace
