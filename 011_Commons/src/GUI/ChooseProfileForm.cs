using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using Commons.DataManager;
using Commons.DataManager.BrowserTypeFinder;

namespace Commons.GUI
{
    /// <summary>
    /// Lets the user tick the Firefox or Navigator profiles to work on; OK hands them to
    /// UserProfileFinder.
    /// </summary>
    public class ChooseProfileForm : Form
    {
        private readonly CheckedListBox profileList = new CheckedListBox();
        private readonly BrowserType browserType;

        public ChooseProfileForm(List<string> profiles, BrowserType browserType, bool showInTaskbar)
        {
            this.browserType = browserType;
            Text = StaticLanguageManager.language.GetEntry("ChooseProfile");
            ShowInTaskbar = showInTaskbar;
            StartPosition = FormStartPosition.CenterScreen;
            FormBorderStyle = FormBorderStyle.FixedDialog;
            ClientSize = new Size(320, 240);
            profileList.Bounds = new Rectangle(12, 12, 296, 180);
            profileList.CheckOnClick = true;
            foreach (string profile in profiles)
                profileList.Items.Add(profile, true);
            var ok = new Button { Text = StaticLanguageManager.language.GetEntry("OK"), Bounds = new Rectangle(220, 204, 88, 26) };
            ok.Click += OkClick;
            Controls.Add(profileList);
            Controls.Add(ok);
            AcceptButton = ok;
        }

        private void OkClick(object sender, EventArgs e)
        {
            var names = new List<string>();
            foreach (object item in profileList.CheckedItems)
                names.Add(item.ToString());
            if (browserType == BrowserType.NAVIGATOR)
                UserProfileFinder.SetEnabledNavigatorProfile(names);
            else
                UserProfileFinder.SetEnabledFirefoxProfile(names);
            Close();
        }
    }
}
