using System;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.DXErrorProvider;
using Obrotia.Configuration;

namespace Obrotia.MoneyManager
{
    /// <summary>
    /// Base of the program's small dialogs: rows of a caption and an editor, then OK and Cancel.
    /// OK closes the dialog only when Save accepts the input.
    /// </summary>
    public class DialogForm : XtraForm
    {
        protected readonly DXErrorProvider error = new DXErrorProvider();
        protected readonly SimpleButton btnOK = new SimpleButton();
        protected readonly SimpleButton btnCancel = new SimpleButton();
        private int top = 12;

        public DialogForm(string title)
        {
            Text = title;
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = MinimizeBox = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(400, 60);
            btnOK.Text = Config.Language.GetTranslation("Common.OK", "OK");
            btnCancel.Text = Config.Language.GetTranslation("Common.Cancel", "Cancel");
            btnCancel.DialogResult = DialogResult.Cancel;
            btnOK.Click += delegate
            {
                error.ClearErrors();
                if (Save())
                {
                    DialogResult = DialogResult.OK;
                    Close();
                }
            };
            Controls.Add(btnOK);
            Controls.Add(btnCancel);
            AcceptButton = btnOK;
            CancelButton = btnCancel;
            PlaceButtons();
        }

        /// <summary>Adds a row; a control of its own height (a list, a text) takes the whole width.</summary>
        protected T AddRow<T>(string caption, T control, int height = 20) where T : Control
        {
            if (caption != null)
            {
                Controls.Add(new LabelControl { Text = caption, Location = new Point(12, top + 3), AutoSize = true });
                control.Bounds = new Rectangle(140, top, 248, height);
            }
            else
            {
                control.Bounds = new Rectangle(12, top, 376, height);
            }
            Controls.Add(control);
            top += height + 8;
            PlaceButtons();
            return control;
        }

        private void PlaceButtons()
        {
            ClientSize = new Size(400, top + 44);
            btnOK.Bounds = new Rectangle(206, top + 8, 88, 26);
            btnCancel.Bounds = new Rectangle(300, top + 8, 88, 26);
        }

        /// <summary>Takes the input over; false (with an error shown) keeps the dialog open.</summary>
        protected virtual bool Save()
        {
            return true;
        }
    }
}
