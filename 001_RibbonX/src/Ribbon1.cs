/*
 * Reacts to the ribbon's toggle button by reading its Checked state and showing a message box
 * saying whether it is pressed; the load handler does nothing.
 */
using Microsoft.Office.Core;
using Microsoft.Office.Tools.Ribbon;
using System.Windows.Forms;

using Microsoft.Office.Interop.Excel;

namespace RibbonX
{
    public partial class Ribbon1
    {
        private void Ribbon1_Load(object sender, RibbonUIEventArgs e)
        {

        }

        private void ToggleButton1_Click(object sender, RibbonControlEventArgs e)
        {
            // The sender is ToggleButton1, the only control wired to this handler in
            // InitializeComponent.
            bool pressed = (sender as RibbonToggleButton).Checked;

            if (pressed)
                MessageBox.Show("Schaltfläche ist gedrückt!");
            else
            {
                MessageBox.Show("Schaltfläche ist nicht gedrückt!");
            }
        }
    }
}
