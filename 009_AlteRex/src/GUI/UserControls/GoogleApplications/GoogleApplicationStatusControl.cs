/*
 * Shows one Google application's logo and name, plus the percentage of its reported settings
 * counted as secured. It listens to AgsTaskManager.SettingChanged, ignores actions that belong to
 * other application types, and keeps each action's latest status. On each update it recomputes the
 * percentage over every action seen so far. The label is updated on the UI thread, because events
 * may arrive from another thread. When NormalProgramStart is false, construction stops after the
 * layout and nothing is subscribed.
 */
using System;
using System.Collections.Generic;


using AbGoogleLib;
using AlteRex.GUIlogic.Helpers;
using Commons.DataManager;
using Commons.Enums;
using Commons.Helper;
using DevExpress.XtraEditors;

namespace AlteRex.GUI.UserControls.GoogleApplications
{
	public class GoogleApplicationStatusControl : XtraUserControl
	{
		/// <summary>
		/// Stays 0 until the first event for this application type arrives.
		/// </summary>
		private int percentSecured;
		private System.ComponentModel.IContainer components;
		private AbGUIElements.AbLabel lblAppname;
		private AbGUIElements.AbPictureEdit picLogo;
		private DevExpress.XtraTab.XtraTabControl xtraTabControl1;
		private DevExpress.XtraTab.XtraTabPage xtraTabPage1;
		private AbGUIElements.AbLabel lblPercent;

		/// <summary>
		/// One entry per action; a later status replaces the earlier one, and entries are never
		/// removed.
		/// </summary>
		private readonly Dictionary<AgsActions, FeatureStatusType> actionsStatusMapping = new Dictionary<AgsActions, FeatureStatusType>();

		public GoogleApplicationStatusControl(GoogleApplicationType gat)
		{
			InitializeComponent();
			if(!StaticDataManager.NormalProgramStart)
			{
				return;
			}

			ApplicationType = gat;
			LocalizeFromDesigner();
			picLogo.Image = LogoProvider.GetLogo(gat);
			lblAppname.Text = EnumHelper.GetGoogleApplicationTypeEnumName(gat);

			// LocalizeFromDesigner runs before the enum name is set, so lblAppname keeps the
			// enum name set above.
			AgsTaskManager.SettingChanged += SettingStatusChanged;
		}

		public int PercentSecured
		{
			get { return percentSecured; }
		}

		private GoogleApplicationType ApplicationType
		{
			get;
			set;
		}

		private void LocalizeFromDesigner()
		{
			try
			{
				lblAppname.Text = StaticLanguageManager.language.GetEntry("GoogleApplicationStatusControl.Designer.this.lblAppname");
				xtraTabPage1.Text = StaticLanguageManager.language.GetEntry("GoogleApplicationStatusControl.Designer.this.xtraTabPage1");
				lblPercent.Text = StaticLanguageManager.language.GetEntry("GoogleApplicationStatusControl.Designer.this.lblPercent");
			}
			catch(Exception ex)
			{
				Logger.LogException(ex);
			}
		}

		/// <summary>
		/// Both SET_TO_DEFINED and NO_INFO count as secured. Integer division truncates, so two
		/// secured actions out of three give 200 / 3 = 66%.
		/// </summary>
		private void SettingStatusChanged(FeatureStatusType status, AgsActions action, short currentStatus, short presetStatus)
		{
			GoogleApplicationType gaType = AgsEnumHelper.GetGoogleApplicationTypeForAction(action);
			if (gaType != ApplicationType)
				return;

			if (!actionsStatusMapping.ContainsKey(action))
			{
				actionsStatusMapping.Add(action, status);
			}
			else
			{
				actionsStatusMapping[action] = status;
			}

			int countSecured = 0;
			foreach (var kvPair in actionsStatusMapping)
			{
				if (kvPair.Value == FeatureStatusType.SET_TO_DEFINED || kvPair.Value == FeatureStatusType.NO_INFO)
				{
					countSecured++;
				}
			}
			int setToPresetPercent = actionsStatusMapping.Count > 0 ? (countSecured * 100) / actionsStatusMapping.Count : 0;
			percentSecured = setToPresetPercent;
			DisplayPercent(setToPresetPercent);
		}

		private delegate void DelCalculatePercent(int setToPresetPercent);

		private void DisplayPercent(int setToPresetPercent)
		{
			// Off the UI thread, the call re-enters itself through Invoke and waits for the UI
			// thread to run it.
			if(InvokeRequired)
			{
				Invoke(new DelCalculatePercent(DisplayPercent),new object[]{setToPresetPercent});
				return;
			}
			lblPercent.Text = setToPresetPercent + "%";
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		private void InitializeComponent()
		{
			lblAppname = new AbGUIElements.AbLabel();
			picLogo = new AbGUIElements.AbPictureEdit();
			xtraTabControl1 = new DevExpress.XtraTab.XtraTabControl();
			xtraTabPage1 = new DevExpress.XtraTab.XtraTabPage();
			lblPercent = new AbGUIElements.AbLabel();
			((System.ComponentModel.ISupportInitialize)xtraTabControl1).BeginInit();
			xtraTabControl1.SuspendLayout();
			xtraTabPage1.SuspendLayout();
			SuspendLayout();
			// 
			// lblAppname
			// 
			lblAppname.Alignment = DevExpress.Utils.HorzAlignment.Default;
			lblAppname.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
			lblAppname.Appearance.BackColor = System.Drawing.Color.Transparent;
			lblAppname.Appearance.Options.UseBackColor = true;
			lblAppname.Caption = "Application Name";
			lblAppname.Location = new System.Drawing.Point(62, 16);
			lblAppname.Name = "lblAppname";
			lblAppname.Size = new System.Drawing.Size(201, 17);
			lblAppname.TabIndex = 4;
			// 
			// picLogo
			// 
			picLogo.Image = AlteRex.Properties.Resources.google;
			picLogo.Location = new System.Drawing.Point(3, 12);
			picLogo.Name = "picLogo";
			picLogo.Size = new System.Drawing.Size(40, 40);
			picLogo.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Clip;
			picLogo.TabIndex = 3;
			// 
			// xtraTabControl1
			// 
			xtraTabControl1.Dock = System.Windows.Forms.DockStyle.Fill;
			xtraTabControl1.Location = new System.Drawing.Point(0, 0);
			xtraTabControl1.Name = "xtraTabControl1";
			xtraTabControl1.SelectedTabPage = xtraTabPage1;
			xtraTabControl1.ShowTabHeader = DevExpress.Utils.DefaultBoolean.False;
			xtraTabControl1.Size = new System.Drawing.Size(419, 75);
			xtraTabControl1.TabIndex = 5;
			xtraTabControl1.TabPages.AddRange(new DevExpress.XtraTab.XtraTabPage[] { xtraTabPage1 });
			// 
			// xtraTabPage1
			// 
			xtraTabPage1.Controls.Add(lblPercent);
			xtraTabPage1.Controls.Add(picLogo);
			xtraTabPage1.Controls.Add(lblAppname);
			xtraTabPage1.Name = "xtraTabPage1";
			xtraTabPage1.Size = new System.Drawing.Size(410, 66);
			xtraTabPage1.Text = "xtraTabPage1";
			// 
			// lblPercent
			// 
			lblPercent.Alignment = DevExpress.Utils.HorzAlignment.Default;
			lblPercent.Appearance.BackColor = System.Drawing.Color.Transparent;
			lblPercent.Appearance.Options.UseBackColor = true;
			lblPercent.Caption = "Label Text";
			lblPercent.Location = new System.Drawing.Point(288, 34);
			lblPercent.Name = "lblPercent";
			lblPercent.Size = new System.Drawing.Size(73, 17);
			lblPercent.TabIndex = 5;
			// 
			// GoogleApplicationStatusControl
			// 
			AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			Controls.Add(xtraTabControl1);
			Name = "GoogleApplicationStatusControl";
			Size = new System.Drawing.Size(419, 75);
			((System.ComponentModel.ISupportInitialize)xtraTabControl1).EndInit();
			xtraTabControl1.ResumeLayout(false);
			xtraTabPage1.ResumeLayout(false);
			ResumeLayout(false);
		}
	}
}
