/*
 * Shows one of five states as a small icon. Each SetIconTo method returns at once if the state
 * already matches; otherwise it starts an image change on a short-lived background thread and
 * records the new state right away, while the picture changes later. With animate on, the
 * indicator image shows for a random 1–2 s before the target image. Hovering in the OK, ERROR or
 * GREEN_ERROR state shows the legend form chosen by TooltipKind near the cursor, and leaving hides
 * both legends.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Commons.GUI
{
    public partial class StateIconControl : UserControl
    {
        /// <summary>
        /// Set just after the worker starts, so GetIconStatus reports the requested state before
        /// the image has changed.
        /// </summary>
        private State state;
        /// <summary>
        /// Static, so one lock is shared by every instance around the image assignment.
        /// </summary>
        private static readonly Object SyncStateChanging = new Object();
        /// <summary>
        /// Shared by the caller and the worker threads. A later call overwrites it, so a worker
        /// that is still sleeping shows the newest target when it wakes.
        /// </summary>
        private Image imageToDisplay;
        private LegendTooltipForm legendTooltipForm = new LegendTooltipForm();
        private LegendCleanupForm legendCleanupForm = new LegendCleanupForm();
        /// <summary>
        /// Static: a single switch for every instance.
        /// </summary>
        public static bool animate = true;
        private static readonly Random AnimationRandom = new Random();
        private TooltipKindType tooltipKind;
        public enum TooltipKindType { NO_TOOLTIP, ANTI_SPY, CLEANUP };
        private enum State { WAIT, OK, ERROR, GREEN_ERROR, INVISIBLE };
        public TooltipKindType TooltipKind { get => tooltipKind; set => tooltipKind = value; }

        public StateIconControl()
        {
            InitializeComponent();
            pbxIcon.Image = Properties.Resources.Blank.Clone() as Image;
            // Starts as INVISIBLE, so SetIconToInvisible does nothing until some other state has
            // been set.
            state = State.INVISIBLE;
        }

        public void SetIconToWait()
        {
            if (state == State.WAIT)
                return;
            ChangeIcon(Properties.Resources.indicator);
            state = State.WAIT;
        }

        public void SetIconToOK()
        {
            if (state == State.OK)
                return;
            ChangeIcon(Properties.Resources.Automatic);
            state = State.OK;
        }
        public void SetIconToInvisible()
        {
            if (state == State.INVISIBLE)
                return;
            ChangeIcon(Properties.Resources.Blank);
            state = State.INVISIBLE;
        }

        public void SetIconToError()
        {
            if (state == State.ERROR)
                return;
            ChangeIcon(Properties.Resources.error);
            state = State.ERROR;
        }
        public void SetIconToGreenError()
        {
            if (state == State.GREEN_ERROR)
                return;
            ChangeIcon(Properties.Resources.error_green);
            state = State.GREEN_ERROR;
        }

        public string GetIconStatus()
        {
            // Returns the enum member's name, such as "OK" or "GREEN_ERROR".
            return state.ToString();
        }

        private void ChangeIcon(Image image)
        {
            this.imageToDisplay = image;
            // Each change gets its own lowest-priority background thread, so the sleep below never
            // blocks the UI thread.
            System.Threading.Thread threadForChangeIcon = new System.Threading.Thread(ChangeIconAndAnimateIfNecessary);
            threadForChangeIcon.IsBackground = true;
            threadForChangeIcon.Priority = System.Threading.ThreadPriority.Lowest;
            threadForChangeIcon.Start();
        }
        private void ChangeIconAndAnimateIfNecessary()
        {
            // A reference comparison: the animation is skipped only when imageToDisplay is the
            // same object the indicator property returns. For example, SetIconToOK shows the
            // indicator, sleeps for 1000–1999 ms (the upper bound of Next is excluded), and then
            // shows Automatic.
            if (animate && imageToDisplay != Properties.Resources.indicator)
            {
                ChangeIconToImage(Properties.Resources.indicator);
                int msSleeping = AnimationRandom.Next(1000, 2000);
                System.Threading.Thread.Sleep(msSleeping);
            }
            ChangeIconToImage(imageToDisplay);
        }

        private void ChangeIconToImage(Image image)
        {
            // Any exception, for instance from Invoke or Clone, is ignored, and the icon keeps its
            // previous image.
            try
            {
                if (this.pbxIcon.Image == imageToDisplay)
                    return;
                if (this.InvokeRequired)
                {
                    // Re-enters this method on the UI thread and waits for it, so the worker's
                    // next step runs only after this image is set.
                    this.Invoke(new IconStatusChangeDelegate(ChangeIconToImage), new object[] { image });
                    return;
                }

                this.pbxIcon.BackColor = Color.Transparent;
                lock (SyncStateChanging)
                    this.pbxIcon.Image = image.Clone() as Image;
            }
            catch
            {
            }
        }

        private delegate void IconStatusChangeDelegate(Image image);

        private void pbxIcon_MouseHover(object sender, EventArgs e)
        {
            // WAIT and INVISIBLE show no legend.
            if (state != State.ERROR && state != State.GREEN_ERROR && state != State.OK)
                return;
            if (TooltipKind == TooltipKindType.ANTI_SPY)
            {
                if (!legendTooltipForm.Visible)
                {
                    // Placed 15 px right of and below the cursor, so a cursor at (400, 300) puts
                    // the form at (415, 315); Manual start position keeps that location.
                    legendTooltipForm.Location = new Point(Cursor.Position.X + 15, Cursor.Position.Y + 15);
                    legendTooltipForm.StartPosition = FormStartPosition.Manual;
                    legendTooltipForm.Show();
                    // Takes focus back after the legend form is shown.
                    this.Focus();
                }
            }
            else if (TooltipKind == TooltipKindType.CLEANUP)
            {
                if (!legendCleanupForm.Visible)
                {
                    legendCleanupForm.Location = new Point(Cursor.Position.X + 15, Cursor.Position.Y + 15);
                    legendCleanupForm.StartPosition = FormStartPosition.Manual;
                    legendCleanupForm.Show();
                    this.Focus();
                }
            }
        }

        private void pbxIcon_Enter(object sender, EventArgs e)
        {

        }

        private void pbxIcon_MouseLeave(object sender, EventArgs e)
        {
            // Hides whichever legend is visible, whatever TooltipKind is.
            if (legendTooltipForm.Visible)
                legendTooltipForm.Hide();
            if (legendCleanupForm.Visible)
                legendCleanupForm.Hide();
        }
    }
}
