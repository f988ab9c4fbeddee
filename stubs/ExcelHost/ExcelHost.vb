' Stand-in for Excel with the Office add-in runtime: loads the RibbonX add-in as the runtime does
' and shows its ribbon in one plain window; closing the window shuts the add-in down.
Imports System.ComponentModel.Design
Imports System.Drawing
Imports System.Windows.Forms
Imports Microsoft.Office.Tools.Ribbon
Imports Microsoft.VisualStudio.Tools.Applications.Runtime

Public Class ExcelHost
    Inherits Form

    Public ReadOnly AddIn As RibbonX.ThisAddIn
    Public ReadOnly Ribbon As RibbonX.Ribbon1

    Public Sub New()
        Dim services As New ServiceContainer()
        services.AddService(GetType(Microsoft.Office.Interop.Excel.Application), New Microsoft.Office.Interop.Excel.Application())
        AddIn = New RibbonX.ThisAddIn(New Microsoft.Office.Tools.Excel.ApplicationFactory(), services)
        Dim entryPoint As IEntryPoint = AddIn
        entryPoint.Initialize()
        entryPoint.InitializeDataBindings()
        entryPoint.FinishInitialization()

        Ribbon = New RibbonX.Ribbon1()
        Text = "Excel"
        Dim tabs As New TabControl With {.Dock = DockStyle.Fill}
        Dim tips As New ToolTip()
        For Each ribbonTab As RibbonTab In Ribbon.Tabs
            Dim page As New TabPage(ribbonTab.Label)
            For Each group As RibbonGroup In ribbonTab.Groups
                Dim box As New GroupBox With {.Text = group.Label, .Dock = DockStyle.Left}
                ' Only toggle buttons are shown; Excel would also show a group's other controls.
                For Each button As RibbonToggleButton In group.Items.OfType(Of RibbonToggleButton)()
                    Dim check As New CheckBox With {.Name = button.Name, .Appearance = Appearance.Button, .Text = button.Label, .Checked = button.Checked, .Dock = DockStyle.Fill}
                    If button.ShowImage Then
                        ' The Office image is not to be had here: a blank placeholder stands in.
                        check.Image = New Bitmap(32, 32)
                        check.TextImageRelation = TextImageRelation.ImageAboveText
                    End If
                    tips.SetToolTip(check, button.ScreenTip)
                    ' State goes only from check box to ribbon button: setting button.Checked from
                    ' code leaves the check box as it was, whereas Excel redraws the control.
                    AddHandler check.CheckedChanged, Sub()
                                                         button.Checked = check.Checked
                                                         button.PerformClick()
                                                     End Sub
                    box.Controls.Add(check)
                Next
                page.Controls.Add(box)
            Next
            tabs.TabPages.Add(page)
        Next
        Controls.Add(tabs)
        Ribbon.RaiseLoad()
    End Sub

    Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
        CType(AddIn, IEntryPoint).OnShutdown()
        MyBase.OnFormClosed(e)
    End Sub

    Public Shared Sub Main()
        System.Windows.Forms.Application.Run(New ExcelHost())
    End Sub
End Class
