Imports System.Reflection
Imports System.Windows.Forms
Imports Microsoft.Office.Tools.Ribbon
Imports RibbonX
Imports Xunit

Public Class RibbonXTests

    ' Each test is a new Excel session: Globals are set once in an add-in's life.
    Private Shared Function StartHost() As ExcelHost
        ' Globals accepts each value once (setting Factory again throws, as the first test
        ' checks), so its private fields are cleared by reflection before every new host.
        For Each field As String In {"_factory", "_ThisAddIn", "_ThisRibbonCollection"}
            GetType(Globals).GetField(field, BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, Nothing)
        Next
        Return New ExcelHost()
    End Function

    ' Presses the host's button and gives the text of the message box that shows, closing it.
    Private Shared Function Press(ByVal host As ExcelHost) As String
        ' ExcelHost names each check box after its ribbon button; Single fails the test if the
        ' button is missing or doubled.
        Dim button As CheckBox = CType(host.Controls.Find("ToggleButton1", True).Single(), CheckBox)
        Dim text As String = Nothing
        ' The message box is modal, so the press returns only once it closes; its message loop
        ' runs this WinForms timer, which finds the box, reads its private text field and closes
        ' it.
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick, Sub()
                                       Dim box As Form = System.Windows.Forms.Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
                                       If box Is Nothing Then Return
                                       timer.Stop()
                                       text = CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
                                       box.Close()
                                   End Sub
            timer.Start()
            ' The toggle raises CheckedChanged, which in ExcelHost sets the ribbon button's
            ' Checked and calls PerformClick; the add-in's message box opens inside this line.
            button.Checked = Not button.Checked
        End Using
        Return text
    End Function

    <Fact>
    Public Sub StartupJoinsTheAddInItsGlobalsAndTheRibbon()
        Using host As ExcelHost = StartHost()
            Assert.Same(host.AddIn, Globals.ThisAddIn)
            Assert.NotNull(host.AddIn.Application)
            Dim ribbon As Ribbon1 = Globals.Ribbons.Ribbon1
            Assert.Same(host.Ribbon, ribbon)
            Assert.Equal(RibbonControlIdType.Office, ribbon.Tab1.ControlId.ControlIdType)
            ' The tab holds one group with one item, and that item is the ribbon's own
            ' ToggleButton1.
            Assert.Same(ribbon.ToggleButton1, ribbon.Tabs.Single().Groups.Single().Items.Single())
            Assert.Equal("Wechselschaltfläche", host.Controls.Find("ToggleButton1", True).Single().Text)
            Assert.Throws(Of NotSupportedException)(Sub() Globals.Factory = New Microsoft.Office.Tools.Excel.ApplicationFactory())
        End Using
    End Sub

    <Fact>
    Public Sub PressingTheButtonTellsWhetherItIsDown()
        Using host As ExcelHost = StartHost()
            Assert.Equal({"Schaltfläche ist gedrückt!", "Schaltfläche ist nicht gedrückt!"}, {Press(host), Press(host)})
        End Using
    End Sub

    <Fact>
    Public Sub ClosingTheHostShutsTheAddInDown()
        Dim host As ExcelHost = StartHost()
        Dim ended As New List(Of Object)
        AddHandler host.AddIn.CustomTaskPanes.Disposed, Sub(sender, e) ended.Add(sender)
        AddHandler host.AddIn.VstoSmartTags.Disposed, Sub(sender, e) ended.Add(sender)
        AddHandler host.AddIn.Shutdown, Sub(sender, e) ended.Add(sender)
        ' Shown first so that Close goes through OnFormClosed, which calls the add-in's
        ' OnShutdown.
        host.Show()
        host.Close()
        ' The order is required: smart tags disposed, then task panes, then the Shutdown event.
        Assert.Equal({host.AddIn.VstoSmartTags, host.AddIn.CustomTaskPanes, host.AddIn}, ended)
    End Sub

End Class
