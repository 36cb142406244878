' Stand-in for Excel, which this machine lacks. CreateObject("Excel.Application") finds the
' Application class below by its ProgId. It holds only the members the exports call: it keeps
' each worksheet's cells (values, 2-D arrays, formulas as their text) and writes each worksheet
' as a CSV file in the working directory, named after the workbook and the sheet, rewritten as
' its cells change. Column widths and bold text are accepted and not kept.
Imports System.IO
Imports System.Runtime.InteropServices

Namespace Excel

    <ComVisible(True), ProgId("Excel.Application")>
    Public Class Application
        Public Property Visible As Boolean
        ''' <summary>The sheets a new workbook gets; one, as in Excel's own default.</summary>
        Public Property SheetsInNewWorkbook As Integer = 1
        Public ReadOnly Property Workbooks As New Workbooks(Me)
    End Class

    Public Class Workbooks
        Private Shared added As Integer
        Private ReadOnly application As Application

        Friend Sub New(ByVal application As Application)
            Me.application = application
        End Sub

        ''' <summary>A new workbook with SheetsInNewWorkbook sheets, Book1, Book2 and so on in this run.</summary>
        Public Function Add() As Workbook
            added += 1
            Return New Workbook("Book" & added, application.SheetsInNewWorkbook)
        End Function
    End Class

    Public Class Workbook
        Public ReadOnly Property Name As String
        Private ReadOnly sheets As New List(Of Worksheet)

        Friend Sub New(ByVal name As String, ByVal sheetCount As Integer)
            Me.Name = name
            For i = 1 To sheetCount
                sheets.Add(New Worksheet(Me, "Sheet" & i))
            Next
        End Sub

        Public ReadOnly Property Worksheets(ByVal index As Integer) As Worksheet
            Get
                Return sheets(index - 1)
            End Get
        End Property
    End Class

    Public Class Worksheet
        Private ReadOnly book As Workbook
        Private sheetName As String
        ''' <summary>Cell values by row, then column, both from 1.</summary>
        Public ReadOnly Cells As New SortedDictionary(Of Integer, SortedDictionary(Of Integer, Object))

        Friend Sub New(ByVal book As Workbook, ByVal name As String)
            Me.book = book
            sheetName = name
        End Sub

        Public ReadOnly Property FileName As String
            Get
                Return book.Name & " - " & sheetName & ".csv"
            End Get
        End Property

        Public Property Name As String
            Get
                Return sheetName
            End Get
            Set(ByVal value As String)
                If File.Exists(FileName) Then File.Delete(FileName)
                sheetName = value
                If Cells.Count > 0 Then Save()
            End Set
        End Property

        ''' <summary>Gets the range from cell1 to cell2, or sets its cells to a value or a 2-D array.</summary>
        Public Property Range(ByVal cell1 As String, Optional ByVal cell2 As String = Nothing) As Object
            Get
                Return New Range(Me, cell1, If(cell2, cell1))
            End Get
            Set(ByVal value As Object)
                CType(Range(cell1, cell2), Range).Value = value
            End Set
        End Property

        Public Function Cell(ByVal row As Integer, ByVal column As Integer) As Object
            If Cells.ContainsKey(row) AndAlso Cells(row).ContainsKey(column) Then Return Cells(row)(column)
            Return Nothing
        End Function

        Friend Sub SetCell(ByVal row As Integer, ByVal column As Integer, ByVal value As Object)
            If Not Cells.ContainsKey(row) Then Cells(row) = New SortedDictionary(Of Integer, Object)
            Cells(row)(column) = value
        End Sub

        Friend Sub Save()
            Dim lastColumn = Cells.Values.Max(Function(r) r.Keys.Max())
            Using csv As New StreamWriter(FileName)
                For row = 1 To Cells.Keys.Max()
                    csv.WriteLine(String.Join(",", Enumerable.Range(1, lastColumn).Select(Function(c) Quote(Cell(row, c)))))
                Next
            End Using
        End Sub

        Private Shared Function Quote(ByVal value As Object) As String
            Dim text = Convert.ToString(value, Globalization.CultureInfo.InvariantCulture)
            If text.IndexOfAny({","c, """"c, ControlChars.Cr, ControlChars.Lf}) < 0 Then Return text
            Return """" & text.Replace("""", """""") & """"
        End Function
    End Class

    Public Class Font
        Public Property Bold As Boolean
    End Class

    Public Class Range
        Private ReadOnly sheet As Worksheet
        Private ReadOnly top, left, bottom, right As Integer
        Public Property ColumnWidth As Double
        Public ReadOnly Property Font As New Font

        Friend Sub New(ByVal sheet As Worksheet, ByVal cell1 As String, ByVal cell2 As String)
            Me.sheet = sheet
            Parse(cell1, top, left)
            Parse(cell2, bottom, right)
        End Sub

        ''' <summary>"B12" is row 12, column 2.</summary>
        Private Shared Sub Parse(ByVal cell As String, ByRef row As Integer, ByRef column As Integer)
            Dim letters = cell.ToUpperInvariant().TakeWhile(Function(c) Char.IsLetter(c)).ToArray()
            column = letters.Aggregate(0, Function(n, c) n * 26 + Asc(c) - 64)
            row = Integer.Parse(cell.Substring(letters.Length))
        End Sub

        ''' <summary>The top-left cell; setting it fills every cell, from a 2-D array cell by cell.</summary>
        Public Property Value As Object
            Get
                Return sheet.Cell(top, left)
            End Get
            Set(ByVal v As Object)
                Dim table = TryCast(v, Array)
                For row = top To bottom
                    For column = left To right
                        If table Is Nothing OrElse table.Rank <> 2 Then
                            sheet.SetCell(row, column, v)
                        ElseIf row - top <= table.GetUpperBound(0) - table.GetLowerBound(0) And column - left <= table.GetUpperBound(1) - table.GetLowerBound(1) Then
                            sheet.SetCell(row, column, table.GetValue(table.GetLowerBound(0) + row - top, table.GetLowerBound(1) + column - left))
                        End If
                    Next
                Next
                sheet.Save()
            End Set
        End Property

        Public Property Formula As Object
            Get
                Return Value
            End Get
            Set(ByVal v As Object)
                Value = v
            End Set
        End Property
    End Class

End Namespace
