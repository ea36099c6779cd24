using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using AbCommons.Models;

namespace AbLog
{
    /// <summary>
    /// The program's log file: &lt;local application data&gt;/&lt;program&gt;/Logs/Log.txt.
    /// </summary>
    public class Log
    {
        private static readonly Log instance = new Log();
        private readonly object locker = new object();
        private string appName;

        public static Log Instance
        {
            get { return instance; }
        }

        public string LogFile
        {
            get
            {
                string name = appName ?? (Assembly.GetEntryAssembly() ?? Assembly.GetExecutingAssembly()).GetName().Name;
                return Path.Combine(Path.Combine(Path.Combine(
                    Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), name), "Logs"), "Log.txt");
            }
        }

        /// <summary>
        /// Names the log after the program and writes what it tells about itself.
        /// </summary>
        public void Startup(AppInformation information)
        {
            appName = information.ApplicationName;
            Write("START", information.ApplicationName + " " + information.Version + " in " + information.ApplicationPath);
            foreach (KeyValuePair<string, string> setting in information.Settings)
            {
                Write("START", setting.Key + " = " + setting.Value);
            }
        }

        public void Info(string message)
        {
            Write("INFO", message);
        }

        public void Warn(string message)
        {
            Write("WARN", message);
        }

        public void Error(string message)
        {
            Write("ERROR", message);
        }

        private void Write(string level, string message)
        {
            lock (locker)
            {
                string file = LogFile;
                Directory.CreateDirectory(Path.GetDirectoryName(file));
                File.AppendAllText(file, DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") + " " + level + " " + message + Environment.NewLine);
            }
        }
    }
}
