using System;
using System.Drawing;
using System.Windows.Forms;
using AbCommons.Enums;
using AlteRex.GUI.Frames;
using Commons.DataManager;
using Commons.DataManager.BrowserTypeFinder;
using Commons.Helper;
using DevExpress.XtraEditors;

namespace GoogleClean.GUI
{
    /// <summary>
    /// About GoogleClean: its version.
    /// </summary>
    public class InfoForm : TextForm
    {
        public InfoForm() : base("GoogleClean.InfoForm")
        {
            TextLabel.Text += Environment.NewLine + Environment.NewLine + "GoogleClean " + VersionInfo.VersionInfo.ApplicationVersionString;
        }
    }
}

namespace GoogleClean
{
    /// <summary>
    /// The Lite edition's dialog offering the full version.
    /// </summary>
    public class BuyFormLite : TextForm
    {
        public BuyFormLite() : base("GoogleClean.BuyFormLite", DialogResult.Cancel, DialogResult.Yes)
        {
        }

        protected override void OnClosed(EventArgs e)
        {
            base.OnClosed(e);
            if (DialogResult != DialogResult.Yes)
                return;
            try
            {
                System.Diagnostics.Process.Start(VersionInfo.VersionInfo.GetBuyURL(StaticLanguageManager.language, LicenseTypeEnum.LITE,
                                                                                   Commons.StaticSettingsKeeper.Settings.ApplicationName));
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }
        }
    }

    /// <summary>
    /// At start, asks the user to close Chrome while it runs: its files can be neither read nor
    /// cleaned then.
    /// </summary>
    public class BrowserClosingForm : TextForm
    {
        private readonly Form owner;

        public BrowserClosingForm(Form owner) : base("GoogleClean.BrowserClosingForm", DialogResult.Ignore, DialogResult.Retry)
        {
            this.owner = owner;
        }

        public void IntialApplicationStartCheck()
        {
            while (BrowserFinder.IsBrowserRunning(BrowserType.CHROME) && ShowDialog(owner) == DialogResult.Retry)
            {
            }
        }
    }
}

namespace GoogleClean.Renderers
{
    /// <summary>
    /// The tool bar in the light style of Windows Vista: a white to light blue gradient.
    /// </summary>
    public class WindowsVistaRenderer : ToolStripProfessionalRenderer
    {
        protected override void OnRenderToolStripBackground(ToolStripRenderEventArgs e)
        {
            using (var brush = new System.Drawing.Drawing2D.LinearGradientBrush(e.AffectedBounds, Color.White, Color.FromArgb(220, 232, 245), 90f))
                e.Graphics.FillRectangle(brush, e.AffectedBounds);
        }
    }
}
