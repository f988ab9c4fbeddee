' Handles the ribbon's toggle button: each click reads the button's new Checked state from the
' sender and shows a message box saying whether it is pressed.
Imports System.Windows.Forms

Namespace RibbonX
Public Class Ribbon1

    Private Sub Ribbon1_Load(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonUIEventArgs) Handles MyBase.Load

    End Sub

    Private Sub ToggleButton1_Click(ByVal sender As Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ToggleButton1.Click
        Dim toggleButtonChecked As Boolean
        ' The sender is cast directly, so any other sender type would throw InvalidCastException.
        toggleButtonChecked = (CType(sender, Microsoft.Office.Tools.Ribbon.RibbonToggleButton)).Checked
        If toggleButtonChecked Then
            MessageBox.Show("Schaltfläche ist gedrückt!")
        Else
            MessageBox.Show("Schaltfläche ist nicht gedrückt!")
        End If
    End Sub
End Class
End Namespace
