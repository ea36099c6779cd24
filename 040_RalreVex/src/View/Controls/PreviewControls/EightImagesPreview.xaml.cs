/*
 * Builds a print-preview tile that shows up to eight page images. It loads each image from a file
 * path and sizes each image element to its bitmap's own size. The constructor picks one of eight
 * branches by how many leading paths are non-null, then loads exactly that many files. It
 * collapses the unused slots to zero width and hides the separator lines for the smaller layouts.
 * The page-border setting from PrintjobHelper is applied first, so any separators it hides stay
 * hidden whatever the branch. Load failures are logged rather than thrown, and once loaded the
 * control adds watermark, letterhead and margin overlays through CommonHelper, using its laid-out
 * size and the stored page order.
 */
#region Using Directives

using System;
using System.IO;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media.Imaging;

using AbLog;

using RalreVex.Helper;

#endregion

namespace RalreVex.View.Controls.PreviewControls
{
	/// <summary>
	///     Interaction logic for EightImagesPreview.xaml
	/// </summary>
	public partial class EightImagesPreview
	{
		#region Fields

		/// <summary>
		/// Page position taken from the order argument; the load handler passes it to the watermark
		/// and letterhead helpers. It is public and writable, so a caller can change it before the
		/// control loads.
		/// </summary>
		public int pageOrder;

		/// <summary>
		/// One bitmap per image slot, created up front and filled at most once by the constructor.
		/// A BitmapImage accepts a single BeginInit/EndInit cycle, so these fields cannot be
		/// reloaded with other files later.
		/// </summary>
		private readonly BitmapImage bitmapImage1 = new BitmapImage();
		private readonly BitmapImage bitmapImage2 = new BitmapImage();
		private readonly BitmapImage bitmapImage3 = new BitmapImage();

		private readonly BitmapImage bitmapImage4 = new BitmapImage();

		private readonly BitmapImage bitmapImage5 = new BitmapImage();
		private readonly BitmapImage bitmapImage6 = new BitmapImage();
		private readonly BitmapImage bitmapImage7 = new BitmapImage();

		private readonly BitmapImage bitmapImage8 = new BitmapImage();

		#endregion

		#region Constructors

		/// <summary>
		/// Paths fill slots 1 to 8 in order, and only a contiguous run starting at slot 1 is
		/// recognised. With all paths null, or with a gap such as slots 1 and 3 set but slot 2
		/// null, no branch matches and no image is loaded, though border hiding still applies.
		/// </summary>
		public EightImagesPreview(string previewImagePath1 = null, string previewImagePath2 = null, string previewImagePath3 = null,
									string previewImagePath4 = null, string previewImagePath5 = null, string previewImagePath6 = null,
									string previewImagePath7 = null, string previewImagePath8 = null, bool separatorsVisible = true, int order = 0)
		{
			// Creates the XAML elements; every PreviewImage and MiddleSeparator reference below
			// depends on this having run first.
			this.InitializeComponent();
			// Stored before any file is opened, so it is set even if loading later throws.
			pageOrder = order;

			// Border hiding comes before the image branches. Those branches only ever set
			// separators to Hidden and never back to Visible, so under Hide all seven lines stay
			// hidden for every image count.
			if (PrintjobHelper.BordersVisibility == PageBordersVisibility.Hide)
			{
				MiddleSeparatorH.Visibility = Visibility.Hidden;
				MiddleSeparatorV1.Visibility = Visibility.Hidden;
				MiddleSeparatorV2.Visibility = Visibility.Hidden;
				MiddleSeparatorV3.Visibility = Visibility.Hidden;
				MiddleSeparatorV4.Visibility = Visibility.Hidden;
				MiddleSeparatorV5.Visibility = Visibility.Hidden;
				MiddleSeparatorV6.Visibility = Visibility.Hidden;
			}

			// All file work sits in one try. The first path that fails to open or decode stops the
			// rest: earlier slots already show their bitmaps but have not yet been resized, later
			// slots keep their XAML defaults, and no exception reaches the caller.
			try
			{
				// Eight images: every slot is filled, and no separator is hidden beyond what the
				// border setting already did.
				if (previewImagePath1 != null && previewImagePath2 != null && previewImagePath3 != null && previewImagePath4 != null && previewImagePath5 != null &&
					previewImagePath6 != null && previewImagePath7 != null && previewImagePath8 != null)
				{
					// OnLoad makes EndInit decode the whole file into memory, so the stream can be
					// closed at the end of the using block. Without it, the bitmap could read from
					// the disposed stream later. Source is assigned only after EndInit has
					// finished.
					using (Stream stream = File.OpenRead(previewImagePath1))
					{
						this.bitmapImage1.BeginInit();
						this.bitmapImage1.CacheOption = BitmapCacheOption.OnLoad;
						this.bitmapImage1.StreamSource = stream;
						this.bitmapImage1.EndInit();
						this.PreviewImage1.Source = this.bitmapImage1;
					}

					using (Stream stream = File.OpenRead(previewImagePath2))
					{
						this.bitmapImage2.BeginInit();
						this.bitmapImage2.CacheOption = BitmapCacheOption.OnLoad;
						this.bitmapImage2.StreamSource = stream;
						this.bitmapImage2.EndInit();
						this.PreviewImage2.Source = this.bitmapImage2;
					}

					using (Stream stream = File.OpenRead(previewImagePath3))
					{
						this.bitmapImage3.BeginInit();
						this.bitmapImage3.CacheOption = BitmapCacheOption.OnLoad;
						this.bitmapImage3.StreamSource = stream;
						this.bitmapImage3.EndInit();
						this.PreviewImage3.Source = this.bitmapImage3;
					}

					using (Stream stream = File.OpenRead(previewImagePath4))
					{
						this.bitmapImage4.BeginInit();
						this.bitmapImage4.CacheOption = BitmapCacheOption.OnLoad;
						this.bitmapImage4.StreamSource = stream;
						this.bitmapImage4.EndInit();
						this.PreviewImage4.Source = this.bitmapImage4;
					}

					using (Stream stream = File.OpenRead(previewImagePath5))
					{
						this.bitmapImage5.BeginInit();
						this.bitmapImage5.CacheOption = BitmapCacheOption.OnLoad;
						this.bitmapImage5.StreamSource = stream;
						this.bitmapImage5.EndInit();
						this.PreviewImage5.Source = this.bitmapImage5;
					}

					using (Stream stream = File.OpenRead(previewImagePath6))
					{
						this.bitmapImage6.BeginInit();
						this.bitmapImage6.CacheOption = BitmapCacheOption.OnLoad;
						this.bitmapImage6.StreamSource = stream;
						this.bitmapImage6.EndInit();
						this.PreviewImage6.Source = this.bitmapImage6;
					}

					using (Stream stream = File.OpenRead(previewImagePath7))
					{
						this.bitmapImage7.BeginInit();
						this.bitmapImage7.CacheOption = BitmapCacheOption.OnLoad;
						this.bitmapImage7.StreamSource = stream;
						this.bitmapImage7.EndInit();
						this.PreviewImage7.Source = this.bitmapImage7;
					}

					using (Stream stream = File.OpenRead(previewImagePath8))
					{
						this.bitmapImage8.BeginInit();
						this.bitmapImage8.CacheOption = BitmapCacheOption.OnLoad;
						this.bitmapImage8.StreamSource = stream;
						this.bitmapImage8.EndInit();
						this.PreviewImage8.Source = this.bitmapImage8;
					}

					// Sizing runs only after every file in this branch has loaded, so a mid-way
					// failure leaves all elements at their XAML sizes. Width and Height are the
					// bitmap's size in device-independent units, which depend on the image's
					// stored DPI as well as its pixel count.
					this.PreviewImage1.Width = this.bitmapImage1.Width;
					this.PreviewImage1.Height = this.bitmapImage1.Height;

					this.PreviewImage2.Width = this.bitmapImage2.Width;
					this.PreviewImage2.Height = this.bitmapImage2.Height;

					this.PreviewImage3.Width = this.bitmapImage3.Width;
					this.PreviewImage3.Height = this.bitmapImage3.Height;

					this.PreviewImage4.Width = this.bitmapImage4.Width;
					this.PreviewImage4.Height = this.bitmapImage4.Height;

					this.PreviewImage5.Width = this.bitmapImage5.Width;
					this.PreviewImage5.Height = this.bitmapImage5.Height;

					this.PreviewImage6.Width = this.bitmapImage6.Width;
					this.PreviewImage6.Height = this.bitmapImage6.Height;

					this.PreviewImage7.Width = this.bitmapImage7.Width;
					this.PreviewImage7.Height = this.bitmapImage7.Height;

					this.PreviewImage8.Width = this.bitmapImage8.Width;
					this.PreviewImage8.Height = this.bitmapImage8.Height;

					// The horizontal separator ends at the combined width of images 1 to 4. For
					// widths 200, 200, 210 and 190, X2 becomes 800. The same sum is used in the
					// eight-, seven-, six- and five-image branches.
					this.MiddleSeparatorH.X2 = this.PreviewImage1.Width + this.PreviewImage2.Width + this.PreviewImage3.Width + this.PreviewImage4.Width;
					// Each branch except the last returns, so at most one of the eight runs.
					return;
				}

				// Seven images: slot 8 stays empty and is never opened.
				if (previewImagePath1 != null && previewImagePath2 != null && previewImagePath3 != null && previewImagePath4 != null && previewImagePath5 != null &&
					previewImagePath6 != null && previewImagePath7 != null && previewImagePath8 == null)
				{
					using (Stream stream = File.OpenRead(previewImagePath1))
					{
						this.bitmapImage1.BeginInit();
						this.bitmapImage1.CacheOption = BitmapCacheOption.OnLoad;
						this.bitmapImage1.StreamSource = stream;
						this.bitmapImage1.EndInit();
						this.PreviewImage1.Source = this.bitmapImage1;
					}

					using (Stream stream = File.OpenRead(previewImagePath2))
					{
						this.bitmapImage2.BeginInit();
						this.bitmapImage2.CacheOption = BitmapCacheOption.OnLoad;
						this.bitmapImage2.StreamSource = stream;
						this.bitmapImage2.EndInit();
						this.PreviewImage2.Source = this.bitmapImage2;
					}

					using (Stream stream = File.OpenRead(previewImagePath3))
					{
						this.bitmapImage3.BeginInit();
						this.bitmapImage3.CacheOption = BitmapCacheOption.OnLoad;
						this.bitmapImage3.StreamSource = stream;
						this.bitmapImage3.EndInit();
						this.PreviewImage3.Source = this.bitmapImage3;
					}

					using (Stream stream = File.OpenRead(previewImagePath4))
					{
						this.bitmapImage4.BeginInit();
						this.bitmapImage4.CacheOption = BitmapCacheOption.OnLoad;
						this.bitmapImage4.StreamSource = stream;
						this.bitmapImage4.EndInit();
						this.PreviewImage4.Source = this.bitmapImage4;
					}

					using (Stream stream = File.OpenRead(previewImagePath5))
					{
						this.bitmapImage5.BeginInit();
						this.bitmapImage5.CacheOption = BitmapCacheOption.OnLoad;
						this.bitmapImage5.StreamSource = stream;
						this.bitmapImage5.EndInit();
						this.PreviewImage5.Source = this.bitmapImage5;
					}

					using (Stream stream = File.OpenRead(previewImagePath6))
					{
						this.bitmapImage6.BeginInit();
						this.bitmapImage6.CacheOption = BitmapCacheOption.OnLoad;
						this.bitmapImage6.StreamSource = stream;
						this.bitmapImage6.EndInit();
						this.PreviewImage6.Source = this.bitmapImage6;
					}

					using (Stream stream = File.OpenRead(previewImagePath7))
					{
						this.bitmapImage7.BeginInit();
						this.bitmapImage7.CacheOption = BitmapCacheOption.OnLoad;
						this.bitmapImage7.StreamSource = stream;
						this.bitmapImage7.EndInit();
						this.PreviewImage7.Source = this.bitmapImage7;
					}

					this.PreviewImage1.Width = this.bitmapImage1.Width;
					this.PreviewImage1.Height = this.bitmapImage1.Height;

					this.PreviewImage2.Width = this.bitmapImage2.Width;
					this.PreviewImage2.Height = this.bitmapImage2.Height;

					this.PreviewImage3.Width = this.bitmapImage3.Width;
					this.PreviewImage3.Height = this.bitmapImage3.Height;

					this.PreviewImage4.Width = this.bitmapImage4.Width;
					this.PreviewImage4.Height = this.bitmapImage4.Height;

					this.PreviewImage5.Width = this.bitmapImage5.Width;
					this.PreviewImage5.Height = this.bitmapImage5.Height;

					this.PreviewImage6.Width = this.bitmapImage6.Width;
					this.PreviewImage6.Height = this.bitmapImage6.Height;

					this.PreviewImage7.Width = this.bitmapImage7.Width;
					this.PreviewImage7.Height = this.bitmapImage7.Height;

					// Zero width collapses the empty slot so it takes no room; its Source is never
					// set, and its Height is left as the XAML gives it.
					this.PreviewImage8.Width = 0;
					this.MiddleSeparatorH.X2 = this.PreviewImage1.Width + this.PreviewImage2.Width + this.PreviewImage3.Width + this.PreviewImage4.Width;
					// V6 is the only separator hidden for seven images. Each smaller count hides
					// one more, counting down from V6, with five and four images sharing the same
					// vertical set.
					this.MiddleSeparatorV6.Visibility = Visibility.Hidden;
					return;
				}

				// Six images: slots 7 and 8 stay empty and collapse to zero width.
				if (previewImagePath1 != null && previewImagePath2 != null && previewImagePath3 != null && previewImagePath4 != null && previewImagePath5 != null &&
					previewImagePath6 != null && previewImagePath7 == null && previewImagePath8 == null)
				{
					using (Stream stream = File.OpenRead(previewImagePath1))
					{
						this.bitmapImage1.BeginInit();
						this.bitmapImage1.CacheOption = BitmapCacheOption.OnLoad;
						this.bitmapImage1.StreamSource = stream;
						this.bitmapImage1.EndInit();
						this.PreviewImage1.Source = this.bitmapImage1;
					}

					using (Stream stream = File.OpenRead(previewImagePath2))
					{
						this.bitmapImage2.BeginInit();
						this.bitmapImage2.CacheOption = BitmapCacheOption.OnLoad;
						this.bitmapImage2.StreamSource = stream;
						this.bitmapImage2.EndInit();
						this.PreviewImage2.Source = this.bitmapImage2;
					}

					using (Stream stream = File.OpenRead(previewImagePath3))
					{
						this.bitmapImage3.BeginInit();
						this.bitmapImage3.CacheOption = BitmapCacheOption.OnLoad;
						this.bitmapImage3.StreamSource = stream;
						this.bitmapImage3.EndInit();
						this.PreviewImage3.Source = this.bitmapImage3;
					}

					using (Stream stream = File.OpenRead(previewImagePath4))
					{
						this.bitmapImage4.BeginInit();
						this.bitmapImage4.CacheOption = BitmapCacheOption.OnLoad;
						this.bitmapImage4.StreamSource = stream;
						this.bitmapImage4.EndInit();
						this.PreviewImage4.Source = this.bitmapImage4;
					}

					using (Stream stream = File.OpenRead(previewImagePath5))
					{
						this.bitmapImage5.BeginInit();
						this.bitmapImage5.CacheOption = BitmapCacheOption.OnLoad;
						this.bitmapImage5.StreamSource = stream;
						this.bitmapImage5.EndInit();
						this.PreviewImage5.Source = this.bitmapImage5;
					}

					using (Stream stream = File.OpenRead(previewImagePath6))
					{
						this.bitmapImage6.BeginInit();
						this.bitmapImage6.CacheOption = BitmapCacheOption.OnLoad;
						this.bitmapImage6.StreamSource = stream;
						this.bitmapImage6.EndInit();
						this.PreviewImage6.Source = this.bitmapImage6;
					}

					this.PreviewImage1.Width = this.bitmapImage1.Width;
					this.PreviewImage1.Height = this.bitmapImage1.Height;

					this.PreviewImage2.Width = this.bitmapImage2.Width;
					this.PreviewImage2.Height = this.bitmapImage2.Height;

					this.PreviewImage3.Width = this.bitmapImage3.Width;
					this.PreviewImage3.Height = this.bitmapImage3.Height;

					this.PreviewImage4.Width = this.bitmapImage4.Width;
					this.PreviewImage4.Height = this.bitmapImage4.Height;

					this.PreviewImage5.Width = this.bitmapImage5.Width;
					this.PreviewImage5.Height = this.bitmapImage5.Height;

					this.PreviewImage6.Width = this.bitmapImage6.Width;
					this.PreviewImage6.Height = this.bitmapImage6.Height;

					this.PreviewImage7.Width = 0;
					this.PreviewImage8.Width = 0;
					this.MiddleSeparatorH.X2 = this.PreviewImage1.Width + this.PreviewImage2.Width + this.PreviewImage3.Width + this.PreviewImage4.Width;
					// Hides V6 and V5, following the countdown from V6.
					this.MiddleSeparatorV6.Visibility = Visibility.Hidden;
					this.MiddleSeparatorV5.Visibility = Visibility.Hidden;
					return;
				}

				// Five images: slots 6 to 8 are empty. The horizontal separator stays visible and
				// still spans images 1 to 4.
				if (previewImagePath1 != null && previewImagePath2 != null && previewImagePath3 != null && previewImagePath4 != null && previewImagePath5 != null &&
					previewImagePath6 == null && previewImagePath7 == null && previewImagePath8 == null)
				{
					using (Stream stream = File.OpenRead(previewImagePath1))
					{
						this.bitmapImage1.BeginInit();
						this.bitmapImage1.CacheOption = BitmapCacheOption.OnLoad;
						this.bitmapImage1.StreamSource = stream;
						this.bitmapImage1.EndInit();
						this.PreviewImage1.Source = this.bitmapImage1;
					}

					using (Stream stream = File.OpenRead(previewImagePath2))
					{
						this.bitmapImage2.BeginInit();
						this.bitmapImage2.CacheOption = BitmapCacheOption.OnLoad;
						this.bitmapImage2.StreamSource = stream;
						this.bitmapImage2.EndInit();
						this.PreviewImage2.Source = this.bitmapImage2;
					}

					using (Stream stream = File.OpenRead(previewImagePath3))
					{
						this.bitmapImage3.BeginInit();
						this.bitmapImage3.CacheOption = BitmapCacheOption.OnLoad;
						this.bitmapImage3.StreamSource = stream;
						this.bitmapImage3.EndInit();
						this.PreviewImage3.Source = this.bitmapImage3;
					}

					using (Stream stream = File.OpenRead(previewImagePath4))
					{
						this.bitmapImage4.BeginInit();
						this.bitmapImage4.CacheOption = BitmapCacheOption.OnLoad;
						this.bitmapImage4.StreamSource = stream;
						this.bitmapImage4.EndInit();
						this.PreviewImage4.Source = this.bitmapImage4;
					}

					using (Stream stream = File.OpenRead(previewImagePath5))
					{
						this.bitmapImage5.BeginInit();
						this.bitmapImage5.CacheOption = BitmapCacheOption.OnLoad;
						this.bitmapImage5.StreamSource = stream;
						this.bitmapImage5.EndInit();
						this.PreviewImage5.Source = this.bitmapImage5;
					}

					this.PreviewImage1.Width = this.bitmapImage1.Width;
					this.PreviewImage1.Height = this.bitmapImage1.Height;

					this.PreviewImage2.Width = this.bitmapImage2.Width;
					this.PreviewImage2.Height = this.bitmapImage2.Height;

					this.PreviewImage3.Width = this.bitmapImage3.Width;
					this.PreviewImage3.Height = this.bitmapImage3.Height;

					this.PreviewImage4.Width = this.bitmapImage4.Width;
					this.PreviewImage4.Height = this.bitmapImage4.Height;

					this.PreviewImage5.Width = this.bitmapImage5.Width;
					this.PreviewImage5.Height = this.bitmapImage5.Height;

					this.PreviewImage6.Width = 0;
					this.PreviewImage7.Width = 0;
					this.PreviewImage8.Width = 0;

					this.MiddleSeparatorH.X2 = this.PreviewImage1.Width + this.PreviewImage2.Width + this.PreviewImage3.Width + this.PreviewImage4.Width;
					this.MiddleSeparatorV6.Visibility = Visibility.Hidden;
					this.MiddleSeparatorV5.Visibility = Visibility.Hidden;
					this.MiddleSeparatorV4.Visibility = Visibility.Hidden;
					return;
				}

				// Four images: slots 5 to 8 are empty. Unlike the larger counts, this branch
				// leaves X2 untouched and hides the horizontal separator instead. Its hidden
				// vertical set, V4 to V6, is the same as for five images.
				if (previewImagePath1 != null && previewImagePath2 != null && previewImagePath3 != null && previewImagePath4 != null && previewImagePath5 == null &&
					previewImagePath6 == null && previewImagePath7 == null && previewImagePath8 == null)
				{
					using (Stream stream = File.OpenRead(previewImagePath1))
					{
						this.bitmapImage1.BeginInit();
						this.bitmapImage1.CacheOption = BitmapCacheOption.OnLoad;
						this.bitmapImage1.StreamSource = stream;
						this.bitmapImage1.EndInit();
						this.PreviewImage1.Source = this.bitmapImage1;
					}

					using (Stream stream = File.OpenRead(previewImagePath2))
					{
						this.bitmapImage2.BeginInit();
						this.bitmapImage2.CacheOption = BitmapCacheOption.OnLoad;
						this.bitmapImage2.StreamSource = stream;
						this.bitmapImage2.EndInit();
						this.PreviewImage2.Source = this.bitmapImage2;
					}

					using (Stream stream = File.OpenRead(previewImagePath3))
					{
						this.bitmapImage3.BeginInit();
						this.bitmapImage3.CacheOption = BitmapCacheOption.OnLoad;
						this.bitmapImage3.StreamSource = stream;
						this.bitmapImage3.EndInit();
						this.PreviewImage3.Source = this.bitmapImage3;
					}

					using (Stream stream = File.OpenRead(previewImagePath4))
					{
						this.bitmapImage4.BeginInit();
						this.bitmapImage4.CacheOption = BitmapCacheOption.OnLoad;
						this.bitmapImage4.StreamSource = stream;
						this.bitmapImage4.EndInit();
						this.PreviewImage4.Source = this.bitmapImage4;
					}

					this.PreviewImage1.Width = this.bitmapImage1.Width;
					this.PreviewImage1.Height = this.bitmapImage1.Height;

					this.PreviewImage2.Width = this.bitmapImage2.Width;
					this.PreviewImage2.Height = this.bitmapImage2.Height;

					this.PreviewImage3.Width = this.bitmapImage3.Width;
					this.PreviewImage3.Height = this.bitmapImage3.Height;

					this.PreviewImage4.Width = this.bitmapImage4.Width;
					this.PreviewImage4.Height = this.bitmapImage4.Height;

					this.PreviewImage5.Width = 0;
					this.PreviewImage6.Width = 0;
					this.PreviewImage7.Width = 0;
					this.PreviewImage8.Width = 0;
					this.MiddleSeparatorV6.Visibility = Visibility.Hidden;
					this.MiddleSeparatorV5.Visibility = Visibility.Hidden;
					this.MiddleSeparatorV4.Visibility = Visibility.Hidden;
					this.MiddleSeparatorH.Visibility = Visibility.Hidden;
					return;
				}

				// Three images: slots 4 to 8 collapse, and V3 to V6 plus the horizontal separator
				// are hidden.
				if (previewImagePath1 != null && previewImagePath2 != null && previewImagePath3 != null && previewImagePath4 == null && previewImagePath5 == null &&
					previewImagePath6 == null && previewImagePath7 == null && previewImagePath8 == null)
				{
					using (Stream stream = File.OpenRead(previewImagePath1))
					{
						this.bitmapImage1.BeginInit();
						this.bitmapImage1.CacheOption = BitmapCacheOption.OnLoad;
						this.bitmapImage1.StreamSource = stream;
						this.bitmapImage1.EndInit();
						this.PreviewImage1.Source = this.bitmapImage1;
					}

					using (Stream stream = File.OpenRead(previewImagePath2))
					{
						this.bitmapImage2.BeginInit();
						this.bitmapImage2.CacheOption = BitmapCacheOption.OnLoad;
						this.bitmapImage2.StreamSource = stream;
						this.bitmapImage2.EndInit();
						this.PreviewImage2.Source = this.bitmapImage2;
					}

					using (Stream stream = File.OpenRead(previewImagePath3))
					{
						this.bitmapImage3.BeginInit();
						this.bitmapImage3.CacheOption = BitmapCacheOption.OnLoad;
						this.bitmapImage3.StreamSource = stream;
						this.bitmapImage3.EndInit();
						this.PreviewImage3.Source = this.bitmapImage3;
					}

					this.PreviewImage1.Width = this.bitmapImage1.Width;
					this.PreviewImage1.Height = this.bitmapImage1.Height;

					this.PreviewImage2.Width = this.bitmapImage2.Width;
					this.PreviewImage2.Height = this.bitmapImage2.Height;

					this.PreviewImage3.Width = this.bitmapImage3.Width;
					this.PreviewImage3.Height = this.bitmapImage3.Height;

					this.PreviewImage4.Width = 0;
					this.PreviewImage5.Width = 0;
					this.PreviewImage6.Width = 0;
					this.PreviewImage7.Width = 0;
					this.PreviewImage8.Width = 0;
					this.MiddleSeparatorV6.Visibility = Visibility.Hidden;
					this.MiddleSeparatorV5.Visibility = Visibility.Hidden;
					this.MiddleSeparatorV4.Visibility = Visibility.Hidden;
					this.MiddleSeparatorV3.Visibility = Visibility.Hidden;
					this.MiddleSeparatorH.Visibility = Visibility.Hidden;
					return;
				}

				// Two images: slots 3 to 8 collapse, and V2 to V6 plus the horizontal separator
				// are hidden.
				if (previewImagePath1 != null && previewImagePath2 != null && previewImagePath3 == null && previewImagePath4 == null && previewImagePath5 == null &&
					previewImagePath6 == null && previewImagePath7 == null && previewImagePath8 == null)
				{
					using (Stream stream = File.OpenRead(previewImagePath1))
					{
						this.bitmapImage1.BeginInit();
						this.bitmapImage1.CacheOption = BitmapCacheOption.OnLoad;
						this.bitmapImage1.StreamSource = stream;
						this.bitmapImage1.EndInit();
						this.PreviewImage1.Source = this.bitmapImage1;
					}

					using (Stream stream = File.OpenRead(previewImagePath2))
					{
						this.bitmapImage2.BeginInit();
						this.bitmapImage2.CacheOption = BitmapCacheOption.OnLoad;
						this.bitmapImage2.StreamSource = stream;
						this.bitmapImage2.EndInit();
						this.PreviewImage2.Source = this.bitmapImage2;
					}

					this.PreviewImage1.Width = this.bitmapImage1.Width;
					this.PreviewImage1.Height = this.bitmapImage1.Height;

					this.PreviewImage2.Width = this.bitmapImage2.Width;
					this.PreviewImage2.Height = this.bitmapImage2.Height;

					this.PreviewImage3.Width = 0;
					this.PreviewImage4.Width = 0;
					this.PreviewImage5.Width = 0;
					this.PreviewImage6.Width = 0;
					this.PreviewImage7.Width = 0;
					this.PreviewImage8.Width = 0;
					this.MiddleSeparatorV6.Visibility = Visibility.Hidden;
					this.MiddleSeparatorV5.Visibility = Visibility.Hidden;
					this.MiddleSeparatorV4.Visibility = Visibility.Hidden;
					this.MiddleSeparatorV3.Visibility = Visibility.Hidden;
					this.MiddleSeparatorV2.Visibility = Visibility.Hidden;
					this.MiddleSeparatorH.Visibility = Visibility.Hidden;
					return;
				}

				// One image: slots 2 to 8 collapse and every separator is hidden. As the last
				// branch it has no return and simply reaches the end of the try.
				if (previewImagePath1 != null && previewImagePath2 == null && previewImagePath3 == null && previewImagePath4 == null && previewImagePath5 == null &&
					previewImagePath6 == null && previewImagePath7 == null && previewImagePath8 == null)
				{
					using (Stream stream = File.OpenRead(previewImagePath1))
					{
						this.bitmapImage1.BeginInit();
						this.bitmapImage1.CacheOption = BitmapCacheOption.OnLoad;
						this.bitmapImage1.StreamSource = stream;
						this.bitmapImage1.EndInit();
						this.PreviewImage1.Source = this.bitmapImage1;
					}

					this.PreviewImage1.Width = this.bitmapImage1.Width;
					this.PreviewImage1.Height = this.bitmapImage1.Height;

					this.PreviewImage2.Width = 0;
					this.PreviewImage3.Width = 0;
					this.PreviewImage4.Width = 0;
					this.PreviewImage5.Width = 0;
					this.PreviewImage6.Width = 0;
					this.PreviewImage7.Width = 0;
					this.PreviewImage8.Width = 0;
					this.MiddleSeparatorV6.Visibility = Visibility.Hidden;
					this.MiddleSeparatorV5.Visibility = Visibility.Hidden;
					this.MiddleSeparatorV4.Visibility = Visibility.Hidden;
					this.MiddleSeparatorV3.Visibility = Visibility.Hidden;
					this.MiddleSeparatorV2.Visibility = Visibility.Hidden;
					this.MiddleSeparatorV1.Visibility = Visibility.Hidden;
					this.MiddleSeparatorH.Visibility = Visibility.Hidden;
				}
			}
			catch (Exception ex)
			{
				// Logs the exception text and lets construction finish, so the caller still gets a
				// control even when some or all images are missing.
				Log.Instance.Error("Error when initializing 8 pages preview control! " + ex);
			}
		}

		#endregion

		#region Private Methods

		/// <summary>
		/// Adds overlays once the control has been laid out. ActualWidth and ActualHeight are zero
		/// before layout, which is why this work is done here rather than in the constructor. The
		/// three PrintjobHelper settings are read at this moment and checked independently, so any
		/// combination applies, in the order watermark, letterhead, margins.
		/// </summary>
		private void OnLoadControl_Loaded(object sender, RoutedEventArgs e)
		{
			if (PrintjobHelper.IsWatermarkVisible)
			{
				// Receives the preview itself, its rendered size and the page order; pageOrder is
				// 0 when the constructor was called without an order.
				CommonHelper.SetWatermarkOnPreview(this, this.ActualWidth, this.ActualHeight, this.pageOrder);
			}

			if (PrintjobHelper.IsLetterheadVisible)
			{
				// Uses the same size and page order as the watermark, so both overlays are placed
				// against the same rendered area.
				CommonHelper.SetLetterheadOnPreview(this, this.ActualWidth, this.ActualHeight, this.pageOrder);
			}

			if (PrintjobHelper.IsMarginsRemoved)
			{
				// Margins take only the control itself; no size or page order is passed.
				CommonHelper.SetMargins(this);
			}
		}
		#endregion
	}
}
