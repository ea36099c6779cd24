/*
 * A 28×28 status icon that switches between wait, OK, error, green-error and blank images. On
 * hover it shows one of two legend forms, chosen by TooltipKind. Each SetIconTo method returns
 * early when already in that kind, starts ChangeImage and then records the kind. ChangeImage uses
 * a low-priority background thread that may show the indicator for a random pause before the
 * target image, and SetImageInThread moves the actual assignment onto the UI thread. The legend
 * appears only in the OK, ERROR and GREEN_ERROR states.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using System.Threading;
using DevExpress.XtraEditors;

namespace Commons.GUI
{
    public class StateIconControl : UserControl {
        private enum IconKind { WAIT = 0, OK, ERROR, GREEN_ERROR, INVISIBLE }
        public enum TooltipKindType { NO_TOOLTIP = 0, ANTI_SPY, CLEANUP }

        /// <summary>
        /// Lets SetImageInThread call itself again on the UI thread through Invoke.
        /// </summary>
        private delegate void SetImageCallback(Image image);

        /// <summary>
        /// Updated as soon as the image thread starts, so it reports the requested state even while
        /// the indicator is still showing.
        /// </summary>
        private IconKind kind;
        /// <summary>
        /// The most recent requested image is shared with every pending image thread. A newer
        /// request replaces what an older thread shows when its pause ends.
        /// </summary>
        private Image newImage;

        private System.ComponentModel.IContainer components = null;
        private DevExpress.XtraEditors.PictureEdit pictureEdit1;

        /// <summary>
        /// One static lock shared by all instances guards the image assignment.
        /// </summary>
        private static readonly object locker = new object();
        /// <summary>
        /// A static switch: setting it to false removes the indicator pause for every instance.
        /// </summary>
        public static bool animate = true;
        /// <summary>
        /// Each control owns its own legend forms, created together with the control.
        /// </summary>
        private readonly LegendTooltipForm legendTooltipForm = new LegendTooltipForm();
        private readonly LegendCleanupForm legendCleanupForm = new LegendCleanupForm();
        private static readonly Random random = new Random();

        public StateIconControl() {
            InitializeComponent();
            // Starts on a clone of the blank image, matching the INVISIBLE kind set next.
            pictureEdit1.Image = (Image)Commons.Properties.Resources.Blank.Clone();
            kind = IconKind.INVISIBLE;
        }

        public TooltipKindType TooltipKind { get; set; }

        public void SetIconToWait() {
            if(kind == IconKind.WAIT)
                return;
            ChangeImage(Commons.Properties.Resources.indicator);
            kind = IconKind.WAIT;
        }

        public void SetIconToOK() {
            if(kind == IconKind.OK)
                return;
            ChangeImage(Commons.Properties.Resources.Automatic);
            kind = IconKind.OK;
        }

        public void SetIconToInvisible() {
            if(kind == IconKind.INVISIBLE)
                return;
            ChangeImage(Commons.Properties.Resources.Blank);
            kind = IconKind.INVISIBLE;
        }

        public void SetIconToError() {
            if(kind == IconKind.ERROR)
                return;
            ChangeImage(Commons.Properties.Resources.error);
            kind = IconKind.ERROR;
        }

        public void SetIconToGreenError() {
            if (kind == IconKind.GREEN_ERROR)
                return;
            ChangeImage(Commons.Properties.Resources.error_green);
            kind = IconKind.GREEN_ERROR;
        }

        public string GetIconStatus() {
            return kind.ToString();
        }

        private void ChangeImage(System.Drawing.Image image) {
            newImage = image;
            Thread loadingThread = new Thread(() => {
                if (animate && newImage != Commons.Properties.Resources.indicator) {
                    SetImageInThread(Commons.Properties.Resources.indicator);
                    // Random.Next excludes its upper bound, so the pause is 1000 to 1999 ms.
                    int sleepValue = random.Next(1000, 2000);
                    Thread.Sleep(sleepValue);
                }

                // newImage is read here, after the pause, so the latest request wins over the one
                // that started this thread.
                SetImageInThread(newImage);
            });
            loadingThread.IsBackground = true;
            loadingThread.Priority = ThreadPriority.Lowest;
            loadingThread.Start();
        }

        private void SetImageInThread(Image image) {
            try {
                // Returns early when the control already displays the very object held in
                // newImage.
                if (pictureEdit1.Image == newImage)
                    return;

                // Invoke blocks this background thread until the UI thread has re-run this method
                // with the same image.
                if (this.InvokeRequired) {
                    SetImageCallback d = new SetImageCallback(SetImageInThread);
                    this.Invoke(d, new object[] { image });
                }
                else {
                    pictureEdit1.BackColor = Color.Transparent;
                    lock (locker) {
                        // Assigns a clone, so the control never holds the shared resource object
                        // itself.
                        pictureEdit1.Image = (Image)image.Clone();
                    }
                }
            } catch {

            }
        }

        #region Events

        /// <summary>
        /// Leaving the picture hides whichever legend form is open.
        /// </summary>
        private void pictureEdit1_MouseLeave(object sender, EventArgs e) {
            if (legendTooltipForm.Visible)
                legendTooltipForm.Hide();
            if (legendCleanupForm.Visible)
                legendCleanupForm.Hide();
        }

        private void pictureEdit1_MouseHover(object sender, EventArgs e) {

            // Hovering does nothing in the WAIT and INVISIBLE states.
            if (kind != IconKind.ERROR && kind != IconKind.GREEN_ERROR && kind != IconKind.OK)
                return;

            if (TooltipKind == TooltipKindType.ANTI_SPY) { 
                if (!legendTooltipForm.Visible) {
                    // Places the legend 15 px right of and below the cursor. The Manual start
                    // position makes Show keep that location.
                    legendTooltipForm.Location = new Point(Cursor.Position.X + 15, Cursor.Position.Y + 15);
                    legendTooltipForm.StartPosition = FormStartPosition.Manual;
                    legendTooltipForm.Show();
                    // Gives focus back to this control after the legend form opens.
                    this.Focus();
                }
            } else if (TooltipKind == TooltipKindType.CLEANUP) {

                if (!legendCleanupForm.Visible) {
                    legendCleanupForm.Location = new Point(Cursor.Position.X + 15, Cursor.Position.Y + 15);
                    legendCleanupForm.StartPosition = FormStartPosition.Manual;
                    legendCleanupForm.Show();
                    this.Focus();
                }
            }
        }
        #endregion

        private void StateIconControl_Enter(object sender, EventArgs e) {
        }

        protected override void Dispose(bool disposing) {
            if (disposing && components != null) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent() {
            this.pictureEdit1 = new DevExpress.XtraEditors.PictureEdit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureEdit1.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // pictureEdit1
            // 
            this.pictureEdit1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pictureEdit1.EditValue = global::Commons.Properties.Resources.indicator;
            this.pictureEdit1.ImeMode = System.Windows.Forms.ImeMode.Off;
            this.pictureEdit1.Location = new System.Drawing.Point(0, 0);
            this.pictureEdit1.Name = "pictureEdit1";
            this.pictureEdit1.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.pictureEdit1.Properties.Appearance.Options.UseBackColor = true;
            this.pictureEdit1.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.pictureEdit1.Properties.ShowMenu = false;
            this.pictureEdit1.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze;
            this.pictureEdit1.Size = new System.Drawing.Size(28, 28);
            this.pictureEdit1.TabIndex = 0;
            this.pictureEdit1.Enter += new System.EventHandler(this.StateIconControl_Enter);
            this.pictureEdit1.MouseLeave += new System.EventHandler(this.pictureEdit1_MouseLeave);
            this.pictureEdit1.MouseHover += new System.EventHandler(this.pictureEdit1_MouseHover);
            // 
            // StateIconControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.Transparent;
            this.Controls.Add(this.pictureEdit1);
            this.ImeMode = System.Windows.Forms.ImeMode.Off;
            this.Name = "StateIconControl";
            this.Size = new System.Drawing.Size(28, 28);
            ((System.ComponentModel.ISupportInitialize)(this.pictureEdit1.Properties)).EndInit();
            this.ResumeLayout(false);
        }
    }
}
