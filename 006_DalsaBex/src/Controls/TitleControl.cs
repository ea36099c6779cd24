/*
 * Displays a program name, a localised price subtitle and a logo, with each property reading or
 * writing a designer control directly. The language is kept in lang, and Localise looks up the
 * subtitle entry with the price, falling back to a fixed German sentence when the lookup yields
 * null or empty.
 */
using System.Drawing;
using System.Windows.Forms;
using AbFlexTrans;

namespace DalsaBex.Controls
{
    public partial class TitleControl : UserControl
    {
        private LanguageInfo lang;

        public string ProgramName
        {
            get { return lblWelcomepageTitle.Text; }
            set { lblWelcomepageTitle.Text = value; }
        }

        public string Title
        {
            get { return lblWelcome1.Text; }
            set { lblWelcome1.Text = value; }
        }

        public Image Logo
        {
            get { return picBoxLogo.Image; }
            set { picBoxLogo.Image = value; }
        }

        public TitleControl() : this("TestProgram", "29,95€", Properties.Resources.cb1_128, new LanguageInfo())
        {
        }

        public TitleControl(string programName, string fullPrice, Image logoImg, LanguageInfo lang)
        {
            InitializeComponent();
            // lang must be set before Localise(fullPrice), which reads it.
            this.lang = lang;
            ProgramName = programName;
            Localise(fullPrice);
            Logo = logoImg;
        }

        public void Localise(string fullPrice)
        {
            Localise(lang, fullPrice);
        }

        /// <summary>
        /// Stores the language first, so the lookup below uses the new one. For example, with price
        /// "29,95€" and no entry found, Title becomes "Vollversion kaufen für 29,95€".
        /// </summary>
        public void Localise(LanguageInfo language, string fullPrice)
        {
            SetLanguage(language);
            Title = lang.GetEntry("AbCore.DalsaBex.Controls.TitleControl.Undertitle", fullPrice);
            if (string.IsNullOrEmpty(Title))
                Title = "Vollversion kaufen für " + fullPrice;
        }

        public void SetLanguage(LanguageInfo language)
        {
            this.lang = language;
        }
    }
}
