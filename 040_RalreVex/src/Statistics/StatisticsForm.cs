/*
 * Handles the statistics form's two link clicks: resetting the saved totals after a translated
 * yes/no prompt, and opening an external information page.
 */
using System.Windows.Forms;
using DevExpress.XtraTab;

namespace RalreVex.Statistics {
	public partial class StatisticsForm : DevExpress.XtraEditors.XtraForm {
		
		#region private void hyperLinkEdit1_OpenLink()
		private void hyperLinkEdit1_OpenLink(object sender, DevExpress.XtraEditors.Controls.OpenLinkEventArgs e) {
			if (MessageBox.Show(AbFlexTrans.LanguageManager.Instance.GetTranslation("StatisticsForm.ConfirmResetData"), "Info", MessageBoxButtons.YesNo) == DialogResult.Yes) {
				Statistics.Instance.ResetData();
			}
			// Runs whether or not the user confirmed, so after a reset the labels and progress bar
			// show the cleared totals.
			UpdateData();
		}
		#endregion
		#region private void linkMoreInfo_OpenLink()
		private void linkMoreInfo_OpenLink(object sender, DevExpress.XtraEditors.Controls.OpenLinkEventArgs e) {
			AbCommons.Internet.InternetTools.OpenURL("http://www.papiernetz.de");
		}
		#endregion
	}
}
