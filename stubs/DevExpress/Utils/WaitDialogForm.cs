// Stands in for DevExpress.Utils.WaitDialogForm: a small modeless window that shows a caption and a status line.
using System.Drawing;
using System.Windows.Forms;

namespace DevExpress.Utils
{
    public class WaitDialogForm : Form
    {
        readonly Label label = new Label { Dock = DockStyle.Fill, TextAlign = ContentAlignment.MiddleCenter };
        public WaitDialogForm(string caption) : this(caption, "Loading Data. Please Wait.") { }
        public WaitDialogForm(string caption, string title) : this(caption, title, new Size(260, 50)) { }
        public WaitDialogForm(string caption, string title, Size size) : this(caption, title, size, null) { }
        public WaitDialogForm(string caption, string title, Size size, Form parent)
        {
            FormBorderStyle = FormBorderStyle.FixedToolWindow;
            StartPosition = FormStartPosition.CenterScreen;
            ShowInTaskbar = false;
            ControlBox = false;
            TopMost = true;
            ClientSize = size;
            Text = title;
            label.Text = caption;
            Controls.Add(label);
            Show(parent);
            Refresh();
        }
        public string Caption { get { return label.Text; } set { SetCaption(value); } }
        public void SetCaption(string caption) { label.Text = caption; label.Refresh(); }
    }
}
