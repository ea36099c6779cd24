/*
 * Shows one thumbnail per file of a print job's thumbnail folder inside an expander headed by the
 * job folder's name, and scrolls a separate preview ItemsControl to the page a clicked thumbnail
 * stands for. BuildThumbnailsView creates a ThumbnailPanel per file and wires its mouse-down and
 * drag-feedback handlers, and UpdateThumbnailsView clears the panel and builds it again. On mouse
 * down a thumbnail first runs a move drag, then its position is mapped to a preview item according
 * to PrintjobHelper.CurrentPrintjobView. Each constructor stores the new instance in a static
 * field.
 */
using RalreVex.Helper;
using RalreVex.View.Controls.ThumbPanel;
using System;
using System.IO;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace RalreVex.View.Controls.Expander {
    /// <summary>
    /// Interaktionslogik für PrintJobViewExpander.xaml
    /// </summary>
    public partial class PrintJobViewExpander : System.Windows.Controls.UserControl {
        /// <summary>
        /// Overwritten by each constructor, so it refers to the most recently created expander.
        /// </summary>
        public static PrintJobViewExpander ThumbnailsViewerInstance;
        /// <summary>
        /// Preview list whose generated containers are scrolled into view; only the two-argument
        /// constructor sets it.
        /// </summary>
        private ItemsControl PreviewItemsControl;
        /// <summary>
        /// Folder of thumbnail images; its parent folder is taken as the print job folder.
        /// </summary>
        private String ThumbnailsDirectoryPath;

        public PrintJobViewExpander() {
            this.InitializeComponent();
            ThumbnailsViewerInstance = this;
            // The drag cursor is loaded from the Resources\Cursors folder beside the executable
            // and set on the StackPanel resource named PageDragCursor.
            StackPanel resource = (StackPanel)this.Resources["PageDragCursor"];
            resource.Cursor = new System.Windows.Input.Cursor(System.Windows.Forms.Application.StartupPath + "\\Resources\\Cursors\\page.cur");
        }

        /// <summary>
        /// Both fields are stored before building because BuildThumbnailsView and the mouse handler
        /// read them.
        /// </summary>
        public PrintJobViewExpander(String thumbnailsDirectoryPath, ref ItemsControl itemsControlReference) {
            this.InitializeComponent();
            ThumbnailsViewerInstance = this;
            ThumbnailsDirectoryPath = thumbnailsDirectoryPath;
            PreviewItemsControl = itemsControlReference;
            BuildThumbnailsView();
        }

        [STAThread]
        public void UpdateThumbnailsView() {
            // Clearing first keeps the rebuild from adding a second set of thumbnails next to the
            // old ones.
            ContentPanel.Children.Clear();
            BuildThumbnailsView();
        }

        /// <summary>
        /// Thumbnails der Druckausgabe hinzuefügen
        /// </summary>
        private void BuildThumbnailsView() {
            // Name des aktuellen Druckvorgangs als Überschrift festlegen
            PrintjobExpander.Header = new DirectoryInfo(ThumbnailsDirectoryPath).Parent?.Name;
            // Passed to every ThumbnailPanel; null when the thumbnail folder has no parent.
            String printJobPath = new DirectoryInfo(ThumbnailsDirectoryPath).Parent?.FullName;
            // The shared list in PrintjobHelper is emptied before the panels are created again.
            PrintjobHelper.AlreadyAssignedPagesNumbersList.Clear();
            // The file count is taken once, and each thumbnail gets its 1-based position in the
            // returned file order as its number; any exception while reading files or creating
            // panels is shown in a message box instead of propagating.
            try {
                // Prüfe, ob das Thumbnail-Verzeichnis existiert
                if (Directory.Exists(ThumbnailsDirectoryPath)) {
                    // Zähle die Dateien (somit die Anzahl der Thumbnails) im Thumbnail-Verzeichnis
                    int thumbnailsCount = Directory.GetFiles(ThumbnailsDirectoryPath).Length;
                    // Prüfe, ob im Thumbnail-Verzeichnis einen oder mehrere Thumbnails existieren
                    if ((thumbnailsCount) > 0) {
                        // Durchlaufe das Thumbnail-Verzeichnis und lese alle Bilder ein
                        for (int i = 0; i < thumbnailsCount; i++) {
                            // Thumbnail-Vorschau erzeugen
                            var thumbnailModelPreview = new ThumbnailPanel(Directory.GetFiles(ThumbnailsDirectoryPath)[i], i + 1, printJobPath);
                            // MouseEvents setzen
                            thumbnailModelPreview.MouseDown += OnMouseDown_BringIntoView;
                            // GiveFeedback is raised during the drag started in
                            // OnMouseDown_BringIntoView.
                            thumbnailModelPreview.GiveFeedback += OnGiveFeedback_DragElement;
                            // Thumbnail-Vorschau dem UI hinzuefügen
                            ContentPanel.Children.Add(thumbnailModelPreview);
                        }
                    }
                }
            } catch (Exception exception) {
                MessageBox.Show(exception.ToString());
            }
        }

        /// <summary>
        /// Cursor beim Drag 'n' Drop ändern
        /// </summary>
        private void OnGiveFeedback_DragElement(object sender, GiveFeedbackEventArgs e) {
            try {
                Mouse.SetCursor(System.Windows.Input.Cursors.Hand);
                // Marking the event handled stops WPF from applying its default drag cursors over
                // the hand cursor.
                e.Handled = true;
            } catch (Exception exception) {
                MessageBox.Show(exception.ToString());
            }
        }

        /// <summary>
        /// Entsprechende Vorschauseite anvisieren
        /// </summary>
        private void OnMouseDown_BringIntoView(object sender, MouseButtonEventArgs e) {
            ThumbnailPanel thumbnailPanel = sender as ThumbnailPanel;
            // Prüfe ob ein Thumbnail-Panel ausgewählt wurde
            if (thumbnailPanel != null) {
                // Drag 'n' Drop starten
                DragDrop.DoDragDrop(thumbnailPanel, thumbnailPanel.ThumbStackPanel, DragDropEffects.Move);

                // DoDragDrop returns only when the drag ends, so scrolling happens after the mouse
                // is released; any exception in the scroll step, such as a null container for an
                // item not yet generated, is ignored.
                try {
                    // A panel without a stack panel, or without a TextBlock in it, is not treated
                    // as a page and nothing scrolls.
                    TextBlock headerTextBlock = thumbnailPanel.ThumbStackPanel?.Children.OfType<TextBlock>().FirstOrDefault();
                    int viewPositionOffset = 0;
                    // Prüfe, ob eine gültige Seite angewählt wurde
                    if (headerTextBlock != null) {
                        // The page number is the panel's 1-based position among the content
                        // panel's children, which matches the i + 1 given at build time when only
                        // thumbnails are in the panel.
                        int pageSelectionNumber = ContentPanel.Children.IndexOf(thumbnailPanel) + 1;
                        // Positionsversatz im Druckvorgang anhand der angezeigten Seitenanzahl berechnen
                        var itemContainerGenerator = PreviewItemsControl.ItemContainerGenerator;
                        // Each case yields the page number divided by the pages per preview item,
                        // rounded up, minus 1, which is the index of the preview item holding that
                        // page; for example page 5 in the two-page view gives (5 + 1) / 2 - 1 = 2.
                        // Any other view leaves the offset at 0.
                        switch (PrintjobHelper.CurrentPrintjobView) {
                            case PrintjobView.SinglePage:
                                viewPositionOffset = (pageSelectionNumber) - 1;
                                break;
                            case PrintjobView.TwoPages:
                                if (pageSelectionNumber % 2 == 0) {
                                    viewPositionOffset = (pageSelectionNumber / 2) - 1;
                                } else {
                                    viewPositionOffset = ((pageSelectionNumber + 1) / 2) - 1;
                                }
                                break;
                            case PrintjobView.FourPages:
                                if (pageSelectionNumber % 4 == 0) {
                                    viewPositionOffset = (pageSelectionNumber / 4) - 1;
                                } else {
                                    // For a page that is not a multiple of 4, difference grows
                                    // until page plus difference is the next multiple of 4: page 6
                                    // gives difference 2, so (6 + 2) / 4 - 1 = 1.
                                    int difference = 4 - pageSelectionNumber;
                                    if (difference < 0) {
                                        int minimumPages = 8;
                                        while (difference < 0) {
                                            difference = minimumPages - pageSelectionNumber;
                                            minimumPages += 4;
                                        }
                                    }
                                    viewPositionOffset = (pageSelectionNumber + difference) / 4 - 1;
                                }
                                break;
                            case PrintjobView.EightPages:
                                if (pageSelectionNumber % 8 == 0) {
                                    viewPositionOffset = (pageSelectionNumber / 8) - 1;
                                } else {
                                    // The same rounding up for eight pages: page 11 ends with
                                    // difference 5 and index 16 / 8 - 1 = 1.
                                    int difference = 8 - pageSelectionNumber;
                                    if (difference < 0) {
                                        int minimumPages = 16;
                                        while (difference < 0) {
                                            difference = minimumPages - pageSelectionNumber;
                                            minimumPages += 8;
                                        }
                                    }
                                    viewPositionOffset = (pageSelectionNumber + difference) / 8 - 1;
                                }
                                break;
                        }
                        // Referenzierte Seite anvisieren
                        ((FrameworkElement)itemContainerGenerator.ContainerFromIndex(viewPositionOffset)).BringIntoView();
                    }

                } catch (Exception) { }
            }
        }

        /// <summary>
        /// Prüft, ob eine Datei noch in Verwendung ist
        /// </summary>
        private static bool IsFileLocked(FileInfo file) {
            FileStream stream = null;

            try {
                // FileShare.None makes the open fail while any other handle is open on the file;
                // only IOException is mapped to true, other exceptions reach the caller.
                stream = file.Open(FileMode.Open, FileAccess.Read, FileShare.None);
            } catch (IOException) {
                // the file is unavailable because it is:
                // still being written to
                // or being processed by another thread
                // or does not exist (has already been processed)
                return true;
            } finally {
                // The stream is closed on every path so the check itself does not keep the file
                // locked.
                if (stream != null)
                    stream.Close();
            }

            //file is not locked
            return false;
        }
    }
}
