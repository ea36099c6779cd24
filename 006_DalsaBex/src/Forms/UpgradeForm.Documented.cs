/*
 * Builds an upgrade dialog around an embedded upgrade control whose title, links, remaining-time
 * display and benefit list are exposed as pass-through properties. The constructor records how
 * much of the window lies outside the control, listens for the control's height reports and
 * resizes the window so the close button row stays below it. Add methods fill the control's
 * sections, and Localise sets the window title and close button from the language and price before
 * handing both on to the control. The close button carries a Cancel dialog result, so it ends a
 * modal showing without extra code.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using DalsaBex.Controls;
using DalsaBex.Controls.Benefits;
using DalsaBex.Controls.Links;
using DalsaBex.Controls.RemainingTime;
using AbFlexTrans;
using AbSettingsKeeper;
using DevExpress.XtraEditors;
using System.Drawing;

namespace DalsaBex.Forms
{
    public partial class UpgradeForm : XtraForm
    {
        /// <summary>
        /// Part of the window height not taken by the control: borders, title bar and the row
        /// holding the close button.
        /// </summary>
        private int additionalFormHeight;

        /// <summary>
        /// Überschrift
        /// </summary>
        public TitleControl TitleControl
        {
            get { return upgradeControl1.TitleControl; }
            set { upgradeControl1.TitleControl = value; }
        }

        /// <summary>
        /// Link oben rechts
        /// </summary>
        public SmallLink SmallLink
        {
            get { return upgradeControl1.SmallLink; }
            set { upgradeControl1.SmallLink = value; }
        }

        /// <summary>
        /// Jetzt kaufen (großer Link)
        /// </summary>
        public BigCommandLink BigCommandLink
        {
            get { return upgradeControl1.BigCommandLink; }
            set { upgradeControl1.BigCommandLink = value; }
        }

        /// <summary>
        /// TestControl. Hier wird die verbliebene Zeit angezeigt
        /// </summary>
        public RemainingTimeControl RemainingTimeControl
        {
            get { return upgradeControl1.RemainingTimeControl; }
            set { upgradeControl1.RemainingTimeControl = value; }
        }

        /// <summary>
        /// Gives callers direct access to the control's benefit list, or lets them replace it.
        /// </summary>
        public BenefitListControl BenefitListControl
        {
            get { return upgradeControl1.BenefitListControl; }
            set { upgradeControl1.BenefitListControl = value; }
            
        }

        /// <summary>
        /// Adresse in der Fußzeile anzeigen
        /// </summary>
        public bool ShowAddressControl
        {
            get { return upgradeControl1.ShowAddressControl; }
            set { upgradeControl1.ShowAddressControl = value; }
        }

        public UpgradeForm(LanguageInfo languageInfo, string fullPrice, string bigLinkURL)
        {
            InitializeComponent();
            // Measured right after the designer layout: if Height is 364 and the control is 276
            // tall, this is 88.
            additionalFormHeight = Height - upgradeControl1.Height;
            // Subscribed before AutoShowAdressControl and Localise run, so any height report they
            // cause already resizes the window.
            upgradeControl1.heightChanged += new UpgradeControl.HeightChangedDelegate(upgradeControl1_heightChanged);
            upgradeControl1.BigCommandLink.URL = bigLinkURL;
            upgradeControl1.AutoShowAdressControl();
            Localise(languageInfo, fullPrice);
        }

        /// <summary>
        /// Can be called again later to switch language or price.
        /// </summary>
        public void Localise(LanguageInfo languageInfo, string fullPrice)
        {
            btnClose.Text = languageInfo.GetEntry("AbCore.DalsaBex.Forms.UpgradeForm.btnClose");
            // The window title is built from an entry that takes the full price as its parameter.
            Text = languageInfo.GetEntry("AbCore.DalsaBex.Controls.UpgradeControl.lblBuyHead", fullPrice);
            upgradeControl1.Localise(languageInfo, fullPrice);
        }

        private void upgradeControl1_heightChanged(int height)
        {
            // With additionalFormHeight 88 and a reported height of 350, the window becomes 438
            // tall; the bottom-anchored button follows.
            Height = additionalFormHeight + height;
        }

        /// <summary>
        /// Formular Icon anzeigen. ICO verwenden
        /// </summary>
        /// <param name="icon"></param>
        public void ShowFormIcon(Icon icon)
        {
            // The designer hides the icon, so it appears only after this call.
            Icon = icon;
            ShowIcon = true;
        }

        /// <summary>
        /// Benefints hinzufügen
        /// </summary>
        /// <param name="benefits"></param>
        public void AddBenefits(IEnumerable<string> benefits)
        {
            upgradeControl1.AddBenefits(benefits);
        }

        /// <summary>
        /// Restldauer hinzufügen (nur bei Demo-Versionen)
        /// </summary>
        /// <param name="programTestTime"></param>
        /// <param name="settingsKeeper"></param>
        public void AddRemainingTime(TimeSpan programTestTime, SettingsKeeper settingsKeeper)
        {
            upgradeControl1.AddRemainingTime(programTestTime, settingsKeeper);
        }

        /// <summary>
        /// kleiner Link hinzufügen 
        /// </summary>
        /// <param name="url"></param>
        public void AddSmallLink(string url)
        {
            upgradeControl1.AddSmallLink(url);
        }
    }
}
