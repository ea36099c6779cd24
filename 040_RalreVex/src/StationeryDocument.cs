using System;
using System.Drawing;
using System.Windows.Forms;

namespace RalreVex
{
	/// <summary>
	/// Creates and handles a <b>Stationeery document</b>.
	/// This class is used to draw a new Stationeery   
	/// </summary>     
	public class StationeryDocument
	{
		/// <summary>
		/// Constructing the manager reads the registry (and may seed it or show a message box), so
		/// every StationeryDocument touches the registry when it is created.
		/// </summary>
		public StationeryManager sm = new StationeryManager();

		private int _applyTo = 3; // ::: Stationery will be distributed on Pages. // 0: All pages will be stationered // 1: Only new Pages, means first in multiple copies. // 2: Only old pages, means from the second copy if multiple copies of one document is printed. // 3: All pages will be stationered ::: /// ApplyTo indicates on witch page the Stationery has to be applied. ///
		private int _layer = 1; // ::: Stationery will be distributed on Pages. // 0: On Backside with white holes // 1: On Backside with coleured background // 2: On Frontside with white holes // 3: On Frontside with coleured background ::: /// 
		private int _startOnSheet = 1; // ::: StartOnSheet indicates on witch page the Stationery has to be begin. /// 
		private int _startSheetNumber = 1;
		private int _hwf = 1;
		private bool _isPrint = false;
		private int _nUp = 1;

		public int ApplyTo { get { return _applyTo; } set { _applyTo = value; } }
		public int Layer { get { return _layer; } set { _layer = value; } }
		public int StartOnSheet { get { return _startOnSheet; } set { _startOnSheet = value; } }
		public int StartSheetNumber { get { return _startSheetNumber; } set { _startSheetNumber = value; } }
		public int Hwf { get { return _hwf; } set { _hwf = value; } }
		public bool IsPrint { set { _isPrint = value; } }
		public int Nup { set { _nUp = value; } }
		
		public int CurrentIndex = -1; // ::: Index of current Stationery Model in the StationeryManager ::: /// 

		public Font HeaderFont = new Font(new FontFamily("Arial"), 20, FontStyle.Regular, GraphicsUnit.Pixel);
		public Font WatermarkFont = new Font(new FontFamily("Arial"), 72, FontStyle.Regular, GraphicsUnit.Pixel);
		public Font FooterFont = new Font(new FontFamily("Arial"), 20, FontStyle.Regular, GraphicsUnit.Pixel);

		public StationeryDocument()
		{
		}

		/// <summary>
		/// Draws a 'Header' on the document.
		/// </summary>
		public void DrawHeader(Graphics g, String str, Rectangle rect)
		{
			// CurrentIndex must index an entry of sm.stationeryForms; the default of -1 makes the
			// ArrayList indexer throw.
			StationeryModel sModel = (StationeryModel)sm.stationeryForms[CurrentIndex];

			StringFormat strFormat = new StringFormat();
			strFormat.LineAlignment = StringAlignment.Near;

			// ::: Decide where to draw the string on the rect based on header alig. ::: /// 
			switch (sModel.HeaderAlign)
			{
				case 0:
					strFormat.Alignment = StringAlignment.Near;
					break;
				case 1:
					strFormat.Alignment = StringAlignment.Center;
					break;
				case 2:
					strFormat.Alignment = StringAlignment.Far;
					break;
			}

			// ::: Draw the string on the graphics g  ::: /// 
			Font newFont = HeaderFont;
			// Fonts shrink only when _applyTo is 0 or 1; values 2 and 3 always draw at full size.
			// An _nUp of 0 or 9 also keeps full size.
			if (_applyTo < 2)
			{
				if (_isPrint)
				{
					switch (_nUp)
					{
						case 9:
							break;
						case 0:
							break;
						default:
							// Header size is divided by 0.8 per page on the sheet and cut to whole
							// pixels, e.g. 20 px with _nUp 2 gives 20 / 1.6 = 12.5, drawn at 12
							// px.
							newFont = new Font(newFont.FontFamily, (int) (newFont.Size / (_nUp*0.8)), newFont.Style, GraphicsUnit.Pixel);
							break;
					}
				}
				else
				{
					// Outside printing the header is shown as if two pages shared a sheet: 20 /
					// 1.6 gives 12 px.
					newFont = new Font(newFont.FontFamily, (int)(newFont.Size / 1.6), newFont.Style, GraphicsUnit.Pixel);
				}
			}
			g.DrawString(str, newFont, new SolidBrush(Color.FromArgb(255,0,0,0)), rect, strFormat);
		}

		/// <summary>
		/// Draws a 'Watermark' on the document.
		/// </summary>
		public void DrawWatermark(Graphics g, String str, Rectangle rect)
		{
			StationeryModel sModel = (StationeryModel)sm.stationeryForms[CurrentIndex];

			StringFormat strFormat = new StringFormat();
			strFormat.LineAlignment = StringAlignment.Center;

			Rectangle newRect = new Rectangle();
			Font newFont = WatermarkFont;
			if (_applyTo < 2)
			{
				if (_isPrint)
				{
					switch (_nUp)
					{
						case 9:
							break;
						case 0:
							break;
						default:
							// The watermark divides by _nUp alone, without the 0.8 factor, e.g. 72
							// px with _nUp 4 gives 18 px.
							newFont = new Font(newFont.FontFamily, (int)(newFont.Size / _nUp), newFont.Style, GraphicsUnit.Pixel);
							break;
					}
				}
				else
				{
					// Preview size: 72 / 2 gives 36 px.
					newFont = new Font(newFont.FontFamily, (int)(newFont.Size / 2f), newFont.Style, GraphicsUnit.Pixel);
				}
			}

			SizeF newSize = new SizeF();
			newSize = g.MeasureString(str, newFont);

			g.DrawRectangle(new Pen(Color.Transparent, 1), 0, 0, newSize.Width, newSize.Height);

			// ::: Decide where to draw the string on the rect based on watermark align. ::: /// 
			switch (sModel.WatermarkAlign)
			{
				case 0:
					strFormat.Alignment = StringAlignment.Near;
					// The origin moves to the middle of the rect's left edge, so the -30 degree
					// rotation pivots there and Near-aligned text runs up and to the right from
					// it.
					g.TranslateTransform(rect.X, rect.Y + rect.Height/2);
					newRect = new Rectangle(0, -rect.Height/2, rect.Width, rect.Height);
					break;
				case 1:
					strFormat.Alignment = StringAlignment.Center;
					g.TranslateTransform(rect.X + rect.Width / 2, rect.Y + rect.Height / 2);
					// The layout rect is twice the size and centred on the origin, so the rotated
					// text has room on every side before it is clipped.
					newRect = new Rectangle(-rect.Width, -rect.Height, 2*rect.Width, 2*rect.Height);
					break;
				case 2:
					strFormat.Alignment = StringAlignment.Far;
					// Origin at the middle of the right edge; the rect ends there so Far-aligned
					// text finishes at the pivot.
					g.TranslateTransform(rect.X + rect.Width, rect.Y + rect.Height / 2);
					newRect = new Rectangle(-rect.Width, -rect.Height/2, rect.Width, rect.Height);
					break;
			}

			// ::: Draw the string on the graphics g  ::: /// 
			g.RotateTransform(-30);
			// Alpha 100 of 255 keeps the blue watermark partly transparent over the page content.
			g.DrawString(str, newFont, new SolidBrush(Color.FromArgb(100, 0, 0, 255)), newRect, strFormat);
			// The rotation is undone before the translation below, the reverse of the order
			// applied, so g returns to its earlier transform for later drawing. A WatermarkAlign
			// outside 0..2 translates nothing and leaves newRect empty.
			g.RotateTransform(30);

			switch (sModel.WatermarkAlign)
			{
				case 0:
					g.TranslateTransform(-rect.X, -rect.Y - rect.Height / 2);
					break;
				case 1:
					g.TranslateTransform(-rect.X - rect.Width / 2, -rect.Y - rect.Height / 2);
					break;
				case 2:
					g.TranslateTransform(-rect.X - rect.Width, -rect.Y - rect.Height / 2);
					break;
			}
		}

		/// <summary>
		/// Draws a 'Footer' on the document.
		/// </summary>
		public void DrawFooter(Graphics g, String str, Rectangle rect)
		{
			StationeryModel sModel = (StationeryModel)sm.stationeryForms[CurrentIndex];

			StringFormat strFormat = new StringFormat();
			strFormat.LineAlignment = StringAlignment.Far;

			// ::: Decide where to draw the string on the rect based on footer align. ::: /// 
			switch (sModel.FooterAlign)
			{
				case 0:
					strFormat.Alignment = StringAlignment.Near;
					break;
				case 1:
					strFormat.Alignment = StringAlignment.Center;
					break;
				case 2:
					strFormat.Alignment = StringAlignment.Far;
					break;
			}

			// ::: Draw the string on the graphics g  ::: /// 
			Font newFont = FooterFont;
			if (_applyTo < 2)
			{
				if (_isPrint)
				{
					switch (_nUp)
					{
						case 9:
							break;
						case 0:
							break;
						default:
							newFont = new Font(newFont.FontFamily, (int)(newFont.Size / (_nUp*0.8)), newFont.Style, GraphicsUnit.Pixel);
							break;
					}
				}
				else
				{
					newFont = new Font(newFont.FontFamily, (int)(newFont.Size / 1.6), newFont.Style, GraphicsUnit.Pixel);
				}
			}
			g.DrawString(str, newFont, new SolidBrush(Color.FromArgb(255, 0, 0, 0)), rect, strFormat);
		}

		/// <summary>
		/// Draws a description "This is a demo...".
		/// </summary>
		public void DrawPageDemo(Graphics g, Rectangle rect)
		{
			using (Image res = RalreVex.Properties.Resources.StationeryDemo)
			using (Bitmap b = new Bitmap(res))
			{
				g.DrawImage(b, rect);
			}
		}

		public void DrawPageNumbers(Graphics g, Rectangle rect1, Rectangle rect2)
		{
			Font font = new Font(new FontFamily("Arial"), 16, FontStyle.Regular, GraphicsUnit.Pixel);

			// The two rectangles receive consecutive numbers, e.g. a StartSheetNumber of 5 puts 5
			// in rect1 and 6 in rect2.
			TextRenderer.DrawText(g, StartSheetNumber.ToString(), font, rect1, Color.Blue);
			int i = StartSheetNumber + 1;
			TextRenderer.DrawText(g, i.ToString(), font, rect2, Color.Blue);
		}
	}
}
