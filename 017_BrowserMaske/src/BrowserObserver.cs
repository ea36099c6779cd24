using System.Collections.Generic;
using System.Threading;
using Commons.DataManager.BrowserTypeFinder;

namespace BrowserMaske
{
    internal delegate void BrowserDetectedDelegate(BrowserType browser);

    /// <summary>
    /// Looks every two seconds whether Internet Explorer, Firefox and Chrome run, and tells when one
    /// starts or closes. A browser not seen yet counts as closed.
    /// </summary>
    internal class BrowserObserver
    {
        private static readonly BrowserType[] Watched = { BrowserType.INTERNET_EXPLORER, BrowserType.FIREFOX_3, BrowserType.CHROME };
        private readonly Dictionary<BrowserType, bool> running = new Dictionary<BrowserType, bool>();
        private Timer timer;

        public event BrowserDetectedDelegate BrowserClosedDetected;
        public event BrowserDetectedDelegate BrowserRunningDetected;

        public void Start()
        {
            timer = new Timer(state => Check(), null, 0, 2000);
        }

        /// <summary>
        /// Forgets what was seen, so running browsers are told again.
        /// </summary>
        public void Reset()
        {
            lock (running)
                running.Clear();
        }

        internal void Check()
        {
            foreach (BrowserType type in Watched)
            {
                bool now = BrowserFinder.IsBrowserRunning(type);
                lock (running)
                {
                    bool was;
                    running.TryGetValue(type, out was);
                    if (was == now)
                        continue;
                    running[type] = now;
                }
                BrowserDetectedDelegate handler = now ? BrowserRunningDetected : BrowserClosedDetected;
                if (handler != null)
                    handler(type);
            }
        }
    }
}
