// Stand-in for Vista_Api.CommandLink (a Windows Vista command link): a button showing its Text with a Description below.
using System.Drawing;
using System.Windows.Forms;

namespace Vista_Api
{
    public class CommandLink : Button
    {
        private string description = "";

        public CommandLink()
        {
            TextAlign = ContentAlignment.TopLeft;
            Padding = new Padding(6, 4, 6, 4);
        }

        public string Description
        {
            get { return description; }
            set { description = value ?? ""; Invalidate(); }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            Rectangle area = new Rectangle(8, Font.Height + 8, Width - 16, Height - Font.Height - 12);
            TextRenderer.DrawText(e.Graphics, description, Font, area, Enabled ? SystemColors.GrayText : SystemColors.ControlDark,
                TextFormatFlags.WordBreak | TextFormatFlags.Left | TextFormatFlags.Top);
        }
    }
}
