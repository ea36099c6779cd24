using System.Collections.Generic;

namespace AbCommons.Models
{
    /// <summary>
    /// What a program tells about itself at start (written into its log).
    /// </summary>
    public class AppInformation
    {
        public AppInformation()
        {
            Settings = new Dictionary<string, string>();
        }

        public string ApplicationName { get; set; }
        public string Version { get; set; }
        public string ApplicationPath { get; set; }
        public Dictionary<string, string> Settings { get; private set; }
    }
}
