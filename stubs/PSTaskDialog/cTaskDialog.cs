// Stand-in for PSTaskDialog.cTaskDialog: a task dialog shown as a plain message form with an optional verification check box.
using System.Drawing;
using System.Windows.Forms;

namespace PSTaskDialog
{
    public enum eTaskDialogButtons
    {
        OKCancel
    }

    public static class cTaskDialog
    {
        /// <summary>The state of the verification check box when the last dialog closed.</summary>
        public static bool VerificationChecked;

        public static DialogResult MessageBox(string title, string mainInstruction, string content, string expandedInfo,
            string footer, string verificationText, eTaskDialogButtons buttons)
        {
            using (Form form = new Form())
            {
                form.Text = title;
                form.FormBorderStyle = FormBorderStyle.FixedDialog;
                form.MaximizeBox = form.MinimizeBox = false;
                form.StartPosition = FormStartPosition.CenterScreen;
                form.ClientSize = new Size(400, 200);
                string text = string.Join("\n\n", new[] { content, expandedInfo, footer }).Trim('\n');
                form.Controls.Add(new Label { Text = mainInstruction, Font = new Font(form.Font.FontFamily, 11f), Bounds = new Rectangle(12, 12, 376, 24) });
                form.Controls.Add(new Label { Text = text, Bounds = new Rectangle(12, 40, 376, 90) });
                CheckBox check = new CheckBox { Text = verificationText, Bounds = new Rectangle(12, 134, 376, 24), Visible = verificationText != null };
                form.Controls.Add(check);
                Button ok = new Button { Text = "OK", DialogResult = DialogResult.OK, Bounds = new Rectangle(212, 164, 84, 26) };
                form.Controls.Add(ok);
                form.AcceptButton = ok;
                if (buttons == eTaskDialogButtons.OKCancel)
                {
                    Button cancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel, Bounds = new Rectangle(304, 164, 84, 26) };
                    form.Controls.Add(cancel);
                    form.CancelButton = cancel;
                }
                else
                {
                    ok.Left = 304;
                }
                DialogResult result = form.ShowDialog();
                VerificationChecked = check.Checked;
                return result;
            }
        }
    }
}
