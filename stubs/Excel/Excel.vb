' Stand-in for Excel's automation interface (there is no Excel and no COM here).
' It keeps only the members that frmmain calls and hands the spreadsheet work on to NPOI:
' workbooks are real .xls files (and .xlsx/.xlsm where NPOI reads them).
Imports System.IO
Imports System.Runtime.InteropServices
Imports NPOI.SS
Imports NPOI.SS.UserModel
Imports NPOI.HSSF.UserModel

Namespace Microsoft.Office.Interop.Excel

    Public Enum XlHAlign
        xlHAlignCenter = -4108
    End Enum

    <ProgId("Excel.Application")>
    Public Class Application
        ''' <summary>
        ''' Only stored here; in Excel this property shows or hides the application window.
        ''' </summary>
        Public Property Visible As Boolean
        Public ReadOnly Property Workbooks As New Workbooks

        Public Sub Quit()
            For Each book In Workbooks.OpenBooks.ToArray()
                book.Close()
            Next
        End Sub
    End Class

    Public Class Workbooks
        Friend ReadOnly OpenBooks As New List(Of Workbook)

        Public Function Add() As Workbook
            Dim book As New HSSFWorkbook()
            book.CreateSheet("Sheet1")
            Return Track(New Workbook(Me, book))
        End Function

        Public Function Open(ByVal Filename As String) As Workbook
            Using stream As New FileStream(Filename, FileMode.Open, FileAccess.Read)
                Return Track(New Workbook(Me, WorkbookFactory.Create(stream)))
            End Using
        End Function

        ''' <summary>Index is 1-based, as in Excel.</summary>
        Default Public ReadOnly Property Item(ByVal Index As Integer) As Workbook
            Get
                Return OpenBooks(Index - 1)
            End Get
        End Property

        Private Function Track(ByVal book As Workbook) As Workbook
            OpenBooks.Add(book)
            Return book
        End Function
    End Class

    Public Class Workbook
        Private ReadOnly owner As Workbooks
        Friend ReadOnly Book As IWorkbook
        Private ReadOnly styles As New Dictionary(Of String, ICellStyle)

        Friend Sub New(ByVal owner As Workbooks, ByVal book As IWorkbook)
            Me.owner = owner
            Me.Book = book
        End Sub

        Public ReadOnly Property ActiveSheet As Worksheet
            Get
                Return Sheets.Item(Book.ActiveSheetIndex + 1)
            End Get
        End Property

        Public ReadOnly Property Sheets As New Sheets(Me)

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return Sheets
            End Get
        End Property

        ''' <summary>
        ''' SaveChanges is ignored and nothing is written to disk, whereas Excel's Close(True) saves
        ''' the workbook first; in this stub only Worksheet.SaveAs writes a file.
        ''' </summary>
        Public Sub Close(Optional ByVal SaveChanges As Object = Nothing)
            Book.Close()
            owner.OpenBooks.Remove(Me)
        End Sub

        ''' <summary>One shared cell style for each font size and alignment, as the file format allows only a few thousand.</summary>
        Friend Function StyleFor(ByVal size As Double, ByVal align As HorizontalAlignment) As ICellStyle
            Dim name = Book.GetFontAt(0).FontName
            Dim key = size & "|" & align & "|" & name
            If Not styles.ContainsKey(key) Then
                Dim font = Book.CreateFont()
                font.FontName = name
                font.FontHeightInPoints = size
                Dim style = Book.CreateCellStyle()
                style.SetFont(font)
                style.Alignment = align
                styles(key) = style
            End If
            Return styles(key)
        End Function
    End Class

    Public Class Sheets
        Private ReadOnly parent As Workbook

        Friend Sub New(ByVal parent As Workbook)
            Me.parent = parent
        End Sub

        ''' <summary>Index is a 1-based number or a sheet name.</summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As Worksheet
            Get
                Dim sheet As ISheet
                If TypeOf Index Is String Then
                    sheet = parent.Book.GetSheet(Index)
                    If sheet Is Nothing Then Throw New ArgumentException("No sheet named " & Index)
                Else
                    sheet = parent.Book.GetSheetAt(CInt(Index) - 1)
                End If
                Return New Worksheet(parent, sheet)
            End Get
        End Property
    End Class

    Public Class Worksheet
        Friend ReadOnly Parent As Workbook
        Friend ReadOnly Sheet As ISheet

        Friend Sub New(ByVal parent As Workbook, ByVal sheet As ISheet)
            Me.Parent = parent
            Me.Sheet = sheet
        End Sub

        ''' <summary>Every cell of the sheet.</summary>
        Public ReadOnly Property Cells As Range
            Get
                ' The bounds are the .xls limits (65536 rows, 256 columns) even for a book opened
                ' from .xlsx, whereas Excel's Cells on an .xlsx sheet spans 1048576 rows and 16384
                ' columns.
                Return New Range(Me, 1, 1, SpreadsheetVersion.EXCEL97.MaxRows, SpreadsheetVersion.EXCEL97.MaxColumns)
            End Get
        End Property

        Public ReadOnly Property Cells(ByVal RowIndex As Integer, ByVal ColumnIndex As Integer) As Range
            Get
                Return New Range(Me, RowIndex, ColumnIndex, RowIndex, ColumnIndex)
            End Get
        End Property

        Public ReadOnly Property Columns(ByVal Index As Integer) As Range
            Get
                Return New Range(Me, 1, Index, SpreadsheetVersion.EXCEL97.MaxRows, Index)
            End Get
        End Property

        ''' <summary>From the first used row and column to the last; a blank sheet gives cell A1.</summary>
        Public ReadOnly Property UsedRange As Range
            Get
                Dim first = Integer.MaxValue, last = 0
                For r = Sheet.FirstRowNum To Sheet.LastRowNum
                    Dim row = Sheet.GetRow(r)
                    If row IsNot Nothing AndAlso row.LastCellNum > 0 Then
                        first = Math.Min(first, row.FirstCellNum)
                        last = Math.Max(last, row.LastCellNum)
                    End If
                Next
                If last = 0 Then Return New Range(Me, 1, 1, 1, 1)
                Return New Range(Me, Sheet.FirstRowNum + 1, first + 1, Sheet.LastRowNum + 1, last)
            End Get
        End Property

        ''' <summary>Writes the whole workbook to Filename.</summary>
        Public Sub SaveAs(ByVal Filename As String)
            Using stream As New FileStream(Filename, FileMode.Create)
                Parent.Book.Write(stream)
            End Using
        End Sub
    End Class

    ''' <summary>A block of cells, 1-based and inclusive. Value, Font and alignment act on its first cell.</summary>
    Public Class Range
        Friend ReadOnly sheet As Worksheet
        Private ReadOnly row1, col1, row2, col2 As Integer

        Friend Sub New(ByVal sheet As Worksheet, ByVal row1 As Integer, ByVal col1 As Integer, ByVal row2 As Integer, ByVal col2 As Integer)
            Me.sheet = sheet
            Me.row1 = row1 : Me.col1 = col1 : Me.row2 = row2 : Me.col2 = col2
        End Sub

        Public ReadOnly Property EntireColumn As Range
            Get
                Return New Range(sheet, 1, col1, SpreadsheetVersion.EXCEL97.MaxRows, col2)
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(sheet, row1, col1, row2, col1)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return (row2 - row1 + 1) * (col2 - col1 + 1)
            End Get
        End Property

        Public WriteOnly Property Hidden As Boolean
            Set(ByVal value As Boolean)
                For c = col1 To col2
                    sheet.Sheet.SetColumnHidden(c - 1, value)
                Next
            End Set
        End Property

        ''' <summary>In characters.</summary>
        Public WriteOnly Property ColumnWidth As Double
            Set(ByVal value As Double)
                For c = col1 To col2
                    sheet.Sheet.SetColumnWidth(c - 1, CInt(value * 256))
                Next
            End Set
        End Property

        Public Property Value As Object
            Get
                Dim row = sheet.Sheet.GetRow(row1 - 1)
                Dim cell = If(row Is Nothing, Nothing, row.GetCell(col1 - 1))
                If cell Is Nothing Then Return Nothing
                Select Case cell.CellType
                    Case CellType.Numeric : Return cell.NumericCellValue
                    Case CellType.Boolean : Return cell.BooleanCellValue
                    Case CellType.String : Return cell.StringCellValue
                    ' Formula and error cells read as Nothing here, while Excel's Value gives a
                    ' formula's computed result or the error value.
                    Case Else : Return Nothing
                End Select
            End Get
            Set(ByVal value As Object)
                Dim cell = FirstCell()
                If value Is Nothing Then
                    cell.SetCellType(CellType.Blank)
                ElseIf TypeOf value Is Boolean Then
                    cell.SetCellValue(CBool(value))
                ElseIf IsNumeric(value) AndAlso Not TypeOf value Is String Then
                    cell.SetCellValue(CDbl(value))
                Else
                    cell.SetCellValue(value.ToString())
                End If
            End Set
        End Property

        Public ReadOnly Property Font As New Font(Me)

        Public WriteOnly Property HorizontalAlignment As Object
            Set(ByVal value As Object)
                If CInt(value) <> XlHAlign.xlHAlignCenter Then Throw New ArgumentException("Only centring is kept.")
                Restyle(FontSize(), NPOI.SS.UserModel.HorizontalAlignment.Center)
            End Set
        End Property

        Friend Function FirstCell() As ICell
            Dim row = If(sheet.Sheet.GetRow(row1 - 1), sheet.Sheet.CreateRow(row1 - 1))
            Return If(row.GetCell(col1 - 1), row.CreateCell(col1 - 1))
        End Function

        Friend Function FontSize() As Double
            Return FirstCell().CellStyle.GetFont(sheet.Parent.Book).FontHeightInPoints
        End Function

        Friend Sub Restyle(ByVal size As Double, ByVal align As NPOI.SS.UserModel.HorizontalAlignment)
            FirstCell().CellStyle = sheet.Parent.StyleFor(size, align)
        End Sub
    End Class

    Public Class Font
        Private ReadOnly range As Range

        Friend Sub New(ByVal range As Range)
            Me.range = range
        End Sub

        ''' <summary>Names the workbook's default font, which every cell and every later size or alignment uses; frmmain sets it on all cells.</summary>
        Public WriteOnly Property Name As String
            Set(ByVal value As String)
                range.sheet.Parent.Book.GetFontAt(0).FontName = value
            End Set
        End Property

        Public WriteOnly Property Size As Double
            Set(ByVal value As Double)
                range.Restyle(value, range.FirstCell().CellStyle.Alignment)
            End Set
        End Property
    End Class
End Namespace
