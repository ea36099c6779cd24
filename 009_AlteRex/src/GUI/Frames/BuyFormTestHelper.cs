/*
 * Shows one of two modal buy dialogs unless the application is exiting, with a lock-guarded flag
 * set before the dialog and cleared in the finally block. The variant depends on a stored
 * "ShowNewBuyForm" setting, which is only consulted when the lowercased culture string contains
 * "de" and IsForZalneTia is false.
 */
using System;
using System.Linq;
using System.Windows.Forms;

namespace AlteRex.GUI.Frames
{
	public static class BuyFormTestHelper
	{
		private static readonly object SyncLock = new object();

		private static bool _showing;

		public static void ShowBuyForm(bool testingPeriodExceeded)
		{
			if (Commons.DataManager.StaticDataManager.ForceApplicationExit)
				return;

			try
			{
				lock (SyncLock)
				{
					if (_showing)
						return;

					_showing = true;
				}

				var showNewBuyForm = GetShowNewBuyFormStatus();

				DevExpress.XtraEditors.XtraForm buyForm;

				if (!showNewBuyForm)
				    buyForm = new BuyFormTest {TestingPeriodExceeded = testingPeriodExceeded};
				else
				    buyForm = new BuyFormTest2 {TestingPeriodExceeded = testingPeriodExceeded};

				buyForm.ShowDialog();
			}
			finally
			{
				lock (SyncLock)
					_showing = false;
			}
		}

		public static void ShowBuyForm()
		{
			ShowBuyForm(false);
		}

		/// <summary>
		/// Chooses the newer form only when every check passes and the setting reads exactly
		/// "true".
		/// </summary>
		private static bool GetShowNewBuyFormStatus()
		{
			try
			{
				if (!Commons.DataManager.StaticLanguageManager.language.LanguageCultureString.ToLower().Contains("de"))
					return false;

				if (Commons.Encryption.Crypt.IsForZalneTia)
					return false;

				var setting = Commons.StaticSettingsKeeper.Settings.Sk.GetEntry("ShowNewBuyForm");

				if (setting == null)
				{
					// On first use, the variant is picked at random: an even tick count stores
					// "true" and an odd one stores "false", and later calls reuse that value.
					var temp = DateTime.Now.Ticks%2 == 0 ? "true" : "false";

					Commons.StaticSettingsKeeper.Settings.Sk.SetEntry("ShowNewBuyForm", temp);
					// Reads the entry back so setting is no longer null before Value is used.
					setting = Commons.StaticSettingsKeeper.Settings.Sk.GetEntry("ShowNewBuyForm");
				}

				return setting.Value.Equals("true");
			}
			catch (Exception)
			{
				// Any exception falls back to the older form.
				return false;
			}
		}
	}
}
