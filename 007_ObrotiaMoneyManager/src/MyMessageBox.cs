using System.Drawing;
using System.Windows.Forms;
using DevExpress.XtraEditors;

namespace Obrotia.MoneyManager
{
    /// <summary>
    /// The program's message box: a title, a text, an icon and one or two buttons with the texts given.
    /// The first button answers OK, the second Cancel.
    /// </summary>
    public class MyMessageBox : DialogForm
    {
        private MyMessageBox(string title, string text, string ok, string cancel, MyMessageBoxImage image, bool topMost)
            : base(title)
        {
            TopMost = topMost;
            StartPosition = FormStartPosition.CenterScreen;
            Controls.Add(new PictureBox { Bounds = new Rectangle(12, 12, 32, 32), Image = GetIcon(image).ToBitmap() });
            AddRow(null, new LabelControl { AutoSize = false, Text = text, Padding = new Padding(44, 0, 0, 0) }, 80);
            btnOK.Text = ok;
            btnCancel.Text = cancel;
            btnCancel.Visible = cancel != null;
        }

        private static Icon GetIcon(MyMessageBoxImage image)
        {
            switch (image)
            {
                case MyMessageBoxImage.QuestionMark: return SystemIcons.Question;
                case MyMessageBoxImage.ExclamationMark: return SystemIcons.Exclamation;
                case MyMessageBoxImage.Error: return SystemIcons.Error;
                default: return SystemIcons.Information;
            }
        }

        public static DialogResult ShowBox(string title, string text, string ok, MyMessageBoxImage image)
        {
            return ShowBox(title, text, ok, null, image, false);
        }

        public static DialogResult ShowBox(string title, string text, string ok, string cancel, MyMessageBoxImage image)
        {
            return ShowBox(title, text, ok, cancel, image, false);
        }

        public static DialogResult ShowBox(string title, string text, string ok, string cancel, MyMessageBoxImage image, bool topMost)
        {
            using (MyMessageBox box = new MyMessageBox(title, text, ok, cancel, image, topMost))
            {
                return box.ShowDialog();
            }
        }
    }
}
