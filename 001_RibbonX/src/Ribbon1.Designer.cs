using System.ComponentModel;
using System.Diagnostics;
using Microsoft.Office.Tools.Ribbon;

namespace RibbonX
{
    public partial class Ribbon1 : RibbonBase
    {
        private IContainer components = null;

        internal RibbonTab Tab1;
        internal RibbonGroup Group1;
        internal RibbonToggleButton ToggleButton1;

        [DebuggerNonUserCode]
        public Ribbon1(IContainer container)
            : this()
        {
            if (container != null)
                container.Add(this);
        }

        [DebuggerNonUserCode]
        public Ribbon1()
            : base(Globals.Factory.GetRibbonFactory())
        {
            this.Load += new RibbonUIEventHandler(this.Ribbon1_Load);
            InitializeComponent();
        }

        [DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components != null)
                    components.Dispose();
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        [DebuggerStepThrough]
        private void InitializeComponent()
        {
            this.Tab1 = this.Factory.CreateRibbonTab();
            this.Group1 = this.Factory.CreateRibbonGroup();
            this.ToggleButton1 = this.Factory.CreateRibbonToggleButton();
            this.ToggleButton1.Click += new RibbonControlEventHandler(this.ToggleButton1_Click);
            this.Tab1.SuspendLayout();
            this.Group1.SuspendLayout();
            //
            // Tab1
            //
            this.Tab1.ControlId.ControlIdType = RibbonControlIdType.Office;
            this.Tab1.Groups.Add(this.Group1);
            this.Tab1.Label = "TabAddIns";
            this.Tab1.Name = "Tab1";
            //
            // Group1
            //
            this.Group1.Items.Add(this.ToggleButton1);
            this.Group1.Label = "Group1";
            this.Group1.Name = "Group1";
            //
            // ToggleButton1
            //
            this.ToggleButton1.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge;
            this.ToggleButton1.Label = "Wechselschaltfläche";
            this.ToggleButton1.Name = "ToggleButton1";
            this.ToggleButton1.OfficeImageId = "HappyFace";
            this.ToggleButton1.ScreenTip = "Schaltflächen-QuickInfo";
            this.ToggleButton1.ShowImage = true;
            //
            // Ribbon1
            //
            this.Name = "Ribbon1";
            this.RibbonType = "Microsoft.Excel.Workbook";
            this.Tabs.Add(this.Tab1);
            this.Tab1.ResumeLayout(false);
            this.Tab1.PerformLayout();
            this.Group1.ResumeLayout(false);
            this.Group1.PerformLayout();
        }
    }

    [DebuggerNonUserCode]
    [System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0")]
    internal sealed class ThisRibbonCollection : RibbonCollectionBase
    {
        internal ThisRibbonCollection(RibbonFactory factory)
            : base(factory)
        {
        }

        internal Ribbon1 Ribbon1
        {
            get { return this.GetRibbon<Ribbon1>(); }
        }
    }
}
