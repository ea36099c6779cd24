using System.Drawing;
using System.Windows.Forms;
using Commons.DataManager;

namespace Commons.GUI
{
    /// <summary>
    /// A small borderless window that explains the state icons; StateIconControl shows it beside
    /// the cursor while the mouse rests on an icon.
    /// </summary>
    public class LegendTooltipForm : Form
    {
        public LegendTooltipForm() : this("AntiSpy")
        {
        }

        protected LegendTooltipForm(string kind)
        {
            FormBorderStyle = FormBorderStyle.None;
            ShowInTaskbar = false;
            TopMost = true;
            BackColor = Color.LightYellow;
            ClientSize = new Size(260, 84);
            AddLine(0, Properties.Resources.Automatic, "Legend" + kind + "OK");
            AddLine(1, Properties.Resources.error, "Legend" + kind + "Error");
            AddLine(2, Properties.Resources.error_green, "Legend" + kind + "GreenError");
        }

        private void AddLine(int row, Image icon, string key)
        {
            Controls.Add(new PictureBox { Image = icon, SizeMode = PictureBoxSizeMode.Zoom, Bounds = new Rectangle(4, 4 + row * 26, 24, 24) });
            Controls.Add(new Label { Text = StaticLanguageManager.language.GetEntry(key), Bounds = new Rectangle(32, 8 + row * 26, 224, 20) });
        }
    }

    public class LegendCleanupForm : LegendTooltipForm
    {
        public LegendCleanupForm() : base("Cleanup")
        {
        }
    }
}
