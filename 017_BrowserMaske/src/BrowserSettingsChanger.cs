using Commons.DataManager.BrowserTypeFinder;
using Commons.Helper;
using BrowserLibs.Settings.Interfaces;
using UserAgents = BrowserLibs.DataManager.StaticDataManager;

namespace BrowserMaske
{
    /// <summary>
    /// While active, gives a browser a new anonymous user agent each time it starts or closes;
    /// switched off, it gives every browser its own user agent back.
    /// </summary>
    internal class BrowserSettingsChanger
    {
        private bool active = true;

        public event BrowserDetectedDelegate BrowserAnonymized;

        public bool Active
        {
            get { return active; }
            set
            {
                if (active && !value)
                    AnonymizeAll(false);
                active = value;
            }
        }

        public void RegisterEvents(BrowserObserver observer)
        {
            observer.BrowserRunningDetected += BrowserChanged;
            observer.BrowserClosedDetected += BrowserChanged;
        }

        private void BrowserChanged(BrowserType browser)
        {
            if (!active || !Anonymize(browser, true))
                return;
            if (BrowserAnonymized != null)
                BrowserAnonymized(browser);
        }

        public static void AnonymizeAll(bool anonymize)
        {
            Anonymize(BrowserType.INTERNET_EXPLORER, anonymize);
            Anonymize(BrowserType.FIREFOX_3, anonymize);
            Anonymize(BrowserType.CHROME, anonymize);
        }

        private static bool Anonymize(BrowserType browser, bool anonymize)
        {
            IAnonymizeUserAgent anonymizer = browser == BrowserType.CHROME ? UserAgents.ChromeUserAgentAnonymizer
                                             : browser == BrowserType.FIREFOX_3 ? UserAgents.Ff3UserAgentAnonymizer
                                             : UserAgents.IeUserAgentAnonymizer;
            try
            {
                anonymizer.Anonymize(anonymize);
                return true;
            }
            catch (System.Exception ex)
            {
                Logger.LogException(ex);
                return false;
            }
        }
    }
}
