using System;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;
using AbGoogleLib;
using AbCommons.Enums;
using Commons.DataManager;
using Commons.Enums;
using Commons.Helper;
using DevExpress.XtraEditors;

namespace AlteRex.GUI.Frames
{
    /// <summary>
    /// A dialog with a title and a text from the language file and its buttons.
    /// </summary>
    public class TextForm : XtraForm
    {
        protected readonly LabelControl TextLabel = new LabelControl();
        protected readonly FlowLayoutPanel Buttons = new FlowLayoutPanel();

        public TextForm(string key, params DialogResult[] buttons)
        {
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterParent;
            MaximizeBox = MinimizeBox = false;
            ClientSize = new Size(440, 220);
            TextLabel.AutoSize = false;
            TextLabel.Dock = DockStyle.Fill;
            TextLabel.Padding = new Padding(12);
            Buttons.Dock = DockStyle.Bottom;
            Buttons.FlowDirection = FlowDirection.RightToLeft;
            Buttons.Height = 40;
            Controls.Add(TextLabel);
            Controls.Add(Buttons);
            if (StaticLanguageManager.language != null)
            {
                Text = StaticLanguageManager.language.GetEntry(key + ".Title");
                TextLabel.Text = StaticLanguageManager.language.GetEntry(key + ".Text");
            }
            foreach (DialogResult result in buttons.Length == 0 ? new[] { DialogResult.OK } : buttons)
            {
                var button = new SimpleButton { Text = StaticLanguageManager.language != null ? StaticLanguageManager.language.GetEntry(key + "." + result) : result.ToString(), DialogResult = result };
                Buttons.Controls.Add(button);
                if (result == DialogResult.OK || result == DialogResult.Yes)
                    AcceptButton = button;
                else
                    CancelButton = button;
            }
        }
    }

    /// <summary>
    /// Asks before Chrome's remains are removed.
    /// </summary>
    public class RemoveChromeRemainsDialog : TextForm
    {
        public RemoveChromeRemainsDialog() : base("AlteRex.RemoveChromeRemains", DialogResult.Cancel, DialogResult.OK)
        {
        }
    }

    /// <summary>
    /// Explains Google Desktop's remote search ("search across computers", which copies the index
    /// to Google's servers) and switches it when the user agrees.
    /// </summary>
    public class GDesktopRemoteSearchForm : TextForm
    {
        public GDesktopRemoteSearchForm() : base("AlteRex.GDesktopRemoteSearch", DialogResult.Cancel, DialogResult.OK)
        {
        }

        protected override void OnClosed(EventArgs e)
        {
            base.OnClosed(e);
            if (DialogResult == DialogResult.OK)
                AgsTaskManager.SwapSetting(AgsActions.DESKTOP_REMOTE_SEARCHING);
        }
    }

    /// <summary>
    /// The trial's buy dialog: says how long the test runs (or that it is over) and opens the
    /// shop on "Buy".
    /// </summary>
    public class BuyFormTest : TextForm
    {
        public BuyFormTest() : this("AlteRex.BuyForm")
        {
        }

        protected BuyFormTest(string key) : base(key, DialogResult.Cancel, DialogResult.Yes)
        {
        }

        public bool TestingPeriodExceeded { get; set; }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            if (TestingPeriodExceeded && StaticLanguageManager.language != null)
                TextLabel.Text = StaticLanguageManager.language.GetEntry("AlteRex.BuyForm.TestingPeriodExceeded");
        }

        protected override void OnClosed(EventArgs e)
        {
            base.OnClosed(e);
            if (DialogResult != DialogResult.Yes)
                return;
            try
            {
                Process.Start(VersionInfo.VersionInfo.GetBuyURL(StaticLanguageManager.language, LicenseTypeEnum.Demo,
                                                                Commons.StaticSettingsKeeper.Settings.ApplicationName));
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }
        }
    }

    /// <summary>
    /// The second design of the buy dialog, with its own texts.
    /// </summary>
    public class BuyFormTest2 : BuyFormTest
    {
        public BuyFormTest2() : base("AlteRex.BuyForm2")
        {
        }
    }
}

namespace AlteRex.GUI.InfoForms
{
    using AlteRex.GUI.Frames;

    /// <summary>
    /// What GoogleRadar is.
    /// </summary>
    public class GoogleRadarInfoForm : TextForm
    {
        public GoogleRadarInfoForm() : base("AlteRex.GoogleRadarInfo")
        {
        }
    }

    /// <summary>
    /// What Internet Explorer's index.dat files are.
    /// </summary>
    public class IndexDatInfoForm : TextForm
    {
        public IndexDatInfoForm() : base("AlteRex.IndexDatInfo")
        {
        }
    }
}

namespace AlteRex.GUI.Frames
{
    /// <summary>
    /// Asks whether all settings shall be set to the recommended values; "Configure" opens the
    /// options instead.
    /// </summary>
    public class ApplyAllForm : TextForm
    {
        public static event EventHandler ConfigDialogCalled;

        public ApplyAllForm() : base("AlteRex.ApplyAll", DialogResult.Cancel, DialogResult.Retry, DialogResult.OK)
        {
        }

        protected override void OnClosed(EventArgs e)
        {
            base.OnClosed(e);
            if (DialogResult == DialogResult.Retry && ConfigDialogCalled != null)
                ConfigDialogCalled(this, EventArgs.Empty);
        }
    }

    /// <summary>
    /// The first-run question whether browsers may keep storing passwords.
    /// </summary>
    public class AskSavePasswordsDialog : TextForm
    {
        public AskSavePasswordsDialog() : base("AlteRex.AskSavePasswords", DialogResult.No, DialogResult.Yes)
        {
        }

        public bool AllowSavingPasswords
        {
            get { return DialogResult == DialogResult.Yes; }
        }
    }
}
