/*
 * Declares private delegate types for the Menu partial class: three carry a setting-status change,
 * a started task or found cookie pairs, and two take no arguments.
 */
using System.Collections.Generic;
using AbCookiesLib;
using Commons.Enums;
using DevExpress.XtraEditors;

namespace AlteRex.GUI.Menus
{
	public partial class Menu : XtraUserControl
	{
		/// <summary>
		/// Has the same parameter list as the handler GoogleApplicationStatusControl attaches to
		/// AgsTaskManager.SettingChanged.
		/// </summary>
		private delegate void DelSettingStatusChanged(FeatureStatusType status, AgsActions action, short currentStatus, short presetStatus);

		private delegate void DelTaskStarted(AgsActions action);

		private delegate void DelTrackingCookieFound(List<BrowserCookiePair> pairsList);

		private delegate void d_DisableGoogleRadarPanel();

		private delegate void d_EnableGoogleRadarPanel();
	}
}
