using System;
using System.Windows.Forms;
using DevExpress.Skins;
using DevExpress.LookAndFeel;
using DevExpress.UserSkins;
using RalreVex.Environment.Helper;
using DevExpress.XtraEditors;
using System.Diagnostics;
using RalreVex.Environment.Configuration;
using AbFlexTrans;
using AbCommons.Internet;

namespace RalreVex.BuyForms
{
  public partial class UpgradeForm : XtraForm
  {
    public UpgradeForm(bool waitForClosing)
    {      
      InitializeComponent();

      // The close delay is measured from this point, so time spent before the form appears counts
      // toward the wait.
      formShown = DateTime.Now;
      // For languages other than German, ordering by e-mail, post and phone is hidden, and only
      // online ordering remains.
      if (ProgramManager.IsGerman(LanguageManager.Instance.Language) == false)
      {
          lblBuyEmailDescription.Visible = false;
          lnkLblBuyEmail.Visible = false;
          pictureBox4.Visible = false;
          linkLabelMailPurchase.Visible = false;
          pictureBox5.Visible = false;
          lblAdressCompany.Visible = false;
          lblAdressStreet.Visible = false;
          lblAdressCity.Visible = false;
          lblPhoneDesc.Visible = false;
      }

      InitializeProgressBarUsable();
      CheckRegistered();
      
      // The timer runs only in wait mode. Otherwise NoThanksLinkEnabled keeps its initial true and
      // the link closes at once.
      timerWaitForClose.Enabled = waitForClosing;
      if (waitForClosing)
          DisableLink();

      // This runs last so the translated texts replace the designer defaults. It does not touch
      // lblTestEnds, which InitializeProgressBarUsable sets.
      UpdateStrings();
    }

    /// <summary>
    /// Prüft auf Registrierung
    /// </summary>
    private void CheckRegistered()
    {
        // Registered users see the Professional-only notice. The buy-now arrow and registration
        // label are hidden for them, and they are already hidden in the designer by default.
        if (ProgramManager.IsRegistered())
        {
            //Beschreibungstext über fehlende Functions anzeigen
            this.lblProfessionalDescription.Visible = true;
            //Picturebox zum buy now Formular ausblenden
            this.pictureBox2.Visible = false;
            //Buy Now Label ausblenden
            this.lblRegistrationTitle.Visible = false;
        }
    }

    /// <summary>
    /// Sprachstrings aktualisieren
    /// </summary>
    private void UpdateStrings()
    {
        // The window caption and the title label use the same entry, formatted with the full
        // price.
        Text = LanguageManager.Instance.Language.GetEntry("UpgradeForm.lblTitle", ProgramManager.PriceFull(LanguageManager.Instance.Language,RalreVexSettings.Instance.SettingsKeeper));
        lblTitle.Text = LanguageManager.Instance.Language.GetEntry("UpgradeForm.lblTitle", ProgramManager.PriceFull(LanguageManager.Instance.Language, RalreVexSettings.Instance.SettingsKeeper));

        lblDescription.Text = LanguageManager.Instance.GetTranslation("UpgradeForm.lblDescription", "RalreVex Free deaktiviert nach 30 Tagen automatisch einige Funktionen, die nur in der Professional-Version nutzbar sind. Bestellen Sie jetzt, um auch weiterhin in den Genuss dieser Funktionen zu kommen.");

        lblRegistrationTitle.Text = LanguageManager.Instance.GetTranslation("UpgradeForm.lblRegistrationTitle", "Registrierung fällig nach 10 Tagen"); 
        lblProfessionalDescription.Text = LanguageManager.Instance.GetTranslation("UpgradeForm.lblBlockSpecificFunction"); 

        lnkLblBuyOnline.Text = LanguageManager.Instance.Language.GetEntry("UpgradeForm.lnkLblBuyOnline", ProgramManager.PriceFull(LanguageManager.Instance.Language, RalreVexSettings.Instance.SettingsKeeper));
        lblBuyOnlineDescription.Text = LanguageManager.Instance.GetTranslation("UpgradeForm.lblBuyOnlineDescription", "Jetzt ganz einfach online bestellen und sofort downloaden"); 

        lnkLblBuyEmail.Text = LanguageManager.Instance.GetTranslation("UpgradeForm.lnkLblBuyEmail", "Per E-Mail bestellen"); 
        lblBuyEmailDescription.Text = LanguageManager.Instance.GetTranslation("UpgradeForm.lblBuyEmailDescription", "software@shop.example"); 

        lnkLblMoreInformation.Text = LanguageManager.Instance.GetTranslation("UpgradeForm.lnkLblMoreInformation", "Mehr Informationen"); 
        lnkLblMoreAdvantages.Text = LanguageManager.Instance.GetTranslation("UpgradeForm.lnkLblMoreAdvantages", "Weitere Vorteile"); 
        lnkLblClose.Text = LanguageManager.Instance.GetTranslation("UpgradeForm.NoThanks");
    }

    /// <summary>
    /// Hält den Progressbar der Testversion auf dem aktuellen Stand.
    /// </summary>
    private void InitializeProgressBarUsable()
    {
      // Maximum must be set before Value is assigned further down. ProgressBar.Value throws if it
      // is outside Minimum..Maximum. This also replaces the designer's 30.
      this.progressBarUsable.Maximum = (int)Constants.testVersionTimeSpan.TotalDays;

      //Prüft auf laufende Testversion
      if (ProgramManager.ProgramIsInstalledFor(RalreVexSettings.Instance.SettingsKeeper) > Constants.testVersionTimeSpan)
      {
          this.lblTestEnds.Text = LanguageManager.Instance.GetTranslation("UpgradeForm.TestEndsText");
          // Once the installed time exceeds the test span, the bar is shown full and no day count
          // is given.
          progressBarUsable.Value = progressBarUsable.Maximum;
      }
      else
      {
          //Berechnet die Resttestzeit
          TimeSpan timeRest = ProgramManager.ProgramIsInstalledFor(RalreVexSettings.Instance.SettingsKeeper);
          // Example with a 30-day test span and 12.4 days installed: restDays is 17.6, shown as
          // "18". usedDays is Ceiling(12.4) = 13, so the bar stands at 13 of 30.
          var restTimeSpan = Constants.testVersionTimeSpan.Subtract(timeRest);
          double restDays = restTimeSpan.TotalDays;
          if (restDays < 0)
              restDays = 0;

          // Eingesetzte tage, im Progress Bar berücksichtigen
          double usedDays = ((int)Math.Ceiling(timeRest.TotalDays));
          // Clamped into the bar's range so the Value assignment cannot throw.
          if (usedDays >= progressBarUsable.Maximum) usedDays = progressBarUsable.Maximum;
          if (usedDays <= progressBarUsable.Minimum) usedDays = progressBarUsable.Minimum;
          progressBarUsable.Value = (int)usedDays;

          // Registered users get a different text key with the same remaining-days argument.
          if (ProgramManager.IsRegistered() == true)
              this.lblTestEnds.Text = LanguageManager.Instance.Language.GetEntry("UpgradeForm.TestEndsTimeRegistrated", restDays.ToString("0"));
          else
              this.lblTestEnds.Text = LanguageManager.Instance.Language.GetEntry("UpgradeForm.TestEndsTime", restDays.ToString("0"));
      }
    }

    #region Linkmanipulationen

        #region lnkLblClose
        /// <summary>
        /// click Event des Links Nein Danke, weiter. Das Formulare schließt sich wenn der Timer abgefahren ist. Andernfalls wird ein verstecktes Label angezeigt, welche die 
        /// noch fehlende Wartezeit angibt
        /// </summary>
        private void lnkLblClose_MouseClick(object sender, MouseEventArgs e)
        {
            // This is false only while the constructor's wait is running. The click then only
            // reveals the countdown, and the timer tick closes the form later.
            if (NoThanksLinkEnabled == true)
            {              
                this.Close();
            }
            else
            {
                this.lblCountdown.Visible = true;
            }
        }
        #endregion

        #region xtraTabBuyOnline
     /// <summary>
     /// mouseenter Event von xtraTabBuyOnline
     /// </summary>
     private void xtraTabBuyOnline_MouseEnter(object sender, EventArgs e)
     {
         // Icon, link and description share these handlers, so hovering anywhere on the panel
         // underlines the link.
         this.lnkLblBuyOnline.LinkBehavior = LinkBehavior.AlwaysUnderline;
     }
     /// <summary>
     /// mouseleave Event von xtraTabBuyOnline
     /// </summary>
     private void xtraTabBuyOnline_MouseLeave(object sender, EventArgs e)
     {
         this.lnkLblBuyOnline.LinkBehavior = LinkBehavior.HoverUnderline;
     }
     /// <summary>
     /// Mouseclick Event von xtraTabBuyOnline
     /// </summary>
     private void xtraTabBuyOnline_MouseClick(object sender, MouseEventArgs e)
     {
         InternetTools.OpenURL(ProgramManager.GetBuyURL());
     }
        #endregion

        #region xtraTabBuyEmail
     /// <summary>
     /// Mouseenter Event von xtraTabBuyEmail
     /// </summary>
     private void xtraTabBuyEmail_MouseEnter(object sender, EventArgs e)
     {
         this.lnkLblBuyEmail.LinkBehavior = LinkBehavior.AlwaysUnderline;
     }
     /// <summary>
     /// MouseLeave Event von xtraTabBuyEmail
     /// </summary>
     private void xtraTabBuyEmail_MouseLeave(object sender, EventArgs e)
     {
         this.lnkLblBuyEmail.LinkBehavior = LinkBehavior.HoverUnderline;
     }
     /// <summary>
     /// MouseClick Event von xtraTabBuyEmail
     /// </summary>
     private void xtraTabBuyEmail_MouseClick(object sender, MouseEventArgs e)
     {
         // The mailto address comes from the "UpgradeForm.BuyEmail" translation, not from the
         // label text. Any exception from Process.Start, such as when no mail handler is present,
         // is swallowed, so the click then does nothing.
         try { System.Diagnostics.Process.Start("mailto:"+LanguageManager.Instance.GetTranslation("UpgradeForm.BuyEmail")); }
         catch { }
     }
        #endregion

        #region xtraTabMoreInfo
        /// <summary>
        /// Mouseclick Event von xtraTabMoreInfo
        /// </summary>
        private void xtraTabMoreInfo_MouseClick(object sender, MouseEventArgs e)
    {
        // Modal, so this form waits until the comparison dialog closes.
        DifferenceForm tmp = new DifferenceForm();
        tmp.ShowDialog();
    }
        /// <summary>
        /// Mouseenter Event von xtraTabMoreInfo
        /// </summary>
        private void xtraTabMoreInfo_MouseEnter(object sender, EventArgs e)
    {
        lnkLblMoreInformation.LinkBehavior = LinkBehavior.AlwaysUnderline;
    }
        /// <summary>
        /// MouseLeave Event von xtraTabMoreInfo
        /// </summary>
        private void xtraTabMoreInfo_MouseLeave(object sender, EventArgs e)
    {
        lnkLblMoreInformation.LinkBehavior = LinkBehavior.HoverUnderline;
    }
        #endregion
    
        #region xtraTabMoreAdvantages
       /// <summary>
       /// MouseClick Event von xtraTabMoreAdvantages
       /// </summary>
       private void xtraTabMoreAdvantages_MouseClick(object sender, MouseEventArgs e)
    {
        DifferenceForm tmp = new DifferenceForm();
        tmp.ShowDialog();
    }
       /// <summary>
       /// Mouseenter Event von xtraTabMoreAdvantages
       /// </summary>
       private void xtraTabMoreAdvantages_MouseEnter(object sender, EventArgs e)
    {
        lnkLblMoreAdvantages.LinkBehavior = LinkBehavior.AlwaysUnderline;
    }
        /// <summary>
        /// Mouseleave Event von xtraTabMoreAdvantages
        /// </summary>
       private void xtraTabMoreAdvantages_MouseLeave(object sender, EventArgs e)
    {
        lnkLblMoreAdvantages.LinkBehavior = LinkBehavior.HoverUnderline;
    }
        #endregion

       private void lnkLblMoreAdvantages_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
       {
       }
       #endregion    

    /// <summary>
    /// Timerfunktion, die bestimmt, ob das Formulare noch weiter angezeigt werden muss, oder nicht
    /// Es checkt die Ablaufzeit, und setzt NoThanksLinkEnabled entsprechend auf false oder true.
    /// Im Label wird die Wartezeit angegeben.
    /// </summary>
    private void timerWaitForClose_Tick(object sender, EventArgs e)
    {
        // The wait counts from formShown, set in the constructor, not from the first tick. With
        // 2.3 s elapsed, secondsLeft is 4.7 and the label shows "4.7".
        double waitSeconds = 7; 
        double shownSeconds = DateTime.Now.Subtract(formShown).TotalSeconds;
        double secondsLeft = waitSeconds - shownSeconds;
        // en-US number format makes the decimal separator always '.', whatever the UI culture is.
        System.Globalization.NumberFormatInfo nfi = new System.Globalization.CultureInfo("en-US", false).NumberFormat;

        this.lblCountdown.Text = LanguageManager.Instance.Language.GetEntry("UpgradeForm.lblPleaseWait", secondsLeft.ToString("0.0", nfi));

        //Wurde die Wartezeit abgelaufen wird der Timer ausgeschaltent, NoThanksLinkEnabled auf true gesetzt und das Label unsichtbar gemacht
        if (secondsLeft <= 0)
        {
            // Stopping the timer keeps later ticks from calling EnableLink or Close again.
            timerWaitForClose.Enabled = false;
            EnableLink();
            // A visible countdown means the user already clicked "No thanks" during the wait. That
            // click is honoured here by closing once time is up. This check must run before the
            // label is hidden below.
            if (this.lblCountdown.Visible == true)
                this.Close();
            this.lblCountdown.Visible = false;
        }
    }
    #region NichtBenötigt
    private void xtraTabPage1_Paint(object sender, PaintEventArgs e)
    {

    }

    /// <summary>
    /// Kaufen Knopf wird geklickt
    /// </summary>
    private void pictureBox2_Click(object sender, EventArgs e)
    {
        ExpiredForm tmp = new ExpiredForm();
        tmp.ShowDialog();

        // After ExpiredForm closes, the registration state may have changed, so the visibility and
        // trial display are rebuilt.
        CheckRegistered();      
        InitializeProgressBarUsable();
    }

    private void lblRegistrationTitle_Click(object sender, EventArgs e)
    {
        ExpiredForm tmp = new ExpiredForm();
        tmp.ShowDialog();

        CheckRegistered();
        InitializeProgressBarUsable();
    }    
    #endregion
  }
}
