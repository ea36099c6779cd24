using System.Windows.Forms;
using AbFlexTrans;

namespace DalsaBex.Forms {
    /// <summary>
    /// This form is used when e.g. Lite Program tries to excecute code, that is provided in full version only.
    /// </summary>
    public partial class BlockPremiumFunctionForm : Simple2ChoicesForm {
        /// <summary>
        /// New instance of BlockPremiumFunctionForm.
        /// </summary>
        /// <param name="programName">The lite programm name, e.g. CryptBox Lite.</param>
        /// <param name="language">Language for localization.</param>
        public BlockPremiumFunctionForm(string programName, LanguageInfo language) {
            // Runs after the base constructor's designer code, then shrinks the client area to 578
            // by 294.
            InitializeComponent();
            this.ProgramName = programName;
            this.Title = language.GetEntry("TorteTro.DalsaBex.Forms.BlockPremiumFunctionForm.Title");
            this.LinkYesDescription = language.GetEntry("TorteTro.DalsaBex.Forms.BlockPremiumFunctionForm.LinkYesDescription");
            this.LinkYesText = language.GetEntry("TorteTro.DalsaBex.Forms.BlockPremiumFunctionForm.LinkYesText");
            this.LinkNoText = language.GetEntry("TorteTro.DalsaBex.Forms.BlockPremiumFunctionForm.LinkNoText");
            // The only entry here that takes the program name as a parameter.
            this.LinkNoDescription = language.GetEntry("TorteTro.DalsaBex.Forms.BlockPremiumFunctionForm.LinkNoDescription", programName);
        }
    }
}
