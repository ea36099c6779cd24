using System.Windows.Forms;
using Commons.DataManager.BrowserTypeFinder;

namespace Commons.GUI
{
    /// <summary>
    /// The installed browsers with their versions.
    /// </summary>
    public class InstalledBrowsers : ListView
    {
        public InstalledBrowsers()
        {
            View = View.Details;
            HeaderStyle = ColumnHeaderStyle.None;
            Columns.Add("", 150);
            Columns.Add("", 110);
            foreach (BrowserType type in BrowserFinder.GetInstalledBrowserTypes())
            {
                Browser browser = BrowserFinder.GetBrowserByType(type);
                Items.Add(new ListViewItem(new[] { type.ToString(), browser.BrowserVersion ?? "" }));
            }
        }
    }
}
