using System;
using System.Collections;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace Galvira.FinTS.Forms {
	////////////////////////////////////////////////////////////////////////////////
	// FinTanBeamerControl
	////////////////////////////////////////////////////////////////////////////////

	/// <summary>
	/// Flicker image control for the optical coupling TAN procedure that uses
	/// a TAN generator.
	/// </summary>
	public class FinTanBeamerControl : System.Windows.Forms.Control {
		// ********************************************************************************
		// Constructor and Destructor
		// ********************************************************************************

		/// <summary>
		/// Constructor.
		/// </summary>
		public FinTanBeamerControl() {
			// Control is not selectable and paints itself completely
			SetStyle(ControlStyles.Selectable, false);
			// Opaque plus AllPaintingInWmPaint means the background is never erased. OnPaint must
			// cover every pixel, which it does by drawing a full-size buffer.
			SetStyle(ControlStyles.UserPaint | ControlStyles.Opaque | ControlStyles.ResizeRedraw | ControlStyles.AllPaintingInWmPaint, true);
			base.AccessibleRole = AccessibleRole.Animation;
			base.AccessibleDescription = "Animierte Grafik für optische Kopplung mit TAN-Leser.";

			// Prevent flickering
			this.DoubleBuffered = true;
			// Initialize timer
			m_aTimer = new System.Windows.Forms.Timer();
			// This is the default of 50 ms per step. One byte takes four steps, so 200 ms at this
			// rate.
			m_aTimer.Interval = 50;
			m_aTimer.Tick += new EventHandler(Timer_Tick);
		}

		/// <summary>
		/// Destructor worker method. Called by Control.
		/// </summary>
		protected override void Dispose(bool fDisposing) {
			// Stop the timer
			if (m_aTimer != null) {
				// Disposing the timer also stops its ticks. The null checks in Start and Stop rely
				// on the field being cleared here.
				m_aTimer.Dispose();
				m_aTimer = null;
			}

			// Finalize base class
			base.Dispose(fDisposing);
		}

		/// <summary>
		/// Starts the transmission of the TAN challenge.
		/// </summary>
		public void Start() {
			// Make sure the timer is running
			if (m_aTimer != null) {
				m_aTimer.Enabled = true;
			}
		}

		/// <summary>
		/// Stops the transmission of the TAN challenge.
		/// </summary>
		public void Stop() {
			// Make sure the timer is stopped
			if (m_aTimer != null) {
				m_aTimer.Enabled = false;
			}
		}

		// ********************************************************************************
		// Properties
		// ********************************************************************************

		/// <summary>
		/// Style of the flicker image (horizontal, vertical, tangram style).
		/// </summary>
		public FinTanBeamerStyle Style {
			get {
				return m_nStyle;
			}
			set {
				// Only a real change drops the buffer. This keeps repeated assignments from
				// forcing a redraw.
				if (value != m_nStyle) {
					m_nStyle = value;
					// Refresh
					_DisposePaintBuffer();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Flicker interval in milliseconds.
		/// </summary>
		public int Interval {
			get {
				// Each tick advances one step, so this value sets the blink rate.
				return m_aTimer.Interval;
			}
			set {
				m_aTimer.Interval = value;
			}
		}

		/// <summary>
		/// Sets the data for the HHD-UC flicker code.
		/// </summary>
		public FinChallengeHHDUC ChallengeHHDUC {
			get {
				return m_aChallengeHHDUC;
			}
			// The old block and step are cleared before anything else. A null challenge, or a null
			// block from CreateTransmissionBlock, leaves the timer stopped and the pattern empty.
			set {
				// Stop any transmission
				m_aTimer.Enabled = false;
				m_vbTransmissionBlock = null;
				m_nTransmissionStep = 0;

				// Save new values
				m_aChallengeHHDUC = value;

				if (m_aChallengeHHDUC != null) {
					// Get the transmission block
					byte[] vb = m_aChallengeHHDUC.CreateTransmissionBlock();
					if (vb != null) {
						// Prepend synchronization bytes
						m_vbTransmissionBlock = new byte[2 + vb.Length];
						m_vbTransmissionBlock[0] = 0x00;
						m_vbTransmissionBlock[1] = 0xFF;
						System.Buffer.BlockCopy(vb, 0, m_vbTransmissionBlock, 2, vb.Length);

						// Charge the pipeline and start transmission
						m_nTransmissionStep = 2;
						m_aTimer.Enabled = true;
					}
				}

				// Refresh
				_DisposePaintBuffer();
				Invalidate();
			}
		}

		// ********************************************************************************
		// Event Handlers
		// ********************************************************************************

		/// <summary>
		/// Paint event handler, called by Control.
		/// </summary>
		protected override void OnPaintBackground(System.Windows.Forms.PaintEventArgs pevent) {
		}

		/// <summary>
		/// Paint event handler, called by Control.
		/// </summary>
		protected override void OnPaint(System.Windows.Forms.PaintEventArgs e) {
			// Lazily create the new paint buffer when necessary
			if (m_aPaintBuffer != null) {
				// The buffer must match the control size exactly. Otherwise DrawImage at 0,0 would
				// leave stale or cropped areas.
				if (m_aPaintBuffer.Width != this.Width || m_aPaintBuffer.Height != this.Height) {
					_DisposePaintBuffer();
				}
			}
			if (m_aPaintBuffer == null) {
				m_aPaintBuffer = new Bitmap(this.Width, this.Height);
				_UpdatePaintBuffer();
			}

			// Paste the image into the control
			e.Graphics.DrawImage(m_aPaintBuffer, 0, 0);
		}

		/// <summary>
		/// Timer tick event handler.
		/// </summary>
		private void Timer_Tick(object sender, EventArgs e) {
			// Stop the timer
			m_aTimer.Stop();

			// Advance one step
			m_nTransmissionStep++;
			// Four steps per byte (2 clock phases × 2 nibbles). Once past the last byte, go back
			// to step 2, so the repeats skip the 0x00 sync byte and restart at 0xFF's high nibble.
			if ((m_nTransmissionStep / 4) >= m_vbTransmissionBlock.Length) {
				// Expired, restart transmission
				m_nTransmissionStep = 2;
			}

			// Paint next pattern
			_UpdatePaintBuffer();
			// Refresh paints right away, unlike Invalidate. Each pattern must reach the screen
			// before the next tick.
			Refresh();

			// Restart the timer
			m_aTimer.Start();
		}

		// ********************************************************************************
		// Private Methods
		// ********************************************************************************

		private BitArray _GetCurrentPattern() {
			BitArray vPattern = new BitArray(5);

			// Set pattern for the current nibble (low nibble of a byte is transmitted first)
			if (m_vbTransmissionBlock != null) {
				// Get current transmission step
				int nStep = m_nTransmissionStep;

				// Transmission clock from dark to bright
				vPattern.Set(0, (nStep & 1) == 0);
				// After this halving, nStep is a nibble index. Even means the low nibble, so each
				// byte sends its low nibble first.
				nStep /= 2;

				// Get current nibble
				byte bVal = m_vbTransmissionBlock[nStep / 2];
				if ((nStep & 1) != 0) {
					// High nibble
					bVal >>= 4;						// Shift to lower nibble
				}

				// Extract current pattern
				vPattern.Set(1, (bVal & 0x1) != 0);
				vPattern.Set(2, (bVal & 0x2) != 0);
				vPattern.Set(3, (bVal & 0x4) != 0);
				vPattern.Set(4, (bVal & 0x8) != 0);
			}

			return vPattern;
		}

		/// <summary>
		/// Update the paint buffer image (draws the image).
		/// </summary>
		private void _UpdatePaintBuffer() {
			if (m_aPaintBuffer != null) {
				// Nothing is drawn until OnPaint has created the buffer.
				Graphics g = Graphics.FromImage(m_aPaintBuffer);

				_PaintFlickerImage(g, _GetCurrentPattern());

				g.Dispose();
			}
		}

		/// <summary>
		/// Dispose the paint buffer image.
		/// </summary>
		private void _DisposePaintBuffer() {
			if (m_aPaintBuffer != null) {
				m_aPaintBuffer.Dispose();
				m_aPaintBuffer = null;
			}
		}

		/// <summary>
		/// Paint the optical coupling HHD-UC flicker image.
		/// </summary>
		private void _PaintFlickerImage(Graphics g, BitArray vPattern) {
			// Determine layout dimensions
			int nLayoutWidth = 0;
			int nLayoutHeight = 0;
			switch (m_nStyle) {
			case FinTanBeamerStyle.Horizontal:
			case FinTanBeamerStyle.Tangram:
				nLayoutWidth = this.Width;
				nLayoutHeight = this.Height;
				break;
			case FinTanBeamerStyle.VerticalLeftHanded:
			case FinTanBeamerStyle.VerticalRightHanded:
				nLayoutWidth = this.Height;
				nLayoutHeight = this.Width;
				break;
			}

			// Paint background
			g.Clear(Color.Black);
			
			// Paint the bars that define the flicker location and pattern
			// (one clock bar and 4 data bars)
			int nMargin = s_nFlickerLeftMargin;		// Leave margin for pointers
			// Length left for the bars after the pointer margin on each side.
			int nLeft = nLayoutWidth - 2 * nMargin;
			int nHeight = nLayoutHeight - 2 * nMargin;
			// 10.5 / 52.5 = 1/5, so the five bars fill nLeft exactly. Width 181 gives nLeft 165
			// and 33 px per bar.
			float fRectHeight = (nLeft * s_fFlickerRectHeight) / s_fFlickerCodeLength;
			float fRectWidth = nHeight;
			float fPosY = nMargin;
			int nRoundRadius = s_nFlickerRoundRadius;
			Brush tBrush = new SolidBrush(Color.White);
			for (int i=0; i<vPattern.Length; i++) {
				if (vPattern[i]) {
					RectangleF tRect = RectangleF.Empty;
					switch (m_nStyle) {
					case FinTanBeamerStyle.Horizontal:
					case FinTanBeamerStyle.Tangram:
						// Each side loses 1/8 of the slot (4.125 px of 33), which leaves dark gaps
						// between bars.
						tRect = new RectangleF(fPosY + s_fFlickerInset * fRectHeight, nMargin,
							fRectHeight - 2 * s_fFlickerInset * fRectHeight, fRectWidth);
						break;
					case FinTanBeamerStyle.VerticalLeftHanded:
						// Left-handed places bars top to bottom along the right edge. Right-handed
						// places them bottom to top along the left edge.
						tRect = new RectangleF(this.Width-nMargin-fRectWidth, fPosY+s_fFlickerInset*fRectHeight,
							fRectWidth, fRectHeight - 2*s_fFlickerInset*fRectHeight);
						break;
					case FinTanBeamerStyle.VerticalRightHanded:
						tRect = new RectangleF(nMargin, 
							this.Height-fPosY-(fRectHeight-s_fFlickerInset*fRectHeight),
							fRectWidth, fRectHeight - 2*s_fFlickerInset*fRectHeight);
						break;
					}
					_FillRoundedRect(g, tBrush, Rectangle.Round(tRect), nRoundRadius);
				}
				// Advances for unlit bars too, so each bar keeps its slot.
				fPosY += fRectHeight;
			}
			tBrush.Dispose();

			// Paint triangular color pointers
			int nPtrX1 = nMargin + (int)Math.Round((fRectHeight/2-s_nFlickerTriHeight));
			int nPtrX2 = nMargin + (int)Math.Round((s_nFlickerCodeLength*fRectHeight + fRectHeight/2 - s_nFlickerTriHeight));
			Point[] vPtr1 = {
								_Transform(nPtrX1, 0),
								_Transform(nPtrX1+2*s_nFlickerTriHeight-1, 0),
								_Transform(nPtrX1+s_nFlickerTriHeight-1, s_nFlickerTriHeight)
							};
			Point[] vPtr2 = {
								_Transform(nPtrX2, 0),
								_Transform(nPtrX2+2*s_nFlickerTriHeight-1, 0),
								_Transform(nPtrX2+s_nFlickerTriHeight-1, s_nFlickerTriHeight)
							};
			Brush tBrushPtr = new SolidBrush(Color.FromArgb(64, 96, 128));
			g.FillPolygon(tBrushPtr, vPtr1);							// Left color pointer
			g.FillPolygon(tBrushPtr, vPtr2);							// Right color pointer
			tBrushPtr.Dispose();
		}

		/// <summary>
		/// Convert local flicker image coordinates into layout-specific canvas coordinates.
		/// </summary>
		private Point _Transform(int x, int y) {
			// Same rotation as the bar rectangles. Local y is the distance from the pointer edge.
			switch (m_nStyle) {
			case FinTanBeamerStyle.VerticalLeftHanded:
				return new Point(this.Width - y, x);
			case FinTanBeamerStyle.VerticalRightHanded:
				return new Point(y, this.Height - x);
			default:
				return new Point(x, y);
			}
		}

		/// <summary>
		/// Fill rectangle.
		/// </summary>
		private static void _FillRoundedRect(Graphics g, Brush aBrush, Rectangle tRect, int nRadius) {
			g.FillRectangle(aBrush, tRect);
		}

		// ********************************************************************************
		// Private Fields
		// ********************************************************************************

		private const int s_nFlickerLeftMargin = 8;
		/// <summary>
		/// Only the ratio to s_fFlickerCodeLength matters here: one bar is 1/5 of the length.
		/// </summary>
		private const float s_fFlickerRectHeight = 10.5f;
		private const float s_fFlickerCodeLength = 52.5f;
		/// <summary>
		/// Index of the last bar, used to place the second pointer.
		/// </summary>
		private const int s_nFlickerCodeLength = 4;
		private const float s_fFlickerInset = 0.125f;
		private const int s_nFlickerRoundRadius = 4;
		private const int s_nFlickerTriHeight = 6;

		private FinChallengeHHDUC m_aChallengeHHDUC = null;
		private byte[] m_vbTransmissionBlock = null;
		private int m_nTransmissionStep = 0;
		private System.Windows.Forms.Timer m_aTimer = null;
		private FinTanBeamerStyle m_nStyle = FinTanBeamerStyle.Horizontal;
		private Bitmap m_aPaintBuffer = null;
	} // End of class FinTanBeamerControl

	/// <summary>
	/// Display layout style for the beamer/flicker image.
	/// </summary>
	public enum FinTanBeamerStyle {
		/// <summary>
		/// These numbers are stored in the registry as the style. Do not renumber them.
		/// </summary>
		Horizontal = 0,
		VerticalLeftHanded = 1,
		VerticalRightHanded = 2,
		Tangram = 3
	}
} // End of namespace Galvira.FinTS.Forms
