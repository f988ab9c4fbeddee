' Stand-in for Excel's object model (Microsoft.Office.Interop.Excel), which needs Excel and COM:
' only the members that the project calls, reading and writing .xls files through NPOI.
Imports System.IO
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel

Namespace Microsoft.Office.Interop.Excel

    Public Class Application
        Public ReadOnly Property Workbooks As New Workbooks()

        ' Excel's process would end here; this stand-in keeps no process to end.
        Public Sub Quit()
        End Sub
    End Class

    Public Class Workbooks
        Inherits List(Of Workbook)

        Public Function Open(ByVal Filename As String) As Workbook
            Dim book As New Workbook(Me, Filename)
            Add(book)
            Return book
        End Function
    End Class

    Public Class Workbook
        Private ReadOnly owner As Workbooks
        Private ReadOnly path As String
        Private ReadOnly book As HSSFWorkbook

        Friend Sub New(ByVal owner As Workbooks, ByVal path As String)
            Me.owner = owner
            Me.path = path
            Using stream As New FileStream(path, FileMode.Open, FileAccess.Read)
                book = New HSSFWorkbook(stream)
            End Using
        End Sub

        ' Sheets are counted from 1, as in Excel.
        Public ReadOnly Property Sheets(ByVal index As Integer) As Worksheet
            Get
                Return New Worksheet(book.GetSheetAt(index - 1))
            End Get
        End Property

        Public Sub Save()
            Using stream As New FileStream(path, FileMode.Create, FileAccess.Write)
                book.Write(stream)
            End Using
        End Sub

        Public Sub Close()
            book.Close()
            owner.Remove(Me)
        End Sub
    End Class

    Public Class Worksheet
        Private ReadOnly sheet As ISheet

        Friend Sub New(ByVal sheet As ISheet)
            Me.sheet = sheet
        End Sub

        ' Rows and columns are counted from 1, as in Excel.
        Public ReadOnly Property Cells(ByVal row As Integer, ByVal column As Integer) As Range
            Get
                Return New Range(sheet, row - 1, column - 1)
            End Get
        End Property
    End Class

    Public Class Range
        Private ReadOnly sheet As ISheet
        Private ReadOnly row As Integer
        Private ReadOnly column As Integer

        Friend Sub New(ByVal sheet As ISheet, ByVal row As Integer, ByVal column As Integer)
            Me.sheet = sheet
            Me.row = row
            Me.column = column
        End Sub

        ' As Excel gives it: a number as Double, a date-formatted number as Date, text as String,
        ' a truth value as Boolean, an empty cell as Nothing.
        Public Property Value As Object
            Get
                Dim cell As ICell = sheet.GetRow(row)?.GetCell(column)
                If cell Is Nothing Then Return Nothing
                Dim type As CellType = If(cell.CellType = CellType.Formula, cell.CachedFormulaResultType, cell.CellType)
                Select Case type
                    Case CellType.Numeric
                        If DateUtil.IsCellDateFormatted(cell) Then Return cell.DateCellValue
                        Return cell.NumericCellValue
                    Case CellType.String
                        Return cell.StringCellValue
                    Case CellType.Boolean
                        Return cell.BooleanCellValue
                    Case Else
                        Return Nothing
                End Select
            End Get
            Set(ByVal value As Object)
                Dim cell As ICell = If(sheet.GetRow(row), sheet.CreateRow(row)).GetCell(column, MissingCellPolicy.CREATE_NULL_AS_BLANK)
                If TypeOf value Is Date Then
                    Dim style As ICellStyle = sheet.Workbook.CreateCellStyle()
                    style.DataFormat = HSSFDataFormat.GetBuiltinFormat("m/d/yy h:mm")
                    cell.CellStyle = style
                    cell.SetCellValue(CDate(value))
                Else
                    cell.SetCellValue(value.ToString())
                End If
            End Set
        End Property
    End Class

End Namespace
