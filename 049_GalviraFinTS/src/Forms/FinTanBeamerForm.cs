using System;
using System.Drawing;
using System.Windows.Forms;

namespace Galvira.FinTS.Forms {
	////////////////////////////////////////////////////////////////////////////////
	// FinTanBeamerForm
	////////////////////////////////////////////////////////////////////////////////

	/// <summary>
	/// Win32 form for the HHD-UC TAN beamer/flicker code.
	/// </summary>
	public class FinTanBeamerForm : Form {
		// ********************************************************************************
		// Constructor and Destructor
		// ********************************************************************************

		/// <summary>
		/// Constructor.
		/// </summary>
		public FinTanBeamerForm() {
			m_aHeadingLabel = new Label();
			m_aBodyTextLabel = new Label();
			m_aTanBeamerPanel = new Panel();
			m_aTanBeamer = new FinTanBeamerControl();
			m_aTrackBar = new TrackBar();
			m_aRotateButton = new Button();
			m_aIntervalButton = new Button();
			m_aIntervalLabel = new Label();

			// Suspend layout logic while we add controls and set bounds
			this.SuspendLayout();

			// Initialize Form
			this.Font = FinUI.FormFont;
			this.ForeColor = FinUI.FormTextColor;
			this.BackColor = FinUI.FormFillColor;
			this.FormBorderStyle = FormBorderStyle.SizableToolWindow;
			this.ControlBox = false;
			this.ShowInTaskbar = false;
			this.Text = "Optisches TAN-Verfahren";
			this.SizeGripStyle = SizeGripStyle.Show;

			// Initialize Heading Label
			int yPos = 16;		// Top margin
			m_aHeadingLabel.Font = FinUI.HeadingTextFont;
			m_aHeadingLabel.ForeColor = FinUI.HeadingTextColor;
			m_aHeadingLabel.Bounds = new Rectangle(16, yPos, 428, 24);
			m_aHeadingLabel.Anchor = AnchorStyles.Left | AnchorStyles.Top | AnchorStyles.Right;
			m_aHeadingLabel.Text = "Optisches TAN-Verfahren";
			yPos += 32;

			// Initialize Body Label
			m_aBodyTextLabel.Font = FinUI.FormFont;
			m_aBodyTextLabel.ForeColor = FinUI.BodyTextColor;
			m_aBodyTextLabel.Bounds = new Rectangle(16, yPos, 428, 56);
			m_aBodyTextLabel.Anchor = AnchorStyles.Left | AnchorStyles.Top | AnchorStyles.Right;
			m_aBodyTextLabel.Text = "Stecken Sie Ihre Chipkarte in den TAN-Generator und drücken Sie die F-Taste. Halten Sie das Gerät so vor die blinkenden Felder, dass die Pfeilmarkierungen von Grafik und Gerät übereinstimmen.";
			yPos += 64;

			// Initialize Beamer Panel
			m_aTanBeamerPanel.BackColor = Color.DarkGray;
			m_aTanBeamerPanel.Bounds = new Rectangle(16, yPos, 380, 320);
			m_aTanBeamerPanel.Anchor = AnchorStyles.Left | AnchorStyles.Top | AnchorStyles.Right | AnchorStyles.Bottom;

			// Initialize Track Bar
			m_aTrackBar.Orientation = Orientation.Vertical;
			m_aTrackBar.TickStyle = TickStyle.TopLeft;
			m_aTrackBar.TickFrequency = 8;
			m_aTrackBar.LargeChange = 8;
			m_aTrackBar.Minimum = 64;
			// These are the starting bounds. _UpdateTanBeamer replaces them with 80 and the panel
			// limit.
			m_aTrackBar.Maximum = Math.Max(320, 380);
			m_aTrackBar.Bounds = new Rectangle(404, yPos, 40, 220);
			yPos += 220;
			m_aTrackBar.Anchor = AnchorStyles.Right | AnchorStyles.Top | AnchorStyles.Bottom;

			// Initialize Rotate Button
			m_aRotateButton.Font = FinUI.FormFont;
			m_aRotateButton.FlatStyle = FlatStyle.Flat;
			m_aRotateButton.FlatAppearance.BorderColor = Color.Empty;
			m_aRotateButton.FlatAppearance.BorderSize = 0;
			m_aRotateButton.FlatAppearance.MouseDownBackColor = SystemColors.MenuHighlight;
			m_aRotateButton.Image = FinUI.LoadImage("Rotate.png");
			m_aRotateButton.Bounds = new Rectangle(404, yPos, 40, 40);
			m_aRotateButton.Anchor = AnchorStyles.Right | AnchorStyles.Bottom;
			yPos += 40;

			// Initialize Interval Button
			m_aIntervalButton.Font = FinUI.FormFont;
			m_aIntervalButton.FlatStyle = FlatStyle.Flat;
			m_aIntervalButton.FlatAppearance.BorderColor = Color.Empty;
			m_aIntervalButton.FlatAppearance.BorderSize = 0;
			m_aIntervalButton.FlatAppearance.MouseDownBackColor = SystemColors.MenuHighlight;
			m_aIntervalButton.Image = FinUI.LoadImage("Interval.png");
			m_aIntervalButton.Bounds = new Rectangle(404, yPos, 40, 40);
			m_aIntervalButton.Anchor = AnchorStyles.Right | AnchorStyles.Bottom;
			yPos += 40;

			// Initialize Interval Display
			m_aIntervalLabel.Font = FinUI.FormBoldFont;
			m_aIntervalLabel.FlatStyle = FlatStyle.Flat;
			m_aIntervalLabel.TextAlign = ContentAlignment.MiddleCenter;
			m_aIntervalLabel.Bounds = new Rectangle(404, yPos, 40, 20);
			m_aIntervalLabel.Anchor = AnchorStyles.Right | AnchorStyles.Bottom;
			yPos += 20;

			yPos += 16;								// Margin from the form bottom
			// The height comes from the stacked controls: 16+32+64+220+40+40+20+16 = 448.
			this.ClientSize = new Size(460, yPos);
			// Set after ClientSize so that the form cannot shrink below its designed layout.
			this.MinimumSize = this.Size;
			this.StartPosition = FormStartPosition.Manual;
			this.Location = new Point(0, 0);

			// Add controls to the dialog
			m_aHeadingLabel.Parent = this;
			m_aBodyTextLabel.Parent = this;
			m_aTanBeamerPanel.Parent = this;
			m_aTanBeamer.Parent = m_aTanBeamerPanel;
			m_aTrackBar.Parent = this;
			m_aRotateButton.Parent = this;
			m_aIntervalButton.Parent = this;
			m_aIntervalLabel.Parent = this;

			// Load settings from the registry
			int nStyle = 0;			// Start with horizontal style
			// These defaults are used when the key or a value is missing. If a value is not a
			// DWORD, the cast throws and is caught, and the values not yet read keep their
			// defaults.
			int nSize = 181;
			int nInterval = 50;
			try {
				Microsoft.Win32.RegistryKey oKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(REGKEY_SUBFINTS, true);
				if (oKey != null) {
					nStyle = (int)oKey.GetValue(REGVAL_STYLE, nStyle);
					nInterval = (int)oKey.GetValue(REGVAL_INTERVAL, nInterval);
					nSize = (int)oKey.GetValue(REGVAL_SIZE, nSize);
					oKey.Close();
				}
			}
			catch (Exception) {
			}

			// Initialize style
			m_aTanBeamer.Style = (FinTanBeamerStyle)nStyle;
			// Also sets the Hz label. The defaults give 50 ms, shown as 20 Hz.
			_UpdateInterval(nInterval);

			// Update beamer layout
			_UpdateTanBeamer(nSize);

			// Resume layout logic
			this.ResumeLayout();

			// Register event handlers
			m_aTanBeamerPanel.Resize += new EventHandler(TanBeamerPanel_Resize);
			m_aTrackBar.ValueChanged += new EventHandler(TrackBar_ValueChanged);
			m_aRotateButton.Click += new EventHandler(RotateButton_Click);
			m_aIntervalButton.Click += new EventHandler(IntervalButton_Click);
		}

		// ********************************************************************************
		// Public Properties
		// ********************************************************************************

		/// <summary>
		/// Sets the data for the HHD-UC flicker code.
		/// </summary>
		public FinChallengeHHDUC ChallengeHHDUC {
			get {
				return m_aTanBeamer.ChallengeHHDUC;
			}
			set {
				m_aTanBeamer.ChallengeHHDUC = value;
			}
		}

		// ********************************************************************************
		// Event Handlers
		// ********************************************************************************

		/// <summary>
		/// Called when the form gets deactivated, saves setup to registry.
		/// </summary>
		protected override void OnDeactivate(EventArgs e) {
			// Save settings to registry
			try {
				// CreateSubKey creates the key if it is missing, so the first save works. Errors
				// are ignored, and the dialog keeps working without saved settings.
				Microsoft.Win32.RegistryKey oKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(REGKEY_SUBFINTS);
				if (oKey != null) {
					oKey.SetValue(REGVAL_STYLE, (int)m_aTanBeamer.Style);
					oKey.SetValue(REGVAL_INTERVAL, (int)m_aTanBeamer.Interval);
					// The track bar value is the clamped size actually in use.
					oKey.SetValue(REGVAL_SIZE, (int)m_aTrackBar.Value);
					oKey.Close();
				}
			}
			catch (Exception) {
			}

			// Always call the base method
			base.OnDeactivate(e);
		}

		/// <summary>
		/// Called when the panel containing the flicker image is resized.
		/// </summary>
		private void TanBeamerPanel_Resize(object sender, EventArgs e) {
			// Update the control size according to the track bar
			_UpdateTanBeamer(m_aTrackBar.Value);
		}

		/// <summary>
		/// Called when the track bar value changes, updates the beamer size.
		/// </summary>
		private void TrackBar_ValueChanged(object sender, EventArgs e) {
			// Resize the control
			_UpdateTanBeamer(m_aTrackBar.Value);
		}

		/// <summary>
		/// Called when the user clicks the "Rotate" button. Rotates the flicker image display layout.
		/// </summary>
		private void RotateButton_Click(object sender, System.EventArgs e) {
			// Cycles Horizontal, VerticalRightHanded, VerticalLeftHanded, then back. Tangram, or
			// any stored value outside the list, goes to Horizontal.
			FinTanBeamerStyle nStyle;
			switch (m_aTanBeamer.Style) {
			case FinTanBeamerStyle.Horizontal:
				nStyle = FinTanBeamerStyle.VerticalRightHanded;
				break;
			case FinTanBeamerStyle.VerticalRightHanded:
				nStyle = FinTanBeamerStyle.VerticalLeftHanded;
				break;
			case FinTanBeamerStyle.VerticalLeftHanded:
				nStyle = FinTanBeamerStyle.Horizontal;
				break;
			default:
				nStyle = FinTanBeamerStyle.Horizontal;
				break;
			}
			// Style is set first because _UpdateTanBeamer picks the bounds by style.
			m_aTanBeamer.Style = nStyle;

			// Update the control size according to the track bar
			_UpdateTanBeamer(m_aTrackBar.Value);
		}

		/// <summary>
		/// Called when the user clicks the "Interval" button. Toggles the flicker interval.
		/// </summary>
		private void IntervalButton_Click(object sender, System.EventArgs e) {
			int nInterval;
			// Cycles 50, 100, 25, 50 ms. Any other stored value lands in the matching band.
			if (m_aTanBeamer.Interval >= 100) {
				nInterval = 25;
			}
			else if (m_aTanBeamer.Interval >= 50) {
				nInterval = 100;
			}
			else {
				nInterval = 50;
			}
			_UpdateInterval(nInterval);
		}

		// ********************************************************************************
		// Private Methods
		// ********************************************************************************

		/// <summary>
		/// Updates the layout of the beamer control.
		/// </summary>
		private void _UpdateTanBeamer(int nSize) {
			// Compute new bounds for the beamer control
			int nMin = 80;
			// Size runs along the code's long axis, capped by the larger panel side minus an 8 px
			// border on each side.
			int nMax = Math.Max(m_aTanBeamerPanel.Width-16, m_aTanBeamerPanel.Height-16);
			// The fixed cross size. The control swaps it with nSize for the vertical styles.
			int nBreadth = 100;
			if (nSize > nMax) {
				nSize = nMax;			// Maximum size that fits the panel
			}
			if (nSize < nMin) {
				nSize = nMin;			// Minimum support size for a legible image
			}
			// Writing Value raises ValueChanged, which calls this method again. By then the value
			// is already clamped, so the second pass sets the same bounds.
			m_aTrackBar.Value = nSize;
			m_aTrackBar.Minimum = nMin;
			m_aTrackBar.Maximum = nMax;
			switch (m_aTanBeamer.Style) {
			case FinTanBeamerStyle.Horizontal:
			case FinTanBeamerStyle.Tangram:
				// Horizontal is centered across the panel, 8 px below its top edge.
				m_aTanBeamer.Bounds = new Rectangle((m_aTanBeamerPanel.Width-nSize)/2, 8, nSize, nBreadth);
				break;
			case FinTanBeamerStyle.VerticalRightHanded:
				m_aTanBeamer.Bounds = new Rectangle(8, (m_aTanBeamerPanel.Height-nSize)/2, nBreadth, nSize);
				break;
			case FinTanBeamerStyle.VerticalLeftHanded:
				m_aTanBeamer.Bounds = new Rectangle(m_aTanBeamerPanel.Width-8-nBreadth, (m_aTanBeamerPanel.Height-nSize)/2, nBreadth, nSize);
				break;
			}
		}

		/// <summary>
		/// Update the displayed flicker code interval.
		/// </summary>
		private void _UpdateInterval(int nInterval) {
			m_aTanBeamer.Interval = nInterval;
			// Integer division: 25 ms gives 40 Hz and 100 ms gives 10 Hz.
			m_aIntervalLabel.Text = string.Format("{0} Hz",  1000 / nInterval);
		}

		// ********************************************************************************
		// Private Fields
		// ********************************************************************************

		private Label m_aHeadingLabel = null;
		private Label m_aBodyTextLabel = null;
		private Panel m_aTanBeamerPanel = null;
		private FinTanBeamerControl m_aTanBeamer = null;
		private TrackBar m_aTrackBar = null;
		private Button m_aRotateButton = null;
		private Button m_aIntervalButton = null;
		private Label m_aIntervalLabel = null;
		/// <summary>
		/// This is a subkey of HKEY_CURRENT_USER, so the settings are kept per user.
		/// </summary>
		private const string REGKEY_SUBFINTS = "Software\\Galvira\\SubFinTS";
		private const string REGVAL_STYLE = "TanBeamerStyle";
		private const string REGVAL_SIZE = "TanBeamerSize";
		private const string REGVAL_INTERVAL = "TanBeamerInterval";
	}

} // End of namespace Galvira.FinTS.Forms
