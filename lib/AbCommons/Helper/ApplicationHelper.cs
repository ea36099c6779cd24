using System;
using System.Configuration;
using System.Reflection;
using AbCommons.Models;

namespace AbCommons.Helper
{
    public static class ApplicationHelper
    {
        /// <summary>
        /// The folder of the running program.
        /// </summary>
        public static string GetApplicationPath()
        {
            return AppDomain.CurrentDomain.BaseDirectory;
        }

        /// <summary>
        /// Name, version and folder of the running program with the default of each of its settings.
        /// </summary>
        public static AppInformation CreateAppInformation(SettingsPropertyCollection properties)
        {
            AssemblyName name = (Assembly.GetEntryAssembly() ?? Assembly.GetCallingAssembly()).GetName();
            AppInformation info = new AppInformation();
            info.ApplicationName = name.Name;
            info.Version = name.Version.ToString();
            info.ApplicationPath = GetApplicationPath();
            if (properties != null)
            {
                foreach (SettingsProperty property in properties)
                {
                    info.Settings[property.Name] = Convert.ToString(property.DefaultValue);
                }
            }
            return info;
        }
    }
}
