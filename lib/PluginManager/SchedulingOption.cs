using System.Collections.Generic;
using Commons.DataManager.BrowserTypeFinder;

namespace Commons.DataManager
{
    /// <summary>
    /// A job a plug-in offers for scheduled runs; the scheduler shows its title and description and
    /// lets it run on the browsers chosen.
    /// </summary>
    public abstract class SchedulingOption
    {
        protected SchedulingOption(string optionName)
        {
            Title = optionName;
            Description = "";
        }

        public string Title { get; set; }
        public string Description { get; set; }

        /// <summary>
        /// The installed browsers the job can run on.
        /// </summary>
        public List<Browser> Browsers
        {
            get
            {
                var browsers = new List<Browser>();
                foreach (BrowserType type in BrowserFinder.GetInstalledBrowserTypes())
                    browsers.Add(BrowserFinder.GetBrowserByType(type));
                return browsers;
            }
        }

        public virtual string GetExecutionReason()
        {
            return Description;
        }

        public abstract List<BrowserType> ExecuteSchedulingOption(bool browserStatus, List<BrowserType> installedBrowsers,
                                                                  string browserDirectory, List<string> firefoxProfiles,
                                                                  List<string> netscapeProfiles);
    }
}
