// Stand-in for DevComponents.DotNetBar (commercial WinForms control suite, not served by any
// registry): the forms and controls that Form2, Form3, Form5 and the small forms use, as plain
// Windows Forms controls with only the members the extractor calls. The ribbon window's own types
// are in DotNetBar.Ribbon.cs.
namespace DevComponents.DotNetBar
{
    using System.Drawing;
    using System.Text.RegularExpressions;
    using System.Windows.Forms;
    using DevComponents.DotNetBar.Rendering;

    public class Office2007Form : Form
    {
        public bool EnableGlass { get; set; }
    }

    public class Office2007RibbonForm : Form
    {
        private bool closing;

        /// <summary>
        /// Mono's Application.Exit raises FormClosing again on a form that is already closing, so
        /// a FormClosing handler that calls Application.Exit would recurse; .NET does not.
        /// </summary>
        protected override void OnFormClosing(FormClosingEventArgs e)
        {
            if (this.closing)
            {
                return;
            }
            this.closing = true;
            try
            {
                base.OnFormClosing(e);
            }
            finally
            {
                this.closing = false;
            }
        }
    }

    public enum eButtonColor
    {
        OrangeWithBackground
    }

    /// <summary>
    /// A button whose SubItems drop down from its expand part, the arrow drawn at its right edge;
    /// a click elsewhere raises Click, and with AutoExpandOnClick also drops them down.
    /// </summary>
    public class ButtonX : Button
    {
        private const int ExpandWidth = 14;
        private readonly ContextMenuStrip menu = new ContextMenuStrip();
        private bool expand;

        public bool AutoExpandOnClick { get; set; }

        public eButtonColor ColorTable { get; set; }

        public ToolStripItemCollection SubItems
        {
            get { return this.menu.Items; }
        }

        /// <summary>Raises Click also while the button sits on a hidden tab page, as the save prompts expect.</summary>
        public new void PerformClick()
        {
            this.OnClick(System.EventArgs.Empty);
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            this.expand = this.menu.Items.Count > 0 && e.X >= this.Width - ExpandWidth;
            base.OnMouseUp(e);
            this.expand = false;
        }

        protected override void OnClick(System.EventArgs e)
        {
            if (!this.expand)
            {
                base.OnClick(e);
            }
            if ((this.expand || this.AutoExpandOnClick) && this.menu.Items.Count > 0 && this.IsHandleCreated)
            {
                this.menu.Show(this, new Point(0, this.Height));
            }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (this.menu.Items.Count > 0)
            {
                int x = this.Width - ExpandWidth / 2, y = this.Height / 2;
                e.Graphics.FillPolygon(Brushes.Black, new[] { new Point(x - 4, y - 2), new Point(x + 4, y - 2), new Point(x, y + 2) });
            }
        }
    }

    /// <summary>A menu item of a ButtonX or of the ribbon's menus.</summary>
    public class ButtonItem : ToolStripMenuItem
    {
        public bool AutoExpandOnClick { get; set; }

        public int ImagePaddingHorizontal { get; set; }
    }

    /// <summary>A label whose text may hold markup such as &lt;b&gt;; the tags are dropped.</summary>
    public class LabelX : Label
    {
        public override string Text
        {
            get { return base.Text; }
            set { base.Text = MessageBoxEx.Plain(value); }
        }
    }

    /// <summary>Message box whose texts may hold markup such as &lt;b&gt;; the tags are dropped.</summary>
    public static class MessageBoxEx
    {
        internal static string Plain(string text)
        {
            return Regex.Replace(text ?? "", "</?(b|i|u|br|font[^>]*)/?>", "");
        }

        public static DialogResult Show(string text)
        {
            return MessageBox.Show(Plain(text));
        }

        public static DialogResult Show(string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon)
        {
            return MessageBox.Show(Plain(text), caption, buttons, icon);
        }

        public static DialogResult Show(IWin32Window owner, string text)
        {
            return MessageBox.Show(owner, Plain(text));
        }

        public static DialogResult Show(IWin32Window owner, string text, string caption)
        {
            return MessageBox.Show(owner, Plain(text), caption);
        }

        public static DialogResult Show(IWin32Window owner, string text, string caption, MessageBoxButtons buttons)
        {
            return MessageBox.Show(owner, Plain(text), caption, buttons);
        }

        public static DialogResult Show(IWin32Window owner, string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon)
        {
            return MessageBox.Show(owner, Plain(text), caption, buttons, icon);
        }
    }

    /// <summary>Applies an Office 2007 colour scheme: here the form's background colour.</summary>
    public static class RibbonPredefinedColorSchemes
    {
        public static void ChangeOffice2007ColorTable(Control form, eOffice2007ColorScheme scheme)
        {
            if (scheme == eOffice2007ColorScheme.Blue)
            {
                form.BackColor = Color.FromArgb(191, 219, 255);
            }
        }
    }
}

namespace DevComponents.DotNetBar.Rendering
{
    public enum eOffice2007ColorScheme
    {
        Blue
    }
}

namespace DevComponents.DotNetBar.Controls
{
    using System.Windows.Forms;

    public class TextBoxX : TextBox
    {
        private readonly BorderSettings border = new BorderSettings();

        public BorderSettings Border
        {
            get { return this.border; }
        }
    }

    /// <summary>The border style of a TextBoxX, named by its style class.</summary>
    public class BorderSettings
    {
        public string Class { get; set; }
    }

    public class CheckBoxX : CheckBox
    {
        public object CheckValue { get; set; }
    }
}
