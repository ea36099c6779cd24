using System.Drawing;
using System.Windows.Forms;
using AbFlexTrans;
using DevExpress.XtraEditors;

namespace RalreVex.BuyForms
{
    /// <summary>
    /// What the Professional version has over RalreVex Free.
    /// </summary>
    public class DifferenceForm : XtraForm
    {
        public DifferenceForm()
        {
            Text = LanguageManager.Instance.GetTranslation("DifferenceForm.Title", "RalreVex Free / Professional");
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = MinimizeBox = false;
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(420, 240);
            Controls.Add(new Label { Dock = DockStyle.Fill, Padding = new Padding(12), Text = LanguageManager.Instance.GetTranslation("DifferenceForm.lblDifferences") });
            Button close = new Button { Dock = DockStyle.Bottom, DialogResult = DialogResult.OK, Text = "OK" };
            Controls.Add(close);
            AcceptButton = close;
        }
    }
}
