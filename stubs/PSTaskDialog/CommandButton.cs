// Stand-in for PSTaskDialog.CommandButton (a task-dialog command button): a button whose height follows its text when AutoHeight is set.
using System.Drawing;
using System.Windows.Forms;

namespace PSTaskDialog
{
    public class CommandButton : Button
    {
        public CommandButton()
        {
            TextAlign = ContentAlignment.MiddleLeft;
        }

        public bool AutoHeight { get; set; }

        /// <summary>Font of the lines after the first.</summary>
        public Font SmallFont { get; set; }

        protected override void OnTextChanged(System.EventArgs e)
        {
            base.OnTextChanged(e);
            if (AutoHeight)
            {
                Height = System.Math.Max(MinimumSize.Height, TextRenderer.MeasureText(Text, Font, new Size(Width - 16, 0), TextFormatFlags.WordBreak).Height + 16);
            }
        }
    }
}
