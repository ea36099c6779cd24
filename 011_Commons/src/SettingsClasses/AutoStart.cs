/*
 * Manages a logon autostart entry in the Windows Task Scheduler and saves three on/off preferences
 * to a small text file. AutoStart opens the scheduled task by name on every property access, so
 * what it reports comes from the scheduler rather than a cached copy. Enabling the entry creates
 * or reuses the task and rewrites its settings. The second class keeps static fields that each
 * getter reloads from the file and each setter writes back, all under one lock, and it retries
 * failed file access a few times. One further flag is stored through the shared settings keeper
 * instead of the file.
 */
using System;
using System.IO;
using System.Windows.Forms;
using Commons.Encryption;
using Commons.Helper;
using Microsoft.Win32;
using TaskScheduler;
using Task = TaskScheduler.Task;

namespace Commons.SettingsClasses
{
	public class AutoStart
	{
		/// <summary>
		/// Null when the scheduler could not be opened in the constructor; each member then fails
		/// inside its own try block and falls back to false, an empty string or a log entry.
		/// </summary>
		private readonly ScheduledTasks _tasks;
		private Task _task;
		private readonly string _path;
		private readonly string _name;
		/// <summary>
		/// Account the task runs under; it is read only when the setter enables the task, and null
		/// falls back to the current Windows user name.
		/// </summary>
		public string Username;

		public AutoStart(string name)
            : this(name, Application.ExecutablePath)
        {
		}

        public AutoStart(string name, string path)
        {
            // Lower-cased once here so the getter can compare it with the task's lower-cased
            // ApplicationName, which makes the match case-insensitive: C:\App\X.exe and
            // c:\app\x.exe count as the same program.
            _path = path.ToLower();
            _name = name;

            try
            {
                _tasks = new ScheduledTasks();
            }
            catch
            {
                Logger.LogError(string.Format("Scheduled Tasks can not create or read by AutoStart procedures for name {0}, path {1}.", name, path));
            }
        }

        public bool EnabledThroughTaskPlanner
		{
			get
			{
			    try
			    {
			        // The task is reopened on every read, so changes made in the scheduler are
			        // seen; any failure, including a null scheduler, reports the entry as not
			        // enabled.
			        _task = _tasks.OpenTask(_name);
			    }
                catch
                {
                    Logger.LogError(string.Format("Scheduled Task {0} cannot be read. Path is {1}.", _name, _path));
                    return false;
                }
			    if (_task != null)
                {
				    // A task with this name that launches some other executable still counts as
				    // disabled.
				    if (_task.ApplicationName.ToLower() == _path)
                    {
					    return true;
                    }
                    return false;
                }
                return false;
			}
			set
			{
			    try
			    {
                    if (value)
                    {
                        try
                        {
                            // An ArgumentException from CreateTask is handled by opening the task
                            // with the same name instead, so enabling twice reuses one task; if
                            // opening fails as well, the setter returns without logging.
                            _task = _tasks.CreateTask(_name);
                        }
                        catch (ArgumentException)
                        {
                            try
                            {
                                _task = _tasks.OpenTask(_name);
                            }
                            catch
                            {
                                return;
                            }
                        }
                        catch(System.Exception) // catch anything and write it to log file
                        {
                            Logger.LogError(string.Format("Scheduled Task {0} cannot be created or opened. Path is {1}.", _name, _path));
                            return;
                        }
                        
                        // Every setting is rewritten whether the task is new or reused, so
                        // enabling restores this configuration either way.
                        _task.ApplicationName = _path;
                        _task.Flags = TaskFlags.RunOnlyIfLoggedOn;
                        string tmpUsername = (Username != null ? Username : Environment.UserName);                        
                        // A null password is passed; the flag set above limits the task to running
                        // only while the user is logged on.
                        _task.SetAccountInformation(tmpUsername, null);
                        _task.IdleWaitMinutes = 0;
                        _task.Priority = System.Diagnostics.ProcessPriorityClass.High;
                        // Clearing first leaves exactly one logon trigger, so repeated enabling
                        // does not stack triggers.
                        _task.Triggers.Clear();
                        OnLogonTrigger ol = new OnLogonTrigger();
                        _task.Triggers.Add(ol);
                        _task.Save();
                        _task.Close();
                    }
                    else
                    {
                        // Disabling removes the task by name; any failure lands in the outer catch
                        // and is logged.
                        _tasks.DeleteTask(_name);
                    }
                }
                catch(System.Exception ex) // catch anything and write it to log file
                {
                    Logger.LogException(ex);
                    Logger.LogError(string.Format("Scheduled Task {0} cannot be created or opened. Path is {1}.", _name, _path));
                }
			}
		}

		/// <summary>
		/// The task must already exist, so enable the entry first; with no task the setter changes
		/// nothing and the getter returns an empty string.
		/// </summary>
		public string CommandlineParameters
		{
			get
			{
				var retval = string.Empty;
                try
                {
                    _task = _tasks.OpenTask(_name);
                }
                catch
                {
                    Logger.LogError(string.Format("Scheduled Task {0} cannot be opened. Path is {1}. Commandline Parameters cannot be saved.", _name, _path));
                    return string.Empty;
                }
				if (_task != null)
				{
					retval = _task.Parameters;
					_task.Close();
				}
				return retval;
			}
			set
			{
                try
                {
                    _task = _tasks.OpenTask(_name);
                }
                catch
                {
                    Logger.LogError(string.Format("Scheduled Task {0} cannot be opened. Path is {1}. Commandline Parameters cannot be saved.", _name, _path));
                    return;
                }
				if (_task != null)
				{
					_task.Parameters = value;
					_task.Save();
					_task.Close();
				}
			}
		}
	}

    /// <summary>
    /// Holds preferences only in static members, and the private constructor blocks instances. The
    /// field initializers supply the defaults that are written when the file does not exist yet:
    /// found and deleted traces shown, no start at logon.
    /// </summary>
    public class GoogleRadarSettings
    {
        /// <summary>
        /// Guards both file reads and file writes. Monitor locks are re-entrant, so readData can
        /// call saveData and take the lock again on the same thread.
        /// </summary>
        private static readonly object myLock = new object();

        private static bool showTracesDeleted = true;
        private static bool showTracesFound = true;
        private static bool startAtLogon = false;
 
        // Constructor
        private GoogleRadarSettings()
        {
            startAtLogon = false;
            showTracesFound = showTracesDeleted = true;
        }

        public static bool StartAtLogon
        {
            get
            {
                readData();
                return startAtLogon;
            }
            set
            {
                // Reading first refreshes the other two fields from the file, so saveData writes
                // them back unchanged and only this value differs.
                readData();
                startAtLogon = value;
                saveData();
            }
        }

        public static bool ShowTracesFound
        {
            get
            {
                readData();
                return showTracesFound;
            }
            set
            {
                readData();
                showTracesFound = value;
                saveData();
            }
        }

        public static bool ShowTracesDeleted
        {
            get
            {
                readData();
                return showTracesDeleted;   
            }
            set
            {
                readData();
                showTracesDeleted = value;
                saveData();
            }
        }

        /// <summary>
        /// Stored in the shared settings keeper rather than the file, and true when no entry
        /// exists.
        /// </summary>
        public static bool BrowserMaskEnabled
        {
            get
            {
                return StaticSettingsKeeper.Settings.Sk.GetValue("BrowserMask.Enabled", true);
            }
            set
            {
                StaticSettingsKeeper.Settings.Sk.SetEntry("BrowserMask.Enabled", value);
            }
        }

        /// <summary>
        /// Writes the three flags one per line in the fixed order found, deleted, logon, which
        /// readData depends on; it makes up to four attempts 500 ms apart and stops after the first
        /// success.
        /// </summary>
        private static void saveData()
        {
            for (int j = 0; j <= 3; j++)
            {
                try
                {
                    lock (myLock)
                    {
                        // get backup file directory
                        string directory = Environment.GetFolderPath(
                                    Environment.SpecialFolder.LocalApplicationData) + @"\Google Radar";

                        // build backup file string
                        string file = directory + @"\GoogleRadarStartup.bin";

                        if (!Directory.Exists(directory))
                            Directory.CreateDirectory(directory);

                        // Passing false overwrites instead of appending, so a successful write
                        // leaves exactly three lines.
                        using (StreamWriter sw = new StreamWriter(file, false))
                        {
                            sw.WriteLine(showTracesFound ? "True" : "False");
                            sw.WriteLine(showTracesDeleted ? "True" : "False");
                            sw.WriteLine(startAtLogon ? "True" : "False");
                            sw.Close();
                        }
                    }
                    break;
                }
                catch (Exception ex)
                {
                    // After a failure it waits and retries; if the fourth attempt fails too, the
                    // error is logged and the values stay unsaved.
                    System.Threading.Thread.Sleep(500);
                    Logger.LogException(ex);
                }
            }//for loop
        }

        /// <summary>
        /// Loads the three flags from the file, making up to four attempts 400 ms apart.
        /// </summary>
        private static void readData()
        {
            for (int j = 0; j <= 3; j++)
            {
                try
                {
                    lock (myLock)
                    {
                        // get backup file directory
                        string directory = Environment.GetFolderPath(
                                    Environment.SpecialFolder.LocalApplicationData) + @"\Google Radar";

                        // build backup file string
                        string file = directory + @"\GoogleRadarStartup.bin";

                        if (!Directory.Exists(directory))
                            Directory.CreateDirectory(directory);

                        // A missing file is first created from the current in-memory values (the
                        // defaults at first), so the read below finds three lines.
                        if (!File.Exists(file))
                            saveData();

                        lock (myLock)
                        {
                            using (StreamReader sr = new StreamReader(file))
                            {
                                // Only the exact text True sets a flag; any other line, such as
                                // "true", gives false. A missing line makes ReadLine return null,
                                // and the exception this causes triggers a retry.
                                showTracesFound = (sr.ReadLine().Equals("True")) ? true : false;
                                showTracesDeleted = (sr.ReadLine().Equals("True")) ? true : false;
                                startAtLogon = (sr.ReadLine().Equals("True")) ? true : false;
                                sr.Close();
                            }
                        }
                    }
                    break;
                }
                catch (Exception ex)
                {
                    System.Threading.Thread.Sleep(400);
                    Logger.LogException(ex);
                    // When the last attempt fails, the file is rewritten from the current fields.
                    // For example, a file holding only two lines fails four times and is then
                    // replaced with three, so later reads can succeed.
                    if (j == 3)
                        saveData();
                }
            }//for loop
        }
    }
}
