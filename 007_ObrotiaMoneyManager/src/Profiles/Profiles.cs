/*
 * Shows one profile as a selectable row with its name and avatar. A click selects it: the row
 * turns light blue and Selected is raised once. A double-click raises Load, and the play/stop icon
 * turns the profile's UseAsDefaultProfile flag on or off and raises ItemChanged. The control never
 * deselects itself, so Deselect must be called from outside.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using Obrotia.Configuration;
using Obrotia.MoneyManager.BO;
using DevExpress.XtraEditors;

namespace Obrotia.MoneyManager.Profiles
{
	public delegate void Selected(object sender, Profile profile);
	public delegate void StandardItemChanged(object sender, Profile profile, bool selected);
	
	public partial class ProfileControl : UserControl
	{
		public event Selected Selected;
		/// <summary>
		/// This hides UserControl's own Load event, so subscribers through a ProfileControl
		/// reference get the double-click event and not the control's load.
		/// </summary>
		public event Selected Load;
		public event StandardItemChanged ItemChanged;
		
		Profile _profile = null;
		bool _selected = false;
		
		public void OnSelected(Profile profile)
		{
			if (Selected != null)
				Selected(this, profile);
		}

		/// <summary>
		/// Declared without new, it hides Control.Text: code using a ProfileControl reference reads
		/// the name label, while code using a Control reference gets the base Text.
		/// </summary>
		public string Text
		{
			get { return labelProfileName.Text; }
			set { labelProfileName.Text = value; }
		}

		public Image Image
		{
			get { return pictureBoxProfileImage.Image; }
			set { pictureBoxProfileImage.Image = value; }
		}

		public Boolean IsSelected { get { return _selected; } }

		public Profile ReferenceProfile { get { return _profile; } }

		/// <summary>
		/// _profile stays null here, so ReferenceProfile returns null.
		/// </summary>
		public ProfileControl()
		{
			InitializeComponent();
		}

		public ProfileControl(Profile profile)
		{
			_profile = profile;

			InitializeComponent();
			labelProfileName.Text = _profile.Name;
			pictureBoxProfileImage.Image = AvatarImageList.getImage(_profile.ImageNumber);

			toolTip1.SetToolTip(pictureBoxPlayStop, Config.Language.GetTranslation("ProfileControl.UseStandardProfile", "Load this profile automatically at startup"));
			labelAutostart.Text = Config.Language.GetTranslation("ProfileControl.Autostart", "Autostart");
			if (_profile.UseAsDefaultProfile)
			{
				
				pictureBoxAutostart.Visible = true;
				labelAutostart.Visible = true;
				pictureBoxPlayStop.Image = Properties.Resources.stop;
				toolTip1.SetToolTip(pictureBoxPlayStop, Config.Language.GetTranslation("ProfileControl.NoUseStandardProfile", "Don´t load this profile automatically"));
			}
		}


		/// <summary>
		/// The guard raises Selected only on the first click; Refresh repaints the new color at
		/// once.
		/// </summary>
		public void Select()
		{
			if (!_selected)
			{
				_selected = true;
				this.BackColor = Color.LightBlue;
				this.Refresh();
				OnSelected(_profile);
			}
		}

		public void Deselect()
		{
			if (_selected)
			{
				_selected = false;
				this.BackColor = Color.White;
				this.Refresh();
			}
		}

		#region events
		#region self events

		private void ProfileControl_Click(object sender, EventArgs e)
		{
			Select();
		}

		/// <summary>
		/// Hover only tints unselected rows, so a selected row keeps its light blue.
		/// </summary>
		private void ProfileControl_MouseEnter(object sender, EventArgs e)
		{
			if (!_selected)
			{
				this.BackColor = Color.AliceBlue;
				this.Refresh();
			}
		}

		private void ProfileControl_MouseLeave(object sender, EventArgs e)
		{
			if (!_selected)
			{
				this.BackColor = Color.White;
				this.Refresh();
			}
		}
		#endregion
		#endregion

		private void pictureBoxPlayStop_Click(object sender, EventArgs e)
		{
			// RefreshStandard writes the new flag into the profile before ItemChanged fires, so
			// handlers already see the updated value.
			if (_profile.UseAsDefaultProfile)
			{
				RefreshStandard(false);
				if(ItemChanged!=null)
					ItemChanged(this, _profile, false);
			}
			else
			{
				RefreshStandard(true);
				if (ItemChanged != null)
					ItemChanged(this, _profile, true);
			}
		}

		/// <summary>
		/// Changes the profile object as well as the icons and tooltip, so callers use it to sync
		/// both together.
		/// </summary>
		public void RefreshStandard(bool selected)
		{
			if (selected)
			{
				pictureBoxAutostart.Visible = true;
				labelAutostart.Visible = true;
				pictureBoxPlayStop.Image = Properties.Resources.stop;
				_profile.UseAsDefaultProfile = true;
				toolTip1.SetToolTip(pictureBoxPlayStop, Config.Language.GetTranslation("ProfileControl.NoUseStandardProfile", "Don´t load this profile automatically"));
			}
			else
			{
				pictureBoxAutostart.Visible = false;
				labelAutostart.Visible = false;
				pictureBoxPlayStop.Image = Properties.Resources.play;
				_profile.UseAsDefaultProfile = false;
				toolTip1.SetToolTip(pictureBoxPlayStop, Config.Language.GetTranslation("ProfileControl.UseStandardProfile", "Load this profile automatically at startup"));
			}
		}

		private void ProfileControl_MouseDoubleClick(object sender, MouseEventArgs e)
		{
			if (Load != null)
				Load(this, _profile);
		}
	}
}
