using System.Drawing;
using System.Windows.Forms;
using Commons.DataManager;
using DevExpress.XtraEditors;

namespace AlteRex.GUI.Frames
{
    /// <summary>
    /// Shown while all settings are set to the recommended values.
    /// </summary>
    public class WaitForm : XtraForm
    {
        public WaitForm()
        {
            FormBorderStyle = FormBorderStyle.FixedToolWindow;
            StartPosition = FormStartPosition.CenterScreen;
            ShowInTaskbar = false;
            TopMost = true;
            ClientSize = new Size(300, 80);
            var label = new LabelControl { AutoSize = false, Dock = DockStyle.Fill, TextAlign = ContentAlignment.MiddleCenter };
            if (StaticLanguageManager.language != null)
                label.Text = Text = StaticLanguageManager.language.GetEntry("AlteRex.WaitForm.Text");
            Controls.Add(label);
        }
    }
}
