/*
 * A WPF user control that lays out up to four page images on one preview sheet in a two-by-two
 * grid of Image elements. The constructor reads each given file into its own BitmapImage and sizes
 * each Image element to match its bitmap. It also hides separator lines and zeroes the widths of
 * unused slots, depending on how many leading paths are non-null. Only the patterns 1, 1-2, 1-2-3
 * and 1-2-3-4 match a branch; all-null paths, or a null path before a non-null one, load no image
 * at all. Later, OnLoadControl_Loaded reads the shared PrintjobHelper flags and asks CommonHelper
 * to add a watermark, a letterhead or margin changes, passing the stored pageOrder along. Any
 * exception during loading is logged and not rethrown, so the control is still created with
 * whatever images were set before the failure.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media.Imaging;
using RalreVex.Helper;
using AbLog;

namespace RalreVex.View.Controls.PreviewControls
{
    /// <summary>
    /// Interaction logic for FourImagesPreview.xaml
    /// Control for previewing 4 pages in one page when printing.
    /// </summary>
    public partial class FourImagesPreview : UserControl
    {
        /// <summary>
        /// Kept only so that the watermark and letterhead helpers in OnLoadControl_Loaded receive
        /// the page position; the constructor does nothing else with it.
        /// </summary>
        public int pageOrder;

        /// <summary>
        /// One bitmap per slot. The constructor initializes each one at most once, inside a single
        /// BeginInit/EndInit pair.
        /// </summary>
        BitmapImage bitmapImage1 = new BitmapImage();
        BitmapImage bitmapImage2 = new BitmapImage();
        BitmapImage bitmapImage3 = new BitmapImage();
        BitmapImage bitmapImage4 = new BitmapImage();

        /// <summary>
        /// FourImagesPreview constructor.
        /// </summary>
        /// <param name="separatorsVisible">Visibility of borders between pages.</param>
        ///<param name="order">Current page order.</param>
        public FourImagesPreview(String previewImagePath1 = null, String previewImagePath2 = null,
                                String previewImagePath3 = null, String previewImagePath4 = null, 
                                bool separatorsVisible = true, int order = 0)
        {
            // Must run first, because it creates the named XAML elements (PreviewImage1–4 and the
            // MiddleSeparator lines) that every following line uses.
            InitializeComponent();

            // order of page
            pageOrder = order;

            // separators (page borders) visibility
            if (PrintjobHelper.BordersVisibility == PageBordersVisibility.Hide)
            {
                // This is driven by the shared PrintjobHelper setting. The branches below can only
                // hide more separators, never show these again.
                this.MiddleSeparatorH.Visibility = Visibility.Hidden;
                this.MiddleSeparatorV1.Visibility = Visibility.Hidden;
                this.MiddleSeparatorV2.Visibility = Visibility.Hidden;
            }

            // Opening or decoding any file can throw, for example if the file is missing or is not
            // an image. Control then jumps to the catch block, so slots loaded earlier keep their
            // images, while the sizing and separator steps of that branch are skipped.
            try
            {
                // set images
                if (previewImagePath1 != null && previewImagePath2 != null && previewImagePath3 != null && previewImagePath4 != null)
                {
                    // first image
                    using (var stream1 = System.IO.File.OpenRead(previewImagePath1))
                    {
                        // With CacheOption OnLoad, the whole stream is decoded during EndInit.
                        // This lets the bitmap remain usable after the using block disposes the
                        // file stream, and the file is not left locked.
                        bitmapImage1.BeginInit();
                        bitmapImage1.CacheOption = BitmapCacheOption.OnLoad;
                        bitmapImage1.StreamSource = stream1;
                        bitmapImage1.EndInit();
                        this.PreviewImage1.Source = bitmapImage1;
                    }

                    // second image
                    using (var stream2 = System.IO.File.OpenRead(previewImagePath2))
                    {
                        bitmapImage2.BeginInit();
                        bitmapImage2.CacheOption = BitmapCacheOption.OnLoad;
                        bitmapImage2.StreamSource = stream2;
                        bitmapImage2.EndInit();
                        this.PreviewImage2.Source = bitmapImage2;
                    }

                    // third image
                    using (var stream3 = System.IO.File.OpenRead(previewImagePath3))
                    {
                        bitmapImage3.BeginInit();
                        bitmapImage3.CacheOption = BitmapCacheOption.OnLoad;
                        bitmapImage3.StreamSource = stream3;
                        bitmapImage3.EndInit();
                        this.PreviewImage3.Source = bitmapImage3;
                    }

                    // fourth image
                    using (var stream4 = System.IO.File.OpenRead(previewImagePath4))
                    {
                        bitmapImage4.BeginInit();
                        bitmapImage4.CacheOption = BitmapCacheOption.OnLoad;
                        bitmapImage4.StreamSource = stream4;
                        bitmapImage4.EndInit();
                        this.PreviewImage4.Source = bitmapImage4;
                    }

                    // Each Image element takes its bitmap's Width and Height, which are in
                    // device-independent units (pixels × 96 / DPI). For example, a 1240-pixel-wide
                    // image at 150 DPI gives 793.6. The horizontal separator's end point X2 is
                    // then set to the sum of the first two widths, for example 400 + 400 = 800, so
                    // it spans both columns.
                    this.PreviewImage1.Width = bitmapImage1.Width;
                    this.PreviewImage1.Height = bitmapImage1.Height;
                    this.PreviewImage2.Width = bitmapImage2.Width;
                    this.PreviewImage2.Height = bitmapImage2.Height;
                    this.PreviewImage3.Width = bitmapImage3.Width;
                    this.PreviewImage3.Height = bitmapImage3.Height;
                    this.PreviewImage4.Width = bitmapImage4.Width;
                    this.PreviewImage4.Height = bitmapImage4.Height;

                    // horizontal line
                    this.MiddleSeparatorH.X2 = PreviewImage1.Width + PreviewImage2.Width;
                }
                else if (previewImagePath1 != null && previewImagePath2 != null && previewImagePath3 != null && previewImagePath4 == null)
                {
                    // first image
                    using (var stream1 = System.IO.File.OpenRead(previewImagePath1))
                    {
                        bitmapImage1.BeginInit();
                        bitmapImage1.CacheOption = BitmapCacheOption.OnLoad;
                        bitmapImage1.StreamSource = stream1;
                        bitmapImage1.EndInit();
                        this.PreviewImage1.Source = bitmapImage1;
                    }

                    // second image
                    using (var stream2 = System.IO.File.OpenRead(previewImagePath2))
                    {
                        bitmapImage2.BeginInit();
                        bitmapImage2.CacheOption = BitmapCacheOption.OnLoad;
                        bitmapImage2.StreamSource = stream2;
                        bitmapImage2.EndInit();
                        this.PreviewImage2.Source = bitmapImage2;
                    }

                    // third image
                    using (var stream3 = System.IO.File.OpenRead(previewImagePath3))
                    {
                        bitmapImage3.BeginInit();
                        bitmapImage3.CacheOption = BitmapCacheOption.OnLoad;
                        bitmapImage3.StreamSource = stream3;
                        bitmapImage3.EndInit();
                        this.PreviewImage3.Source = bitmapImage3;
                    }

                    this.PreviewImage1.Width = bitmapImage1.Width;
                    this.PreviewImage1.Height = bitmapImage1.Height;
                    this.PreviewImage2.Width = bitmapImage2.Width;
                    this.PreviewImage2.Height = bitmapImage2.Height;
                    this.PreviewImage3.Width = bitmapImage3.Width;
                    this.PreviewImage3.Height = bitmapImage3.Height;
                    // The empty fourth slot gets zero width so it takes no horizontal space; its
                    // height is left untouched. The separator still spans the two top images.
                    this.PreviewImage4.Width = 0;

                    // horizontal line
                    this.MiddleSeparatorH.X2 = PreviewImage1.Width + PreviewImage2.Width;
                }
                else if (previewImagePath1 != null && previewImagePath2 != null && previewImagePath3 == null && previewImagePath4 == null)
                {
                    // first image
                    using (var stream1 = System.IO.File.OpenRead(previewImagePath1))
                    {
                        bitmapImage1.BeginInit();
                        bitmapImage1.CacheOption = BitmapCacheOption.OnLoad;
                        bitmapImage1.StreamSource = stream1;
                        bitmapImage1.EndInit();
                        this.PreviewImage1.Source = bitmapImage1;
                    }

                    // second image
                    using (var stream2 = System.IO.File.OpenRead(previewImagePath2))
                    {
                        bitmapImage2.BeginInit();
                        bitmapImage2.CacheOption = BitmapCacheOption.OnLoad;
                        bitmapImage2.StreamSource = stream2;
                        bitmapImage2.EndInit();
                        this.PreviewImage2.Source = bitmapImage2;
                    }

                    this.PreviewImage1.Width = bitmapImage1.Width;
                    this.PreviewImage1.Height = bitmapImage1.Height;
                    this.PreviewImage2.Width = bitmapImage2.Width;
                    this.PreviewImage2.Height = bitmapImage2.Height;
                    // With two pages, both lower slots collapse to zero width. Only the first
                    // vertical separator stays, between pages 1 and 2.
                    this.PreviewImage3.Width = 0;
                    this.PreviewImage4.Width = 0;

                    // horizontal line
                    this.MiddleSeparatorH.Visibility = Visibility.Hidden;
                    
                    // vertical line in second cell
                    this.MiddleSeparatorV2.Visibility = Visibility.Hidden;
                }
                else if (previewImagePath1 != null && previewImagePath2 == null && previewImagePath3 == null && previewImagePath4 == null)
                {
                    // first image
                    using (var stream1 = System.IO.File.OpenRead(previewImagePath1))
                    {
                        bitmapImage1.BeginInit();
                        bitmapImage1.CacheOption = BitmapCacheOption.OnLoad;
                        bitmapImage1.StreamSource = stream1;
                        bitmapImage1.EndInit();
                        this.PreviewImage1.Source = bitmapImage1;
                    }

                    this.PreviewImage1.Width = bitmapImage1.Width;
                    this.PreviewImage1.Height = bitmapImage1.Height;
                    // With a single page, the other three slots are collapsed to zero width.
                    this.PreviewImage2.Width = 0;
                    this.PreviewImage3.Width = 0;
                    this.PreviewImage4.Width = 0;

                    // horizontal line
                    this.MiddleSeparatorH.Visibility = Visibility.Hidden;
                    
                    // vertical lines
                    this.MiddleSeparatorV1.Visibility = Visibility.Hidden;
                    // No page sits beside or below the first one, so every separator is hidden.
                    this.MiddleSeparatorV2.Visibility = Visibility.Hidden;
                }
            }
            catch (Exception e)
            {
                // The exception text is appended to the message. Because it is swallowed here,
                // callers of the constructor never see the failure.
                Log.Instance.Error("Error when initializing 4 pages preview control! " + e);
            }
        }

        /// <summary>
        /// Function occures when FourImagesPreview control is loaded.
        /// Watermark and Letterhead are attached to OnLoadControl.
        /// </summary>
        private void OnLoadControl_Loaded(object sender, RoutedEventArgs e)
        {
            // set watermark
            if (PrintjobHelper.IsWatermarkVisible)
            {
                // ActualWidth and ActualHeight are read here rather than in the constructor, where
                // they are still zero before layout has run.
                CommonHelper.SetWatermarkOnPreview(this, ActualWidth, ActualHeight, this.pageOrder);
            }

            // set letterhead
            if (PrintjobHelper.IsLetterheadVisible)
            {
                // The letterhead check is independent of the watermark check, so both may be
                // applied, in this order. Margin handling follows them and depends only on
                // IsMarginsRemoved.
                CommonHelper.SetLetterheadOnPreview(this, ActualWidth, ActualHeight, this.pageOrder);
            }

            // set margins
            if (PrintjobHelper.IsMarginsRemoved)
            {
                // margins
                CommonHelper.SetMargins(this);
            }
        }
    }
}
