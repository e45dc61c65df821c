// Stand-in for the ribbon and container types of DevComponents.DotNetBar (commercial WinForms
// control suite, not served by any registry) that only the extractor's main window Form1 uses:
// plain Windows Forms controls with only the members Form1 calls. A ribbon tab shows its panel
// and raises Click when it is chosen.
namespace DevComponents.DotNetBar
{
    using System;
    using System.ComponentModel;
    using System.Windows.Forms;

    /// <summary>A row of tab items over the panel of the chosen tab.</summary>
    public class RibbonControl : Panel
    {
        private readonly ToolStrip strip = new ToolStrip();

        public RibbonControl()
        {
            this.strip.GripStyle = ToolStripGripStyle.Hidden;
            this.strip.Dock = DockStyle.Top;
            this.Controls.Add(this.strip);
        }

        /// <summary>The tab items and the other items of the ribbon's top row.</summary>
        public ToolStripItemCollection Items
        {
            get { return this.strip.Items; }
        }

        /// <summary>Keeps the tab row docked before the panels, so no panel slides under it.</summary>
        protected override void OnControlAdded(ControlEventArgs e)
        {
            base.OnControlAdded(e);
            this.strip.SendToBack();
        }

        internal void Choose(RibbonTabItem tab)
        {
            foreach (ToolStripItem item in this.strip.Items)
            {
                RibbonTabItem other = item as RibbonTabItem;
                if (other != null && other.Panel != null)
                {
                    other.Checked = other == tab;
                    other.Panel.Visible = other == tab;
                }
            }
        }
    }

    /// <summary>A ribbon tab: choosing it, by a click or by Select(), shows its Panel and raises Click.</summary>
    public class RibbonTabItem : ToolStripButton
    {
        public RibbonPanel Panel { get; set; }

        public new void Select()
        {
            this.OnClick(EventArgs.Empty);
        }

        protected override void OnClick(EventArgs e)
        {
            RibbonControl ribbon = this.Panel == null ? null : this.Panel.Parent as RibbonControl;
            if (ribbon != null)
            {
                ribbon.Choose(this);
            }
            base.OnClick(e);
        }
    }

    /// <summary>The panel that holds the controls of one ribbon tab.</summary>
    public class RibbonPanel : Panel
    {
    }

    /// <summary>A group of items, such as ButtonItems, inside a ribbon panel.</summary>
    public class RibbonBar : ToolStrip
    {
    }

    public class LabelItem : ToolStripLabel
    {
    }

    /// <summary>A command that items may share; Form1 only listens to it.</summary>
    public class Command : Component
    {
        public event EventHandler Executed;
    }

    public class PanelEx : Panel
    {
    }
}

namespace DevComponents.DotNetBar.Controls
{
    using System.Windows.Forms;

    public class GroupPanel : GroupBox
    {
    }

    public class DataGridViewX : DataGridView
    {
    }

    public class ProgressBarX : ProgressBar
    {
    }
}
