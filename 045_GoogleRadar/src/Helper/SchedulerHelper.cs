/*
 * Turns logon start-up of an AutoStart entry named "Google Radar Scheduler" on or off for a given
 * user by setting its task-planner flag. Failures are logged and not rethrown, so callers get no
 * sign that the change failed.
 */
using System;
using Commons.Helper;
using Commons.SettingsClasses;

namespace GoogleRadar.Helper
{
	class SchedulerHelper
	{
		/// <summary>
		/// True adds the entry and false removes it; both paths use the same entry name.
		/// </summary>
		public static void SetGoogleRadarStatup(bool startAtLogon, string username)
		{
			if (startAtLogon)
			{
				SetStartAtLogon(username);
			}
			else
			{
				DeleteStartAtLogon(username);
			}
		}

		private static void SetStartAtLogon(string username)
		{
			try
			{
				AutoStart autoStart = new AutoStart("Google Radar Scheduler");
				autoStart.Username = username;
				autoStart.EnabledThroughTaskPlanner = true;
			}
			catch (Exception ex)
			{
				Logger.LogException(ex);
				Logger.LogDebug("Couldn't install Google Radar Scheduler.");
			}
		}

		private static void DeleteStartAtLogon(string username)
		{
			try
			{
				AutoStart autoStart = new AutoStart("Google Radar Scheduler");
				autoStart.Username = username;
				autoStart.EnabledThroughTaskPlanner = false;
			}
			catch (Exception ex)
			{
				Logger.LogException(ex);
				Logger.LogDebug("Couldn't uninstall Google Radar Scheduler.");
			}
		}
	}
}
