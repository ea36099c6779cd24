/*
 * Edits the header, watermark and footer of the currently selected stationery form and shows a
 * live preview of them. RG_Stationery picks which of the three parts the text box, the alignment
 * list and the externally supplied font bar items act on. Every edit writes into the
 * StationeryModel at sDocument.CurrentIndex, passes it back through sm.AddStationery and
 * invalidates the preview panel. The panel's Paint handler has sDocument draw a demo page and then
 * overlays the three texts with DrawWatermark, after ComputeReallyText expands <tag> macros such
 * as <page> or <printer>. The _isPaint flag is shared between the part switch and the text
 * handler, so that loading a part's values into the editors is not saved back as a user edit.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Printing;
using System.Windows.Forms;
using RalreVex.Environment.Configuration;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraBars;
using Microsoft.VisualBasic.Devices;





namespace RalreVex
{
    /// <summary>
    /// The three public BarEditItem fields are not created in InitializeComponent; the owner must
    /// assign them before a part switch, because the switch writes to them.
    /// </summary>
    public class StationeryControl : UserControl
    {
        /// <summary>
        /// Shared document: holds the forms in sm, the selected CurrentIndex (-1 when none),
        /// ApplyTo, and the header, watermark and footer fonts the preview draws with.
        /// </summary>
        StationeryDocument sDocument;
        RalreVexMainForm _parent = null;
        public BarEditItem m_ctrlFamily;
        public BarEditItem m_ctrlStyle;
        public BarEditItem m_ctrlSize;
        private Panel P_PreviewStationery;
        private ComboBoxEdit DDL_AlignStationery;
        private LabelControl labelControl6;
        private TextEdit TB_EditTextStationery;
        private RadioGroup RG_Stationery;
        private Button BT_InsertVars;
        private ContextMenuStrip CtMN_InsVars;
        private ToolStripMenuItem toolStripMenuItem1;
        private ToolStripMenuItem toolStripMenuItem2;
        private ToolStripMenuItem toolStripMenuItem3;
        private ToolStripMenuItem toolStripMenuItem4;
        private ToolStripMenuItem toolStripMenuItem5;
        private ToolStripMenuItem toolStripMenuItem6;
        private ToolStripMenuItem toolStripMenuItem7;
        private ToolStripMenuItem toolStripMenuItem8;
        private ToolStripMenuItem toolStripMenuItem9;
        private ToolStripMenuItem toolStripMenuItem10;
        /// <summary>
        /// False while the editors are being filled from the model; the next text change is then
        /// ignored and sets it back to true.
        /// </summary>
        bool _isPaint = true;
        private IContainer components = null;

        /// <summary>
        /// The document and parent are stored before InitializeComponent, so any handler raised
        /// while the controls are built finds them set.
        /// </summary>
        public StationeryControl(StationeryDocument s, RalreVexMainForm Parent)
        {
            sDocument = s;
            _parent = Parent;
            InitializeComponent();
        }               

        /// <summary>
        /// Loads the stored text, alignment, family, style and size of the chosen part into the
        /// editors. _isPaint is cleared first so a text change caused by assigning Text is dropped
        /// by TB_EditTextStationery_EditValueChanged instead of being saved. It is set again at the
        /// end in case the text did not change and no event consumed the flag.
        /// </summary>
        private void RG_Stationery_Properties_SelectedIndexChanged(object sender, EventArgs e)
        {
            
            if (sDocument.CurrentIndex == -1)
                return;
            _isPaint = false;
            StationeryModel oSt = (StationeryModel)sDocument.sm.stationeryForms[sDocument.CurrentIndex];
            string strStyle = "Regular";
            // Part index used by every handler here: 0 is the header, 1 the watermark, 2 the
            // footer, matching the designer's radio items.
            switch (RG_Stationery.SelectedIndex)
            {
                case 0:
                    TB_EditTextStationery.Text = oSt.Header;
                    DDL_AlignStationery.SelectedIndex = oSt.HeaderAlign;

                    this.m_ctrlFamily.EditValue = oSt.HeaderFamily;
                    
                    // Stored style codes map 0 to Regular, 1 to Italic, 2 to Bold and 3 to Bold
                    // Italic, the inverse of SetFontStyle; any other code leaves Regular.
                    switch (oSt.HeaderStyle)
                    {
                        case 0:
                            strStyle = "Regular";
                            break;
                        case 1:
                            strStyle = "Italic";
                            break;
                        case 2:
                            strStyle = "Bold";
                            break;
                        case 3:
                            strStyle = "Bold Italic";
                            break;
                        default:
                            break;
                    }
                    this.m_ctrlStyle.EditValue = strStyle;
                    this.m_ctrlSize.EditValue = oSt.HeaderSize;
                    break;
                case 1:
                    TB_EditTextStationery.Text = oSt.Watermark;
                    DDL_AlignStationery.SelectedIndex = oSt.WatermarkAlign;
                    this.m_ctrlFamily.EditValue = oSt.WatermarkFamily;
                    
                    // Same code-to-name mapping as for the header.
                    switch (oSt.WatermarkStyle)
                    {
                        case 0:
                            strStyle = "Regular";
                            break;
                        case 1:
                            strStyle = "Italic";
                            break;
                        case 2:
                            strStyle = "Bold";
                            break;
                        case 3:
                            strStyle = "Bold Italic";
                            break;
                        default:
                            break;
                    }
                    this.m_ctrlStyle.EditValue = strStyle;
                    this.m_ctrlSize.EditValue = oSt.WatermarkSize;
                    break;
                case 2:
                    TB_EditTextStationery.Text = oSt.Footer;
                    DDL_AlignStationery.SelectedIndex = oSt.FooterAlign;
                    this.m_ctrlFamily.EditValue = oSt.FooterFamily;
                    // Same code-to-name mapping as for the header.
                    switch (oSt.FooterStyle)
                    {
                        case 0:
                            strStyle = "Regular";
                            break;
                        case 1:
                            strStyle = "Italic";
                            break;
                        case 2:
                            strStyle = "Bold";
                            break;
                        case 3:
                            strStyle = "Bold Italic";
                            break;
                        default:
                            break;
                    }
                    this.m_ctrlStyle.EditValue = strStyle;
                    this.m_ctrlSize.EditValue = oSt.FooterSize;
                    break;
            }
            _isPaint = true;
        }
        #region Painting
        /// <summary>
        /// Renders watermark, header and footer into an offscreen bitmap 1.5 times the target size,
        /// then draws it scaled back into the rectangle, so the texts appear at two thirds of their
        /// font size. Only the rectangle's size shapes the bitmap; its position matters only at the
        /// final DrawImage. Texts are expanded with the current printer name, job name "Job" and
        /// page 1 of 1.
        /// </summary>
        protected void DrawWatermark(Graphics e, Rectangle recPrintArea)
        {
            Font font = sDocument.WatermarkFont;
            StringFormat format = new StringFormat();
            // A 200 x 400 area gives a 300 x 600 bitmap; the casts truncate, so an odd size such
            // as 201 becomes 301 and then 200 when divided back.
            recPrintArea.Width = (int)(recPrintArea.Width * 1.5);
            recPrintArea.Height = (int)(recPrintArea.Height * 1.5);
            Bitmap wMark = new Bitmap(recPrintArea.Width, recPrintArea.Height);
            StationeryModel oSt = (StationeryModel)sDocument.sm.stationeryForms[sDocument.CurrentIndex];
            Graphics fromImage = Graphics.FromImage(wMark);
            fromImage.FillRectangle(Brushes.Transparent, new Rectangle(0, 0, recPrintArea.Width, recPrintArea.Height));                
            string toDraw = ComputeReallyText(oSt.Watermark, RalreVexSettings.Instance.CurrentPrinterName, "Job", 1, 1);
            format.Alignment = StringAlignment.Far;
            SizeF sizeW = new SizeF();
            sizeW = (SizeF)(fromImage.MeasureString(toDraw, font));

            int nWatX = 0, nWatY = 0;

            int nPointX = 0, nPointY = 0;

            // The watermark starts halfway down the bitmap before it is rotated.
            nWatY = recPrintArea.Height / 2;
            switch (oSt.WatermarkAlign)
            {
                case 0: //left
                    nPointX = 0;
                    nPointY = 0;
                    nWatX = 0;
                    break;
                case 1: //center
                    // Sin(PI/3) is about 0.866, the cosine of 30 degrees, so this is the
                    // horizontal span of the rotated text. Centring uses half the leftover width:
                    // bitmap 300 and text 200 give (300 - 173) / 2 = 63.
                    nWatX = (recPrintArea.Width - (int)(System.Math.Sin(System.Math.PI / 3) * sizeW.Width)) / 2;
                    break;
                case 2: //right
                    // Same bitmap 300 wide and text 200 wide: 300 - 173 - 20 = 107.
                    nWatX = recPrintArea.Width - (int)(System.Math.Sin(System.Math.PI / 3) * sizeW.Width) - 20;
                    break;
                default:
                    break;
            };
            // Translating before rotating makes the text pivot around its own start point rather
            // than the bitmap corner; the negative angle tilts it upward to the right on screen.
            fromImage.TranslateTransform(nWatX, nWatY);
            fromImage.RotateTransform(-30f);
            // Alpha 100 of 255 makes the watermark translucent gray over the page demo.
            fromImage.DrawString(toDraw, font, new SolidBrush(Color.FromArgb(100, Color.Gray)), new PointF(nPointX, nPointY));
            // Undoing the rotation before the translation returns to the identity transform, so
            // the header is placed in plain bitmap coordinates.
            fromImage.RotateTransform(30f);

            fromImage.TranslateTransform(-nWatX, -nWatY);
            font = sDocument.HeaderFont;
            toDraw = ComputeReallyText(oSt.Header, RalreVexSettings.Instance.CurrentPrinterName, "Job", 1, 1);

            sizeW = (SizeF)(fromImage.MeasureString(toDraw, font));
            // Left draws at the top-left corner. Center moves to mid-width and shifts the text
            // back by half its measured width. Right puts the text's left edge at width minus text
            // width. Each case drops the text 10 pixels below the top.
            switch (oSt.HeaderAlign)
            {
                case 0:
                    nPointX = 0;
                    nPointY = 10;
                    nWatX = 0;
                    nWatY = 0;
                    break;
                case 1:
                    nWatX = recPrintArea.Width / 2;
                    nWatY = 0;
                    // The cast happens before the division: a text 151.6 wide gives -151 / 2 =
                    // -75.
                    nPointX = (int)(-sizeW.Width) / 2;
                    nPointY = 10;
                    break;
                case 2:
                    nPointX = 0;
                    nPointY = 10;
                    nWatX = recPrintArea.Width - (int)(sizeW.Width);
                    nWatY = 0;
                    break;
                default:
                    break;
            }
            fromImage.TranslateTransform(nWatX, nWatY);
            fromImage.DrawString(toDraw, font, new SolidBrush(Color.FromArgb(200, Color.Black)), new PointF(nPointX, nPointY));
            fromImage.TranslateTransform(-nWatX, -nWatY);

            font = sDocument.FooterFont;
            toDraw = ComputeReallyText(oSt.Footer, RalreVexSettings.Instance.CurrentPrinterName, "Job", 1, 1);

            sizeW = (SizeF)(fromImage.MeasureString(toDraw, font));
            // Footer cases mirror the header but anchor at height minus measured text height minus
            // 10, so the text's bottom sits 10 pixels above the bitmap's bottom; height 600 and
            // text height 20 give y = 570.
            switch (oSt.FooterAlign)
            {
                case 0:
                    nPointX = 0;
                    nPointY = 0;
                    nWatX = 0;
                    nWatY = recPrintArea.Height - (int)(sizeW.Height) - 10;

                    break;
                case 1:
                    nWatX = recPrintArea.Width / 2;
                    nWatY = recPrintArea.Height - (int)(sizeW.Height) - 10;
                    nPointX = (int)(-sizeW.Width) / 2;
                    nPointY = 0;
                    break;
                case 2:
                    nPointX = 0;
                    nPointY = 0;
                   
                    nWatX = recPrintArea.Width - (int)(sizeW.Width);
                                        
                    nWatY = recPrintArea.Height - (int)(sizeW.Height) - 10;
                    break;
                default:
                    break;
            }
            // This translation is not undone because nothing more is drawn on the bitmap's
            // Graphics.
            fromImage.TranslateTransform(nWatX, nWatY);
            fromImage.DrawString(toDraw, font, new SolidBrush(Color.FromArgb(200, Color.Black)), new PointF(nPointX, nPointY));

            // Back to the caller's size, so DrawImage scales the enlarged bitmap down into the
            // requested area.
            recPrintArea.Width = (int)(recPrintArea.Width / 1.5); 
            recPrintArea.Height = (int)(recPrintArea.Height / 1.5); 
            e.DrawImage(wMark, recPrintArea);
        }

        /// <summary>
        /// Returns before clearing anything when no form is selected. Otherwise it fills the panel
        /// white, lets sDocument draw the demo page, and overlays stationery according to
        /// sDocument.ApplyTo. The panel is treated as two pages side by side: case 0 draws into the
        /// left half only, case 1 into both halves, and cases 2 and 3 draw one overlay across the
        /// whole panel. Case 2 also has sDocument number the pages.
        /// </summary>
        private void P_PreviewStationery_Paint(object sender, PaintEventArgs e)
        {
            if (sDocument.CurrentIndex == -1)
                return;
            sDocument.IsPrint = false;
            
            

            // Display units are screen pixels here, matching the ClientRectangle coordinates used
            // below.
            e.Graphics.PageUnit = GraphicsUnit.Display;
            Rectangle wRec = P_PreviewStationery.ClientRectangle;

            e.Graphics.FillRectangle(new SolidBrush(Color.White), wRec);
            RectangleF pageSize = (RectangleF)P_PreviewStationery.ClientRectangle;
            StationeryModel oSt = (StationeryModel)sDocument.sm.stationeryForms[sDocument.CurrentIndex];
            switch (sDocument.ApplyTo)
            {
                case 0:
                    {
                        sDocument.DrawPageDemo(e.Graphics, wRec);
                        DrawWatermark(e.Graphics, new Rectangle(0, 0, wRec.Width / 2, wRec.Height));
                        break;
                    }
                case 1:
                    {
                        sDocument.DrawPageDemo(e.Graphics, wRec);
                        DrawWatermark(e.Graphics, new Rectangle(0, 0, wRec.Width / 2, wRec.Height));
                        DrawWatermark(e.Graphics, new Rectangle(wRec.Width / 2, 0, wRec.Width / 2, wRec.Height));
                        break;
                    }
                case 2:
                    {
                        sDocument.DrawPageDemo(e.Graphics, wRec);
                                                                       
                        // Number boxes are 20 x 20, set 1/30 of the width and 1/16 of the height
                        // into each half; at the 554 x 413 designer size they land at (18, 25) and
                        // (295, 25).
                        sDocument.DrawPageNumbers(e.Graphics, new Rectangle(wRec.Width / 30, wRec.Height / 16, 20, 20), new Rectangle(wRec.Width / 30 + wRec.Width / 2, wRec.Height / 16, 20, 20));

                        DrawWatermark(e.Graphics, wRec);
                        break;
                    }

                case 3:
                    {
                        sDocument.DrawPageDemo(e.Graphics, wRec);
                        DrawWatermark(e.Graphics, wRec);
                            break;
                    }

            }



        }

        /// <summary>
        /// Writes the edited text into the selected part, saves the model and repaints. When
        /// _isPaint is false, the change came from loading a part's values, so the flag is reset
        /// and nothing is saved. Unlike Macro_Click and the alignment handler, it does not call
        /// _parent.UpdateJob.
        /// </summary>
        private void TB_EditTextStationery_EditValueChanged(object sender, EventArgs e)
        {
            if (!_isPaint)
            {
                _isPaint = true;
                return;
            }
            if (sDocument.CurrentIndex == -1)
                return;
            StationeryModel oSt = (StationeryModel)sDocument.sm.stationeryForms[sDocument.CurrentIndex];
            switch (RG_Stationery.SelectedIndex)
            {
                case 0:
                    oSt.Header = TB_EditTextStationery.Text;
                    break;
                case 1:
                    oSt.Watermark = TB_EditTextStationery.Text;

                    break;
                case 2:
                    oSt.Footer = TB_EditTextStationery.Text;
                    break;
                default:
                    break;

            }
            // The model is stored under the name at the same index of sm.List, so List and
            // stationeryForms have to stay index-aligned.
            sDocument.sm.AddStationery(sDocument.sm.List[sDocument.CurrentIndex].ToString(), oSt);
            P_PreviewStationery.Invalidate();
        }

        /// <summary>
        /// The combo index 0, 1 or 2 (Left, Center, Right) is stored directly as the alignment code
        /// DrawWatermark switches on. This handler does not look at _isPaint, so the alignment set
        /// while switching parts is also saved and reported through _parent.UpdateJob.
        /// </summary>
        private void DDL_AlignStationery_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (sDocument.CurrentIndex == -1)
                return;
            StationeryModel oSt = (StationeryModel)sDocument.sm.stationeryForms[sDocument.CurrentIndex];
            switch (RG_Stationery.SelectedIndex)
            {
                case 0:
                    oSt.HeaderAlign = (int)DDL_AlignStationery.SelectedIndex;
                    break;
                case 1:
                    oSt.WatermarkAlign = (int)DDL_AlignStationery.SelectedIndex;

                    break;
                case 2:
                    oSt.FooterAlign = (int)DDL_AlignStationery.SelectedIndex;

                    break;
                default:
                    break;

            }
            sDocument.sm.AddStationery(sDocument.sm.List[sDocument.CurrentIndex].ToString(), oSt);
            P_PreviewStationery.Invalidate();
            _parent.UpdateJob();
        }

        #endregion
        #region Changer Font Style Methods
        /// <summary>
        /// Rebuilds the selected part's document font with the new family, the stored size and the
        /// current style, in pixel units, then saves. Like the other public setters it does not
        /// test CurrentIndex for -1, so a form must be selected first. An unknown family name makes
        /// the FontFamily constructor throw before AddStationery runs.
        /// </summary>
        public void SetFontFamily(String familyName)
        {
            StationeryModel oSt = (StationeryModel)sDocument.sm.stationeryForms[sDocument.CurrentIndex];

            switch (RG_Stationery.SelectedIndex)
            {
                case 0:
                    oSt.HeaderFamily = familyName;

                    sDocument.HeaderFont = new Font(new FontFamily(familyName), oSt.HeaderSize, sDocument.HeaderFont.Style, GraphicsUnit.Pixel);
                    break;
                case 1:
                    sDocument.WatermarkFont = new Font(new FontFamily(familyName), oSt.WatermarkSize, sDocument.WatermarkFont.Style, GraphicsUnit.Pixel);
                    oSt.WatermarkFamily = familyName;
                    break;
                case 2:

                    sDocument.FooterFont = new Font(new FontFamily(familyName), oSt.FooterSize, sDocument.FooterFont.Style, GraphicsUnit.Pixel);
                    oSt.FooterFamily = familyName;
                    break;
                default:
                    break;
            }
            sDocument.sm.AddStationery(sDocument.sm.List[sDocument.CurrentIndex].ToString(), oSt);
            P_PreviewStationery.Invalidate();
        }
        /// <summary>
        /// Maps FontStyle to the stored code: 0 Regular, 1 Italic, 2 Bold, 3 Bold plus Italic. Any
        /// other combination, such as one with Underline, stores 0, while the font itself still
        /// gets the full style.
        /// </summary>
        public void SetFontStyle(FontStyle style)
        {
            StationeryModel oSt = (StationeryModel)sDocument.sm.stationeryForms[sDocument.CurrentIndex];
            int nStyle = 0;
            switch (style)
            {
                case FontStyle.Regular:
                    nStyle = 0;
                    break;
                case FontStyle.Italic:
                    nStyle = 1;
                    break;
                case FontStyle.Bold:
                    nStyle = 2;
                    break;
                case FontStyle.Italic | FontStyle.Bold:
                    nStyle = 3;
                    break;
                default:
                    break;
            }
            switch (RG_Stationery.SelectedIndex)
            {
                case 0:
                    // Each part is rebuilt from the model's stored family and size, not from its
                    // current font.
                    sDocument.HeaderFont = new Font(oSt.HeaderFamily, oSt.HeaderSize, style, GraphicsUnit.Pixel);
                    oSt.HeaderStyle = nStyle;
                    break;
                case 1:
                    sDocument.WatermarkFont = new Font(oSt.WatermarkFamily, oSt.WatermarkSize, style, GraphicsUnit.Pixel);
                    oSt.WatermarkStyle = nStyle;
                    break;
                case 2:
                    sDocument.FooterFont = new Font(oSt.FooterFamily, oSt.FooterSize, style, GraphicsUnit.Pixel);
                    oSt.FooterStyle = nStyle;

                    break;
                default:
                    break;
            }
            sDocument.sm.AddStationery(sDocument.sm.List[sDocument.CurrentIndex].ToString(), oSt);
            P_PreviewStationery.Invalidate();

        }
        /// <summary>
        /// Only these exact lower-case labels match; any other string leaves ApplyTo unchanged but
        /// still saves and repaints.
        /// </summary>
        public void SetApplyTo(String strApply)
        {
            
            StationeryModel oSt = (StationeryModel)sDocument.sm.stationeryForms[sDocument.CurrentIndex];
            switch (strApply)
            {
                case "first page only":
                    oSt.ApplyTo = 0;
                    break;
                case "each page":
                    oSt.ApplyTo = 1;
                    break;
                case "first sheet only":
                    oSt.ApplyTo = 2;
                    break;
                case "each sheet":
                    oSt.ApplyTo = 3;
                    break;
                default:
                    break;

            }
            sDocument.sm.AddStationery(sDocument.sm.List[sDocument.CurrentIndex].ToString(), oSt);
            P_PreviewStationery.Invalidate();
        }

        /// <summary>
        /// Stores the value as given, with no range check, then saves and repaints.
        /// </summary>
        public void SetStartOn(int idx)
        {
            StationeryModel oSt = (StationeryModel)sDocument.sm.stationeryForms[sDocument.CurrentIndex];
            oSt.StartOn = idx;
            sDocument.sm.AddStationery(sDocument.sm.List[sDocument.CurrentIndex].ToString(), oSt);
            P_PreviewStationery.Invalidate();
        }
        /// <summary>
        /// Stores the value as given, with no range check, then saves and repaints.
        /// </summary>
        public void SetStartNumberAt(int id)
        {
            StationeryModel oSt = (StationeryModel)sDocument.sm.stationeryForms[sDocument.CurrentIndex];
            oSt.StartNumberAt = id;
            sDocument.sm.AddStationery(sDocument.sm.List[sDocument.CurrentIndex].ToString(), oSt);
            P_PreviewStationery.Invalidate();
        }
      
        /// <summary>
        /// The font keeps the fractional size, while the model stores Convert.ToInt32 of it, which
        /// rounds halves to even: 12.5 stores 12 and 13.5 stores 14. The header takes its family
        /// from the model; the watermark and footer take theirs from their current fonts.
        /// </summary>
        public void SetFontSize(float size)
        {
            StationeryModel oSt = (StationeryModel)sDocument.sm.stationeryForms[sDocument.CurrentIndex];
            switch (RG_Stationery.SelectedIndex)
            {
                case 0:
                    sDocument.HeaderFont = new Font(oSt.HeaderFamily, size, sDocument.HeaderFont.Style, GraphicsUnit.Pixel);
                    oSt.HeaderSize = Convert.ToInt32(size);
                    break;
                case 1:
                    sDocument.WatermarkFont = new Font(sDocument.WatermarkFont.FontFamily, size, sDocument.WatermarkFont.Style, GraphicsUnit.Pixel);
                    oSt.WatermarkSize = Convert.ToInt32(size);
                    break;
                case 2:

                    sDocument.FooterFont = new Font(sDocument.FooterFont.FontFamily, size, sDocument.FooterFont.Style, GraphicsUnit.Pixel);
                    oSt.FooterSize = Convert.ToInt32(size);
                    break;
                default:
                    break;
            }
            sDocument.sm.AddStationery(sDocument.sm.List[sDocument.CurrentIndex].ToString(), oSt);
            P_PreviewStationery.Invalidate();
        
        }

        

        #endregion

        private void BT_InsertVars_Click(object sender, EventArgs e)
        {

        }
        /// <summary>
        /// Expands macros by splitting on '&lt;'. A piece starting with a known tag, matched
        /// case-insensitively, has the tag replaced by its value and keeps the text after '&gt;';
        /// any other piece gets its '&lt;' put back. A null SrcText throws at Split.
        /// </summary>
        public static string ComputeReallyText(string SrcText, string strPrinterName, string strJobName, int nPage, int nTotalPage)
        {

            
                String Src, reallyText;
                String[] foo;
                reallyText = "";
                // Supplies OSFullName for the <os> tag.
                ComputerInfo cInfo = new ComputerInfo();
                // Read once, so every date and time tag in one call shows the same instant.
                DateTime dTime = DateTime.Now;
                

                Src = SrcText;
                foo = Src.Split('<');


                foreach (String s in foo)
                {
                    if (s.ToLower().StartsWith("date>"))
                    {
                        // Month/day/year with no zero padding. Each Substring skips exactly the
                        // tag's length including '>': 5 here, 11 for totalpages>, 8 for jobname>
                        // and printer>, 9 for computer>, 3 for os>.
                        reallyText += dTime.Month.ToString() + "/" + dTime.Day.ToString() + "/" + dTime.Year.ToString() + s.Substring(5) ;

                        
                        
                    }
                    else if (s.ToLower().StartsWith("time>"))
                    {
                        // 24-hour hour:minute:second with no zero padding, so a few seconds past
                        // nine shows as 9:5:3.
                        reallyText += dTime.Hour.ToString() + ":" + dTime.Minute.ToString() + ":" + dTime.Second.ToString() + s.Substring(5) ;
                       
                    }
                    else if (s.ToLower().StartsWith("page>"))
                    {                       
                        reallyText += nPage.ToString() + s.Substring(5) ;
                    }
                    else if (s.ToLower().StartsWith("totalpages>"))
                    {
                       
                        reallyText += nTotalPage.ToString() + s.Substring(11);

                    }
                    else if (s.ToLower().StartsWith("user>"))
                    {
                       
                        reallyText += System.Environment.UserName + s.Substring(5) ;
                    }
                    else if (s.ToLower().StartsWith("jobname>"))
                    {
                       
                        reallyText += strJobName + s.Substring(8) ;
                    }
                    else if (s.ToLower().StartsWith("computer>"))
                    {
                      
                        reallyText += System.Environment.MachineName + s.Substring(9) ;
                    }
                    else if (s.ToLower().StartsWith("printer>"))
                    {
                       
                        reallyText += strPrinterName + s.Substring(8) ;
                    }
                    else if (s.ToLower().StartsWith("os>"))
                    {
                        reallyText += cInfo.OSFullName + s.Substring(3) ;
                    }
                    else reallyText += "<" + s ;


                }
                // A first piece without a tag gets an extra leading '<' from the else branch,
                // which this removes. "Page <page> of <totalPages>" splits into "Page ", "page> of
                // " and "totalPages>", builds "<Page 1 of 1" and returns "Page 1 of 1". An empty
                // source builds "<" and returns "", and an unknown tag such as "<x>" comes back
                // unchanged.
                return reallyText.Substring(1);
           
        }

        /// <summary>
        /// Appends the tag for the clicked item, chosen by its exact Text and preceded by a space;
        /// "page X of Y" adds " &lt;page&gt;/&lt;totalPages&gt;", which the preview shows as "1/1".
        /// It then repeats the text handler's _isPaint check and save for the selected part and
        /// calls _parent.UpdateJob. An item text not listed appends nothing but still saves.
        /// </summary>
        private void Macro_Click(object sender, EventArgs e)
        {
            ToolStripMenuItem item = (ToolStripMenuItem)sender;
            string strText = TB_EditTextStationery.Text;
            switch (item.Text)
            {
                case "date":
                    strText += " <date>";
                    break;
                case "time":
                    strText += " <time>";
                    break;
                case "page number":
                    strText += " <page>";
                    break;
                case "total number of pages":
                     strText += " <totalPages>";
                    break;
                case "page X of Y":
                    strText += " <page>/<totalPages>";
                    break;
                case "userName":
                    strText += " <user>";
                    break;
                case "job name":
                    strText += " <jobname>";
                    break;
                case "computer name":
                    strText += " <computer>";
                    break;
                case "printer name":
                    strText += " <printer>";
                    break;
                case "operating system":
                    strText += " <OS>";
                    break;
                default:
                    break;

            }
            TB_EditTextStationery.Text = strText;
            if (!_isPaint)
            {
                _isPaint = true;
                return;
            }
            if (sDocument.CurrentIndex == -1)
                return;
            StationeryModel oSt = (StationeryModel)sDocument.sm.stationeryForms[sDocument.CurrentIndex];
            switch (RG_Stationery.SelectedIndex)
            {
                case 0:
                    oSt.Header = TB_EditTextStationery.Text;
                    break;
                case 1:
                    oSt.Watermark = TB_EditTextStationery.Text;

                    break;
                case 2:
                    oSt.Footer = TB_EditTextStationery.Text;
                    break;
                default:
                    break;

            }
            sDocument.sm.AddStationery(sDocument.sm.List[sDocument.CurrentIndex].ToString(), oSt);
            P_PreviewStationery.Invalidate();
            _parent.UpdateJob();
        }

        /// <summary>
        /// On a left-button release, opens the macro menu at the cursor position, taken relative to
        /// the button.
        /// </summary>
        private void BT_InsertVars_MouseUp(object sender, MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Left)
            {
                CtMN_InsVars.Show(BT_InsertVars,new Point(e.X, e.Y));
            }
        }

        /// <summary>
        /// Pins the control to the top and centres it horizontally in a container nWidth wide: 800
        /// with the 569 designer width gives Left = 115. A container narrower than the control
        /// gives a negative Left.
        /// </summary>
        public void UpdateSize(int nWidth, int nHeight)
        {
            this.Top = 0;
            this.Left = (nWidth - this.Width) / 2;

        }

        /// <summary>
        /// Disposing the designer container also releases the context menu, which was created with
        /// it as owner.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code
        /// <summary>
        /// Wires every event this class handles. All ten menu items go to Macro_Click, whose switch
        /// depends on their Text values. The order of the Left, Center and Right items fixes the
        /// alignment codes 0 to 2.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new Container();
            this.P_PreviewStationery = new Panel();
            this.DDL_AlignStationery = new ComboBoxEdit();
            this.labelControl6 = new LabelControl();
            this.TB_EditTextStationery = new TextEdit();
            this.RG_Stationery = new RadioGroup();
            this.BT_InsertVars = new Button();
            this.CtMN_InsVars = new ContextMenuStrip(this.components);
            this.toolStripMenuItem1 = new ToolStripMenuItem();
            this.toolStripMenuItem2 = new ToolStripMenuItem();
            this.toolStripMenuItem3 = new ToolStripMenuItem();
            this.toolStripMenuItem4 = new ToolStripMenuItem();
            this.toolStripMenuItem5 = new ToolStripMenuItem();
            this.toolStripMenuItem6 = new ToolStripMenuItem();
            this.toolStripMenuItem7 = new ToolStripMenuItem();
            this.toolStripMenuItem8 = new ToolStripMenuItem();
            this.toolStripMenuItem9 = new ToolStripMenuItem();
            this.toolStripMenuItem10 = new ToolStripMenuItem();
            ((ISupportInitialize)(this.DDL_AlignStationery.Properties)).BeginInit();
            ((ISupportInitialize)(this.TB_EditTextStationery.Properties)).BeginInit();
            ((ISupportInitialize)(this.RG_Stationery.Properties)).BeginInit();
            this.CtMN_InsVars.SuspendLayout();
            this.SuspendLayout();
            // 
            // P_PreviewStationery
            // 
            this.P_PreviewStationery.Location = new Point(12, 15);
            this.P_PreviewStationery.Name = "P_PreviewStationery";
            this.P_PreviewStationery.Size = new Size(554, 413);
            this.P_PreviewStationery.TabIndex = 1;
            this.P_PreviewStationery.Paint += new PaintEventHandler(this.P_PreviewStationery_Paint);
            // 
            // DDL_AlignStationery
            // 
            this.DDL_AlignStationery.EditValue = "Left";
            this.DDL_AlignStationery.Location = new Point(156, 468);
            this.DDL_AlignStationery.Name = "DDL_AlignStationery";
            this.DDL_AlignStationery.Properties.Buttons.AddRange(new EditorButton[] {
                new EditorButton(ButtonPredefines.Combo)});
            this.DDL_AlignStationery.Properties.Items.AddRange(new object[] {
                "Left",
                "Center",
                "Right"});
            this.DDL_AlignStationery.Properties.TextEditStyle = TextEditStyles.DisableTextEditor;
            this.DDL_AlignStationery.Size = new Size(100, 20);
            this.DDL_AlignStationery.TabIndex = 9;
            this.DDL_AlignStationery.SelectedIndexChanged += new EventHandler(this.DDL_AlignStationery_SelectedIndexChanged);
            // 
            // labelControl6
            // 
            this.labelControl6.Location = new Point(123, 471);
            this.labelControl6.Name = "labelControl6";
            this.labelControl6.Size = new Size(27, 13);
            this.labelControl6.TabIndex = 8;
            this.labelControl6.Text = "Align:";
            // 
            // TB_EditTextStationery
            // 
            this.TB_EditTextStationery.Location = new Point(123, 438);
            this.TB_EditTextStationery.Name = "TB_EditTextStationery";
            this.TB_EditTextStationery.Size = new Size(443, 20);
            this.TB_EditTextStationery.TabIndex = 7;
            this.TB_EditTextStationery.EditValueChanged += new EventHandler(this.TB_EditTextStationery_EditValueChanged);
            // 
            // RG_Stationery
            // 
            this.RG_Stationery.EditValue = 0;
            this.RG_Stationery.Location = new Point(12, 434);
            this.RG_Stationery.Name = "RG_Stationery";
            this.RG_Stationery.Properties.Items.AddRange(new RadioGroupItem[] {
                new RadioGroupItem(0, "Header"),
                new RadioGroupItem(1, "Watermark"),
                new RadioGroupItem(2, "Footer")});
            this.RG_Stationery.Properties.SelectedIndexChanged += new EventHandler(this.RG_Stationery_Properties_SelectedIndexChanged);
            this.RG_Stationery.Size = new Size(83, 83);
            this.RG_Stationery.TabIndex = 6;
            // 
            // BT_InsertVars
            // 
            this.BT_InsertVars.Location = new Point(437, 465);
            this.BT_InsertVars.Name = "BT_InsertVars";
            this.BT_InsertVars.Size = new Size(129, 23);
            this.BT_InsertVars.TabIndex = 10;
            this.BT_InsertVars.Text = "Insert variables";
            this.BT_InsertVars.UseVisualStyleBackColor = true;
            this.BT_InsertVars.Click += new EventHandler(this.BT_InsertVars_Click);
            this.BT_InsertVars.MouseUp += new MouseEventHandler(this.BT_InsertVars_MouseUp);
            // 
            // CtMN_InsVars
            // 
            this.CtMN_InsVars.Items.AddRange(new ToolStripItem[] {
                this.toolStripMenuItem1,
                this.toolStripMenuItem2,
                this.toolStripMenuItem3,
                this.toolStripMenuItem4,
                this.toolStripMenuItem5,
                this.toolStripMenuItem6,
                this.toolStripMenuItem7,
                this.toolStripMenuItem8,
                this.toolStripMenuItem9,
                this.toolStripMenuItem10});
            this.CtMN_InsVars.Name = "CtMN_InsVars";
            this.CtMN_InsVars.Size = new Size(192, 224);
            // 
            // toolStripMenuItem1
            // 
            this.toolStripMenuItem1.Name = "toolStripMenuItem1";
            this.toolStripMenuItem1.Size = new Size(191, 22);
            this.toolStripMenuItem1.Text = "date";
            this.toolStripMenuItem1.Click += new EventHandler(this.Macro_Click);
            // 
            // toolStripMenuItem2
            // 
            this.toolStripMenuItem2.Name = "toolStripMenuItem2";
            this.toolStripMenuItem2.Size = new Size(191, 22);
            this.toolStripMenuItem2.Text = "time";
            this.toolStripMenuItem2.Click += new EventHandler(this.Macro_Click);
            // 
            // toolStripMenuItem3
            // 
            this.toolStripMenuItem3.Name = "toolStripMenuItem3";
            this.toolStripMenuItem3.Size = new Size(191, 22);
            this.toolStripMenuItem3.Text = "page number";
            this.toolStripMenuItem3.Click += new EventHandler(this.Macro_Click);
            // 
            // toolStripMenuItem4
            // 
            this.toolStripMenuItem4.Name = "toolStripMenuItem4";
            this.toolStripMenuItem4.Size = new Size(191, 22);
            this.toolStripMenuItem4.Text = "total number of pages";
            this.toolStripMenuItem4.Click += new EventHandler(this.Macro_Click);
            // 
            // toolStripMenuItem5
            // 
            this.toolStripMenuItem5.Name = "toolStripMenuItem5";
            this.toolStripMenuItem5.Size = new Size(191, 22);
            this.toolStripMenuItem5.Text = "page X of Y";
            this.toolStripMenuItem5.Click += new EventHandler(this.Macro_Click);
            // 
            // toolStripMenuItem6
            // 
            this.toolStripMenuItem6.Name = "toolStripMenuItem6";
            this.toolStripMenuItem6.Size = new Size(191, 22);
            this.toolStripMenuItem6.Text = "userName";
            this.toolStripMenuItem6.Click += new EventHandler(this.Macro_Click);
            // 
            // toolStripMenuItem7
            // 
            this.toolStripMenuItem7.Name = "toolStripMenuItem7";
            this.toolStripMenuItem7.Size = new Size(191, 22);
            this.toolStripMenuItem7.Text = "job name";
            this.toolStripMenuItem7.Click += new EventHandler(this.Macro_Click);
            // 
            // toolStripMenuItem8
            // 
            this.toolStripMenuItem8.Name = "toolStripMenuItem8";
            this.toolStripMenuItem8.Size = new Size(191, 22);
            this.toolStripMenuItem8.Text = "computer name";
            this.toolStripMenuItem8.Click += new EventHandler(this.Macro_Click);
            // 
            // toolStripMenuItem9
            // 
            this.toolStripMenuItem9.Name = "toolStripMenuItem9";
            this.toolStripMenuItem9.Size = new Size(191, 22);
            this.toolStripMenuItem9.Text = "printer name";
            this.toolStripMenuItem9.Click += new EventHandler(this.Macro_Click);
            // 
            // toolStripMenuItem10
            // 
            this.toolStripMenuItem10.Name = "toolStripMenuItem10";
            this.toolStripMenuItem10.Size = new Size(191, 22);
            this.toolStripMenuItem10.Text = "operating system";
            this.toolStripMenuItem10.Click += new EventHandler(this.Macro_Click);
            // 
            // StationeryControl
            // 
            this.AutoScaleDimensions = new SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.AutoSize = true;
            this.AutoSizeMode = AutoSizeMode.GrowAndShrink;
            this.Controls.Add(this.P_PreviewStationery);
            this.Controls.Add(this.DDL_AlignStationery);
            this.Controls.Add(this.BT_InsertVars);
            this.Controls.Add(this.labelControl6);
            this.Controls.Add(this.TB_EditTextStationery);
            this.Controls.Add(this.RG_Stationery);
            this.Name = "StationeryControl";
            this.Size = new Size(569, 520);
            ((ISupportInitialize)(this.DDL_AlignStationery.Properties)).EndInit();
            ((ISupportInitialize)(this.TB_EditTextStationery.Properties)).EndInit();
            ((ISupportInitialize)(this.RG_Stationery.Properties)).EndInit();
            this.CtMN_InsVars.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
        #endregion
    }
}
