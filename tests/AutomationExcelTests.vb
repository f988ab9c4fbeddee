Imports System.IO
Imports Xunit

' The tests share the console, the working folder and the window system, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class AutomationExcelTests

    <Fact>
    Public Sub PrintsTheFirstCellsAndWritesTheTimeIntoA4()
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(Path.Combine(folder, "work"))
        ' The copy sits beside the work folder the program runs in, so the sample.xls next to the
        ' test assembly is never changed.
        File.Copy(Path.Combine(Path.GetDirectoryName(GetType(AutomationExcelTests).Assembly.Location), "sample.xls"), Path.Combine(folder, "sample.xls"))
        Dim output As New StringWriter()
        Dim startFolder As String = Environment.CurrentDirectory
        Dim console As TextWriter = System.Console.Out
        Environment.CurrentDirectory = Path.Combine(folder, "work")
        System.Console.SetOut(output)
        ' One empty input line answers the prompt that the output ends with.
        System.Console.SetIn(New StringReader(Environment.NewLine))
        Try
            automation_excel.Module1.Main()
        Finally
            ' Restored even when the program throws, so the tests after it get the real console
            ' and folder.
            System.Console.SetOut(console)
            Environment.CurrentDirectory = startFolder
        End Try

        Dim cells As Object() = {"Artikel", "Menge", "Lieferung", "Äpfel", 12.0, #3/2/2026#, "Birnen", 7.5, #4/15/2026#}
        ' Cells are read row by row, three columns each: index 4 gives row 4 \ 3 + 1 = 2, column 4
        ' Mod 3 + 1 = 2, value 12.0.
        Dim expected = cells.Select(Function(value, i) String.Format("Zelle in Zeile {0} / Spalte {1} ={2}", i \ 3 + 1, i Mod 3 + 1, value))
        Assert.Equal(expected.Concat({"Return drücken"}), output.ToString().Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries))
        Dim saved = New Microsoft.Office.Interop.Excel.Application().Workbooks.Open(Path.Combine(folder, "sample.xls"))
        ' The time written to A4 must lie within the last minute.
        Assert.InRange(CDate(saved.Sheets(1).Cells(4, 1).Value), Now.AddMinutes(-1), Now)
        saved.Close()
        Directory.Delete(folder, True)
    End Sub

End Class
