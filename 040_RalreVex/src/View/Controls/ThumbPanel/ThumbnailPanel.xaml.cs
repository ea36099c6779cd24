namespace RalreVex.View.Controls.ThumbPanel {
  using RalreVex.Helper;
  using System;
  using System.IO;
  using System.Windows;
  using System.Windows.Controls;
  using System.Windows.Media.Imaging;

  public partial class ThumbnailPanel : UserControl {
    /// <summary>
    /// Bubbles, so a parent container can handle removal for all tiles.
    /// </summary>
    public static readonly RoutedEvent RemovePageEvent = EventManager.RegisterRoutedEvent(
        "RemovePageEvent", RoutingStrategy.Bubble, typeof(RoutedEventHandler),
        typeof(ThumbnailPanel));

    public event RoutedEventHandler RemovePage {
      add { AddHandler(RemovePageEvent, value); }
      remove { RemoveHandler(RemovePageEvent, value); }
    }

    public ThumbnailPanel(string thumbImagePath, int thumbOrder, string printjobPath) {
      InitializeComponent();

      // The shown page number starts at thumbOrder and only grows. Example: order 3, removed pages
      // {3}, already assigned {4}: 3 becomes 4, then 5.
      int thumbOrder1 = thumbOrder;
      var removedPagesNrList = PrintjobHelper.GetRemovedPagesNr(printjobPath);

      try {
        foreach (int removedPageNr in removedPagesNrList) {
          if (thumbOrder1 == removedPageNr) {
            thumbOrder1 += 1;
          }

          //WHEN THERE ARE E.G. TWO EMPTY PAGES IN A ROW 
          //THEN THE STATEMENT ABOVE IS NOT TRUE ANYMORE, BECAUSE OF THE COUNTING ERROR
          //OUTCOME: THE SECOND EMPTY PAGE WILL BE DISPLAYED WITH THE SAME PAGE NUMBER
          //SOLUTION: STATMENT BELOW CHECK THE FOR THE SECOND EMPTY PAGE
          foreach (int nrList in PrintjobHelper.AlreadyAssignedPagesNumbersList) {
            // Assigned numbers are rechecked after each removed page, so a number bumped onto one
            // already handed out moves on again. The list is static and keeps growing while the
            // process runs.
            if (thumbOrder1 == nrList) {
              thumbOrder1 += 1;
            }
          }
        }

        // Recording the number here lets later tiles skip it, so tiles must be built in page
        // order.
        PrintjobHelper.AlreadyAssignedPagesNumbersList.Add(thumbOrder1);

        Tag = thumbOrder1;

        var file = new FileInfo(thumbImagePath);

        // When the file cannot be opened exclusively, the tile shows no image but still gets its
        // page number.
        if (!IsFileLocked(file)) {
          using (Stream thumbImageFile = File.OpenRead(file.FullName)) {
            var bitmap = new BitmapImage();
            bitmap.BeginInit();
            // OnLoad reads the whole image before the stream is disposed, so the bitmap keeps no
            // handle on the file.
            bitmap.CacheOption = BitmapCacheOption.OnLoad;
            bitmap.StreamSource = thumbImageFile;
            bitmap.EndInit();

            ThumbImage.Source = bitmap;
          }

          ThumbImage.Tag = file.FullName;
        }

        ThumbPageCounter.SetResourceReference(TextBlock.TextProperty, "RalreVex.Page");
        // The text comes from the "RalreVex.Page" resource with the number appended, e.g. a
        // prefix plus 5.
        string thumbPageNrStr = string.Concat(ThumbPageCounter.Text, thumbOrder1);
        ThumbPageCounter.Text = thumbPageNrStr;
      } catch (Exception ex) {
        MessageBox.Show(ex.ToString());
      }
    }

    /// <summary>
    /// CHECK THE FILE IF IT IS NOT ACCESSSED BY ANOTHER APP
    /// </summary>
    /// <param name="file">FileInfo of the PNG</param>
    /// <returns>info if the file is locked or not</returns>
    private static bool IsFileLocked(FileInfo file) {
      FileStream stream = null;

      try {
        stream = file.Open(FileMode.Open, FileAccess.Read, FileShare.None);
      } catch (IOException) {
        //the file is unavailable because it is:
        //still being written to
        //or being processed by another thread
        //or does not exist (has already been processed)
        return true;
      } finally {
        if (stream != null) {
          stream.Close();
        }
      }

      return false;
    }

    private void RemoveSelectedPage_OnClick(object sender, RoutedEventArgs e) {
      // Raise a routed event to notify owner that a button was clicked.
      RaiseEvent(new RoutedEventArgs(RemovePageEvent));
    }
  }
}
