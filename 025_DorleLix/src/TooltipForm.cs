/*
 * Borderless topmost window that holds one child control filling it and fades its opacity in and
 * out on a timer. A 50 ms fade timer steps Opacity by the fade speed in the current direction
 * until it passes 0 or 1, and closes the form once a fade-out reaches zero. A second timer,
 * started on Load, measures how long the mouse stays outside the window and starts a fade-out
 * after the stay-alive time. Hiding the child starts an immediate fade-out.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace DorleLix
{
    internal class TooltipForm : Form
    {
        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.Timer fadeTimer;
        private System.Windows.Forms.Timer timerCheckMouse;
        private double _fadeSpeed;
        private FadeDirection _fadeDirection;
        /// <summary>
        /// Milliseconds the mouse has spent outside the window since it was last seen inside.
        /// </summary>
        private int _mouseOutsideFormCount;
        private int _stayAliveTime;
        private Control _childControl;

        public TooltipForm()
        {
            InitializeComponent();
        }

        protected override void Dispose( bool disposing )
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.fadeTimer = new System.Windows.Forms.Timer(this.components);
            this.timerCheckMouse = new System.Windows.Forms.Timer(this.components);
            this.SuspendLayout();
            // 
            // fadeTimer
            // 
            this.fadeTimer.Interval = 50;
            this.fadeTimer.Tick += new System.EventHandler(this.fadeTimer_Tick);
            // 
            // timerCheckMouse
            // 
            this.timerCheckMouse.Tick += new System.EventHandler(this.timerCheckMouse_Tick);
            // 
            // TooltipForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(437, 160);
            this.ControlBox = false;
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "TooltipForm";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
            this.Text = "TooltipForm";
            this.TopMost = true;
            this.Load += new System.EventHandler(this.TooltipForm_Load);
            this.MouseLeave += new System.EventHandler(this.TooltipForm_MouseLeave);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.TooltipForm_FormClosing);
            this.ResumeLayout(false);
        }

        public Control ChildControl
        {
            // Besides parenting and docking the control, this hooks its VisibleChanged event so
            // that hiding the child closes the tooltip.
            set
            {
                _childControl = value;
                Controls.Add(_childControl);
                _childControl.Dock = DockStyle.Fill;
                _childControl.VisibleChanged += ChildVisibleChanged;
                _childControl.Parent = this;
            }
        }

        private void ChildVisibleChanged( object sender, EventArgs e )
        {
            if (!_childControl.Visible)
            {
                // Speed 1.0 takes Opacity from 1.0 to 0.0 in one tick, so the form closes on the
                // next fade tick.
                FadeOut(1.0);
            }
        }

        private double FadeSpeed
        {
            get
            {
                return _fadeSpeed;
            }
            set
            {
                // Out-of-range speeds fall back to 1.0, a one-step fade, instead of throwing.
                if (value<= 0.0 || value > 1.0)
                {
                    _fadeSpeed = 1.0;
                    return;
                }

                _fadeSpeed = value;
            }
        }

        public int StayAliveTime
        {
            set
            {
                if (value> 0)
                {
                    _stayAliveTime = value;
                    return;
                }

                // Zero or negative values fall back to 1000 ms.
                _stayAliveTime = 1000;
            }
        }

        private void TooltipForm_Load( object sender, EventArgs e )
        {
            if (!timerCheckMouse.Enabled)
            {
                timerCheckMouse.Start();
            }
        }

        /// <summary>
        /// FadeIn and FadeOut differ only in direction. Calling either one during a running fade
        /// reverses it without restarting the timer.
        /// </summary>
        public void FadeIn( double speed )
        {
            lock (fadeTimer)
            {
                if (!fadeTimer.Enabled)
                {
                    fadeTimer.Start();
                }
            }

            FadeSpeed = speed;
            _fadeDirection = FadeDirection.In;
        }

        public void FadeOut( double speed )
        {
            lock (fadeTimer)
            {
                if (!fadeTimer.Enabled)
                {
                    fadeTimer.Start();
                }
            }

            FadeSpeed = speed;
            _fadeDirection = FadeDirection.Out;
        }

        private void fadeTimer_Tick( object sender, EventArgs e )
        {
            Fade();
        }

        private delegate void DFade();

        private void Fade()
        {
            if (InvokeRequired)
            {
                Invoke(new DFade(Fade));
                return;
            }

            double newOpacity = 1.0;
            switch (_fadeDirection)
            {
                case FadeDirection.In:
                    // The assignment's value is the unclamped sum, so newOpacity can go above 1.0
                    // even though Form.Opacity clamps the stored value. With speed 0.3 the ticks
                    // give 0.3, 0.6, 0.9, then 1.2, which stops the timer.
                    newOpacity = Opacity = Opacity + _fadeSpeed;
                    break;
                case FadeDirection.Out:
                    newOpacity = Opacity = Opacity - _fadeSpeed;
                    break;
            }

            // A fade-in that lands exactly on 1.0 takes one more tick, which then overshoots and
            // stops the timer.
            if (newOpacity < 0.0 || newOpacity > 1.0)
            {
                lock (fadeTimer)
                {
                    if (fadeTimer.Enabled)
                    {
                        fadeTimer.Stop();
                    }
                }
            }

            // Checked against the property, so a fade-out that lands exactly on 0.0 closes now
            // even though the timer was not stopped.
            if (_fadeDirection == FadeDirection.Out &&
                Opacity <= 0.0)
            {
                Close();
            }

            if (newOpacity >= 0.0 && newOpacity <= 1.0)
            {
                Opacity = newOpacity;
            }
        }

        private void TooltipForm_MouseLeave( object sender, EventArgs e )
        {
            Console.WriteLine("Mouse Leave!");
        }

        private void timerCheckMouse_Tick( object sender, EventArgs e )
        {
            // Inclusive bounds check of the cursor against the window rectangle in screen
            // coordinates.
            bool mouseInside = Control.MousePosition.X >= Location.X &&
                               Control.MousePosition.X <= Location.X + Width &&
                               Control.MousePosition.Y >= Location.Y &&
                               Control.MousePosition.Y <= Location.Y + Height;
            if (mouseInside)
            {
                _mouseOutsideFormCount = 0;
                return;
            }

            // Adds the timer interval for each tick spent outside; no interval is set, so the
            // WinForms default of 100 ms applies. With a stay-alive time of 1000, the eleventh
            // tick in a row outside reaches 1100 and starts the fade-out.
            _mouseOutsideFormCount += timerCheckMouse.Interval;

            if (_mouseOutsideFormCount <= _stayAliveTime)
            {
                return;
            }

            if (timerCheckMouse.Enabled)
            {
                // Stopped so the fade-out starts only once; the mouse coming back afterwards does
                // not cancel it.
                timerCheckMouse.Stop();
            }

            // Reuses the speed that was last set, normally the fade-in speed, so the fade-out runs
            // at the same rate.
            FadeOut(FadeSpeed);
        }

        private void TooltipForm_FormClosing( object sender, FormClosingEventArgs e )
        {
            // Gives focus back to ParentForm when one is set and it is not focused.
            if (ParentForm != null &&
                !ParentForm.Focused)
            {
                ParentForm.Activate();
            }
        }
    }
}
