/*
 * Renders a print preview in a DevExpress PrintControl. When FormManager has a current form, the
 * preview is that form's metafile on one page. Otherwise it shows every page of the job selected
 * in JobManager. RepaintForm rebuilds the whole document on each call: it clears the printing
 * system, draws each image to fill a zero-margin page, and inserts page breaks. Landscape images
 * are first turned 90 degrees by Rotate.
 */
using System.Drawing;
using System.Drawing.Imaging;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using RalreVex.Environment;
using RalreVex.Environment.Helper;
using DevExpress.XtraPrinting;

namespace RalreVex.Letterhead
{
    public partial class FormFactoryControl : UserControl
    {
		public FormFactoryControl(FormManager formManager)
        {
            InitializeComponent();
            this.formManager = formManager;
			prvForm.PrintingSystem = printingSystem1;
        }

        FormManager formManager;

        /// <summary>
        /// Returns the page turned by the given angle, drawn onto a new picture; the
        /// EMFLib.dll that turned the metafile itself is a Windows library.
        /// </summary>
        private static Image Rotate(Image page, int angle)
        {
            // Width and height are swapped so the turned page fits exactly. For example, an
            // 800×1000 page becomes a 1000×800 bitmap.
            Bitmap rotated = new Bitmap(page.Height, page.Width);
            using (Graphics g = Graphics.FromImage(rotated))
            {
                g.Clear(Color.White);
                // Rotation happens about the bitmap centre. The page is then drawn centred on that
                // origin, so after turning it covers the whole bitmap.
                g.TranslateTransform(rotated.Width / 2f, rotated.Height / 2f);
                g.RotateTransform(angle);
                g.DrawImage(page, -page.Width / 2f, -page.Height / 2f, page.Width, page.Height);
            }
            return rotated;
        }
		
		public RalreVex.Environment.JobInfo JInfo
		{
			get{ return jobInfo; }
            set { jobInfo = RalreVex.Environment.JobManager.SelectedJobInfo; }
		}
		
		RalreVex.Environment.JobInfo jobInfo = null;
        /// <summary>
        /// Page number passed to GetEmfNameByPage. RepaintForm resets it to 0 and raises it once
        /// per page, so it matches the loop index.
        /// </summary>
        int formIndex = 0;

        public void RepaintForm()
		{
            formIndex = 0;
            jobInfo = null;

            if (RalreVex.Environment.JobManager.SelectedJobInfo != null)
                jobInfo = RalreVex.Environment.JobManager.SelectedJobInfo;
            
            PrintingSystemBase ps=prvForm.PrintingSystem;
			BrickGraphics graph=ps.Graph;
            Page page = null;
						
			// The previous preview content is discarded before Begin opens a new document, so
			// repeated calls do not append pages.
			ps.ClearContent();
			ps.Begin();
            
			if (formManager.CurrentFormModel != null)
			{
                FormModel FM= formManager.CurrentFormModel;

                // Zero margins make ClientPageSize the full page, so the image covers the sheet
                // edge to edge.
                page = ps.CreatePage();
                page.MarginsF.Margins.Bottom = 0;
                page.MarginsF.Margins.Top = 0;
                page.MarginsF.Margins.Right = 0;
                page.MarginsF.Margins.Left = 0;

                int paperWidth = (int)graph.ClientPageSize.Width;
                int paperHeight = (int)graph.ClientPageSize.Height;

                // If the form image cannot be loaded or drawn, the exception is swallowed and the
                // preview keeps an empty page.
                try
                {
                    Image emfForm = formManager.GetFormImage(FM);

                    if (formManager.CurrentFormModel.isLandscape)
                    {
                        emfForm = Rotate(emfForm, 90);
                    }


                    graph.DrawImage(emfForm, new RectangleF(0, 0, paperWidth, paperHeight));
                    ps.InsertPageBreak(paperHeight); 
                }
                catch (System.Exception)
                {
                }

            }
            else
            {
                if (jobInfo == null) return;

                for (int i = 0; i < jobInfo.JobPageCount; i++)
                {
                    page = ps.CreatePage();
                    page.MarginsF.Margins.Bottom = 0;
                    page.MarginsF.Margins.Top = 0;
                    page.MarginsF.Margins.Right = 0;
                    page.MarginsF.Margins.Left = 0;

                    int paperWidth = (int)graph.ClientPageSize.Width;
                    int paperHeight = (int)graph.ClientPageSize.Height;
                    // Pages are stacked in one vertical strip and split by breaks. With
                    // paperHeight 1100, page i=2 is drawn at y=2200, and its break falls at 3300.
                    int emfPosition = i * paperHeight;

                    Image emfForm;

                    emfForm = RalreVex.Environment.EMFManager.FromFile(jobInfo.GetEmfNameByPage(formIndex, false, System.IntPtr.Zero));

                    if (jobInfo.isLandscape)
                    {
                        emfForm = Rotate(emfForm, 90);
                    }

                    graph.DrawImage(emfForm, new RectangleF(0, (float)emfPosition, paperWidth, paperHeight));
                    ps.InsertPageBreak((float)(emfPosition + paperHeight));

                    formIndex++;
                }                
            }
			ps.End();
		}
		
		public void FormSelectedChanged()
		{
			RepaintForm();
            formIndex = 0;
		}

        public void ResetComponentState()
        {
            RepaintForm();
            formIndex = 0;
        }
	}
}
