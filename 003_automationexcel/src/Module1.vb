Imports System
Imports Microsoft.Office.Interop.Excel

Module Module1

    Sub Main()
        process_xl_file()
        Console.WriteLine("Return drücken")
        Console.ReadLine()
    End Sub

    ' Diese Sub öffnet die xls-Datei, gibt die Zellen A1-C3 der ersten Tabelle aus
    ' und schreibt das aktuelle Datum in die Zelle A4
    Public Sub process_xl_file()

        Dim xl_app As New Application
        Dim xl_path As String
        Dim xl_row, xl_col As Integer
        Dim xl_cell As Range

        Dim xl_pmap As Workbook
        Dim xl_sheet As Worksheet

        ' The path is relative to the working directory, not to the program's folder.
        xl_path = IO.Path.Combine(Environment.CurrentDirectory, "..\sample.xls")
        xl_pmap = xl_app.Workbooks.Open(xl_path)
        xl_sheet = xl_pmap.Sheets(1)

        ' Hier die Zellen ausgeben
        For xl_row = 1 To 3
            For xl_col = 1 To 3
                xl_cell = xl_sheet.Cells(xl_row, xl_col)
                Console.WriteLine("Zelle in Zeile {0} / Spalte {1} ={2}", xl_row, xl_col, xl_cell.Value)
            Next
        Next

        CType(xl_sheet.Cells(4, 1), Range).Value = Now
        xl_pmap.Save()
        xl_pmap.Close()

        xl_pmap = Nothing
        xl_sheet = Nothing
        xl_cell = Nothing

        ' Quit only when this instance holds no other open workbook.
        If xl_app.Workbooks.Count = 0 Then
            xl_app.Quit()
        End If
        xl_app = Nothing

        ' Collecting and waiting for finalizers releases the COM wrappers still held, so the Excel
        ' process can end.
        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Sub
End Module
