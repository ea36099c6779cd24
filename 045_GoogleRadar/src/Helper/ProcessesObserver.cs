/*
 * Keeps a set of distinct lowercase names of running processes and compares it with a fresh
 * snapshot once a minute on a Windows Forms timer. For each watched name that was in the old set
 * but is gone from the new one, it pauses two seconds and raises ProcessClosedEvent, then takes
 * the new snapshot as the baseline. Setting Active to false makes ticks do nothing but leaves the
 * timer running.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Threading;
using System.Windows.Forms;
using Commons.Helper;

namespace GoogleRadar.Helper
{
	internal class ProcessesObserver
	{
		public bool Active { get; set; }

		public event EventHandler ProcessClosedEvent;

		/// <summary>
		/// Holds each name once, so a name only counts as closed when its last instance has exited.
		/// </summary>
		private readonly List<string> oldProcessesList = new List<string>();

		public ProcessesObserver()
		{
			// Seeds the baseline, so the first tick can only report names that were running at
			// construction.
			Process[] runningProcesses = Process.GetProcesses();
			foreach (Process runningProcess in runningProcesses)
			{
				if (!oldProcessesList.Contains(runningProcess.ProcessName.ToLower()))
				{
					oldProcessesList.Add(runningProcess.ProcessName.ToLower());
				}
			}

			Active = true;
			System.Windows.Forms.Timer t = new System.Windows.Forms.Timer();
			// Milliseconds, so one comparison per minute; a Windows Forms timer ticks only while a
			// message loop runs.
			t.Interval = 60000;
			t.Tick += CheckForProcessesClosed;
			t.Start();
		}

		public static bool IsGoogleCleanActive()
		{
			Process[] runningProcesses = Process.GetProcesses();

			foreach (Process runningProcess in runningProcesses)
			{
				if (runningProcess.ProcessName.ToLower().Equals("googleclean"))
				{
					return true;
				}

				// Also matches the name with an extension.
				if (runningProcess.ProcessName.ToLower().Equals("googleclean.exe"))
				{
					return true;
				}
			}
			return false;
		}

		private void CheckForProcessesClosed(object sender, EventArgs e)
		{
			if (!Active)
			{
				return;
			}

			try
			{
				Process[] runningProcesses = Process.GetProcesses();
				List<string> newProcesses = new List<string>();
				foreach (Process runningProcess in runningProcesses)
				{
					if (!newProcesses.Contains(runningProcess.ProcessName.ToLower()))
					{
						newProcesses.Add(runningProcess.ProcessName.ToLower());
					}
				}

				// Each watched name missing from the new snapshot raises the event once, so two
				// names closing in one minute raise it twice, each after its own pause.
				foreach (string process in oldProcessesList)
				{
					if (IsGoogleProcess(process))
					{
						if (newProcesses.Contains(process))
						{
							continue;
						}

						// google process closed
						GoogleProcessClosed();
					}
				}
				// Rebuilt from the same snapshot used for the comparison, so a name that closes
				// and reappears within one interval is never reported.
				oldProcessesList.Clear();
				foreach (Process runningProcess in runningProcesses)
				{
					if (!oldProcessesList.Contains(runningProcess.ProcessName.ToLower()))
					{
						string name = runningProcess.ProcessName.ToLower();
						oldProcessesList.Add(name);
					}
				}
			}
			catch (Exception ex)
			{
				// Any failure is logged and swallowed, so later ticks still run.
				Logger.LogException(ex);
			}
		}

		private void GoogleProcessClosed()
		{
			// Blocks the tick's thread for two seconds before notifying; subscribers get a null
			// sender and null args.
			Thread.Sleep(2000);
			if (ProcessClosedEvent != null)
			{
				ProcessClosedEvent(null, null);
			}
		}

		private static bool IsGoogleProcess(string process)
		{
			// Compares exact lowercase names without extension, as built from
			// ProcessName.ToLower(); any other name returns false.
			switch (process)
			{
				case "chrome":
					return true;
				case "googledesktop":
					return true;
				case "googleearth":
					return true;
				case "picasa3":
					return true;
				case "picasa2":
					return true;
				case "picasa1":
					return true;
				case "picasa":
					return true;
				case "firefox":
					return true;
				case "iexplore":
					return true;
				case "safari":
					return true;
				case "navigator":
					return true;
				case "opera":
					return true;
				default:
					return false;
			}
		}
	}
}
