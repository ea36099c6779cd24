using System.Drawing;
using System.Windows.Forms;
using DevExpress.XtraEditors;

namespace Commons.GUI
{
    /// <summary>
    /// The heading band of a page: a picture and a bold title beside it.
    /// </summary>
    public class HeadlineControl : XtraUserControl
    {
        private readonly PictureBox picture = new PictureBox();
        private readonly Label label = new Label();

        public HeadlineControl()
        {
            picture.Dock = DockStyle.Left;
            picture.Width = 47;
            picture.SizeMode = PictureBoxSizeMode.Zoom;
            label.Dock = DockStyle.Fill;
            label.TextAlign = ContentAlignment.MiddleLeft;
            label.Font = new Font("Tahoma", 12F, FontStyle.Bold);
            Controls.Add(label);
            Controls.Add(picture);
            Size = new Size(400, 47);
        }

        public string HeadlineText
        {
            get { return label.Text; }
            set { label.Text = value; }
        }

        public Image Image
        {
            get { return picture.Image; }
            set { picture.Image = value; }
        }
    }
}
