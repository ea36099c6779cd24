/*
 * Builds a scrolling grid with one GoogleApplicationInstalledControl tile for each of six fixed
 * application types. Each type is checked with ApplicationFinder before its tile is created. The
 * tiles are kept in gacList. When NormalProgramStart is false, no tiles are created and the list
 * stays empty.
 */
using AbGoogleLib;
using System.Collections.Generic;


using System.Drawing;
using Commons.DataManager;
using Commons.Enums;
using DevExpress.XtraEditors;

namespace AlteRex.GUI.UserControls.GoogleApplications
{
	public class GoogleApplicationSummary : XtraUserControl
	{
		private System.ComponentModel.IContainer components;
		private DevExpress.XtraEditors.XtraScrollableControl xtraScrollableControl;

		public readonly List<GoogleApplicationInstalledControl> gacList = new List<GoogleApplicationInstalledControl>(); 

		public GoogleApplicationSummary()
		{
			InitializeComponent();
			if(!StaticDataManager.NormalProgramStart)
			{
				return;
			}

			CheckAndDisplayApplications();
		}

		private void CheckAndDisplayApplications()
		{
			gacList.Clear();
			GoogleApplicationType[] supportedApplications = new GoogleApplicationType[]
			{
				GoogleApplicationType.CHROME,
				GoogleApplicationType.EARTH,
				GoogleApplicationType.SEARCH_APP,
				GoogleApplicationType.SKETCHUP,
				GoogleApplicationType.TALK,
				GoogleApplicationType.TOOLBAR_IE
			};
			// Tiles are 250 wide with a gap of 5. The x position goes 25, 280, 535; then 790 + 250
			// exceeds 800, so the row wraps to y = 72 and x goes back to 25. The result is three
			// tiles per row and two rows.
			int xdist = 25;
			int ydist = 7;

			foreach (var application in supportedApplications)
			{
				var installed = ApplicationFinder.IsApplicationInstalled(application);
				var gac = new GoogleApplicationInstalledControl(application,installed) {Location = new Point(xdist, ydist), Size = new Size(250, 60)};
				gacList.Add(gac);
				xtraScrollableControl.Controls.Add(gac);
				xdist += gac.Width + 5;
				if(xdist+gac.Width>800)
				{
					ydist += gac.Height + 5;
					xdist = 25;
				}
			}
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
			xtraScrollableControl = new DevExpress.XtraEditors.XtraScrollableControl();
			SuspendLayout();
			// 
			// xtraScrollableControl
			// 
			xtraScrollableControl.Dock = System.Windows.Forms.DockStyle.Fill;
			xtraScrollableControl.Location = new System.Drawing.Point(0, 0);
			xtraScrollableControl.Name = "xtraScrollableControl";
			xtraScrollableControl.Size = new System.Drawing.Size(780, 201);
			xtraScrollableControl.TabIndex = 0;
			// 
			// GoogleApplicationSummary
			// 
			AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			Controls.Add(xtraScrollableControl);
			Name = "GoogleApplicationSummary";
			Size = new System.Drawing.Size(780, 201);
			ResumeLayout(false);
		}
	}
}
