using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace DalsaBex.Forms {
    /// <summary>
    /// This less generic form is used when e.g. Lite Program tries to excecute code, that is provided in full version only.
    /// </summary>
    public partial class Simple2ChoicesForm : DevExpress.XtraEditors.XtraForm {
        /// <summary>
        /// Gets or sets the program name.
        /// </summary>
        public string ProgramName {
            get {
                return titleControl1.ProgramName;
            }
            set {
                titleControl1.ProgramName = value;
            }
        }

        /// <summary>
        /// Gets or sets the title.
        /// </summary>
        public string Title {
            get {
                return titleControl1.Title;
            }
            set {
                titleControl1.Title = value;
                // Also sets the window caption, so the title bar and the header show the same
                // text.
                this.Text = value;
            }
        }

        /// <summary>
        /// Gets or sets the logo in the left upper corner.
        /// </summary>
        public Image Logo {
            get {
                return titleControl1.Logo;
            }
            set {
                titleControl1.Logo = value;
            }
        }

        /// <summary>
        /// Gets or sets the title of the command link.
        /// </summary>
        public string LinkYesText {
            // The Yes link is cmdLnkMoreInfo. It closes the dialog with DialogResult.Yes and is
            // the AcceptButton, so Enter chooses it.
            get { return cmdLnkMoreInfo.Text; }
            set { cmdLnkMoreInfo.Text = value; }
        }

        /// <summary>
        /// Gets or sets the description of the command link.
        /// </summary>
        public string LinkYesDescription {
            get { return cmdLnkMoreInfo.Description; }
            set { cmdLnkMoreInfo.Description = value; }
        }

        /// <summary>
        /// Gets or sets the title of the command link.
        /// </summary>
        public string LinkNoText {
            // The No link is cmdLnkBack. It closes the dialog with DialogResult.No and is the
            // CancelButton, so Escape chooses it.
            get { return cmdLnkBack.Text; }
            set { cmdLnkBack.Text = value; }
        }

        /// <summary>
        /// Gets or sets the description of the command link.
        /// </summary>
        public string LinkNoDescription {
            get { return cmdLnkBack.Description; }
            set { cmdLnkBack.Description = value; }
        }

        /// <summary>
        /// Gets or sets the value of the Check Edit.
        /// </summary>
        public bool CheckEditChecked {
            // Readable after ShowDialog returns. The checkbox stays hidden until ShowCheckEdit is
            // called, but its value is kept either way.
            get { return simpleCheckEdit.Checked; }
            set { simpleCheckEdit.Checked = value; }
        }

        /// <summary>
        /// A new instance with defaultvalues.
        /// </summary>
        public Simple2ChoicesForm() {
            // Leaves the designer's placeholder texts and German link captions in place until the
            // caller replaces them.
            InitializeComponent();
        }

        /// <summary>
        /// A new instance for BlockPremiumFunctionForm.
        /// </summary>
        /// <param name="programName">The lite programm name, e.g. CryptBox Lite.</param>
        /// <param name="title">Title of the form.</param>
        /// <param name="logo">Logo in the left upper corner.</param>
        /// <param name="linkYesText">Text of the link 1.</param>
        /// <param name="linkYesDescription">Description of the link 1.</param>
        /// <param name="linkNoText">Text of the link 2.</param>
        /// <param name="linkNoDescription">Description of the link 2.</param>
        public Simple2ChoicesForm(string programName, string title, Image logo, string linkYesText, string linkYesDescription, string linkNoText, string linkNoDescription) : this(programName, title, logo, linkYesText, linkYesDescription, linkNoText, linkNoDescription, "") { }

        /// <summary>
        /// A new instance for BlockPremiumFunctionForm.
        /// </summary>
        /// <param name="programName">The lite programm name, e.g. CryptBox Lite.</param>
        /// <param name="title">Title of the form.</param>
        /// <param name="logo">Logo in the left upper corner.</param>
        /// <param name="linkYesText">Text of the link 1.</param>
        /// <param name="linkYesDescription">Description of the link 1.</param>
        /// <param name="linkNoText">Text of the link 2.</param>
        /// <param name="linkNoDescription">Description of the link 2.</param>
        /// <param name="description">A main description is shown above link 1.</param>
        public Simple2ChoicesForm(string programName, string title, Image logo, string linkYesText, string linkYesDescription, string linkNoText, string linkNoDescription, string description) : this() {
            //set titlecontrol
            titleControl1.ProgramName = programName;
            titleControl1.Title = title;
            titleControl1.Logo = logo;
            // Mirrors the Title setter, which this constructor bypasses by writing titleControl1
            // directly.
            this.Text = title;

            // set links
            cmdLnkMoreInfo.Text = linkYesText;
            cmdLnkMoreInfo.Description = linkYesDescription;
            cmdLnkBack.Text = linkNoText;
            cmdLnkBack.Description = linkNoDescription;

            // set descripiton
            lblDescription.Text = description;
        }

        /// <summary>
        /// Shows the checkEdit and set it to <paramref name="isChecked"/>.
        /// </summary>
        /// <param name="description">The caption of the checkEdit.</param>
        /// <param name="isChecked">Is the checkEdit checked initialy?</param>
        public void ShowCheckEdit(string description, bool isChecked) {
            // The designer creates the checkbox hidden, so this must be called before the dialog
            // is shown for the user to see it.
            simpleCheckEdit.Visible = true;
            simpleCheckEdit.Checked = isChecked;
            // This sets the checkbox caption. Long captions wrap within the 495-pixel width set by
            // the designer.
            simpleCheckEdit.Text = description;
        }
    }
}
