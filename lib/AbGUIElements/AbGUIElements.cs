using System.Drawing;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Controls;

namespace AbGUIElements
{
    /// <summary>
    /// A label whose Caption is its text, aligned as Alignment says.
    /// </summary>
    public class AbLabel : LabelControl
    {
        private HorzAlignment alignment = HorzAlignment.Default;

        public AbLabel()
        {
            AutoSize = false;
        }

        public string Caption
        {
            get { return Text; }
            set { Text = value; }
        }

        public HorzAlignment Alignment
        {
            get { return alignment; }
            set
            {
                alignment = value;
                TextAlign = value == HorzAlignment.Far ? ContentAlignment.MiddleRight
                          : value == HorzAlignment.Center ? ContentAlignment.MiddleCenter : ContentAlignment.MiddleLeft;
            }
        }
    }

    /// <summary>
    /// A picture box with the editor's size mode.
    /// </summary>
    public class AbPictureEdit : PictureEdit
    {
        public PictureSizeMode SizeMode
        {
            get { return Properties.SizeMode; }
            set { Properties.SizeMode = value; }
        }
    }

    /// <summary>
    /// A plain list of lines.
    /// </summary>
    public class AbList : ListBox
    {
    }
}
