/*
 * Shows borderless, topmost tooltip windows that host a caller's control, fades them in, and keeps
 * each open one in a shared list so they can all be closed together. ShowTooltip moves itself onto
 * the control's UI thread, checks the fade speed, builds and shows a TooltipForm, then records it.
 * The form's Closed event removes it from the list again. ShowTooltipAtClock only works out a
 * bottom-right position and then calls ShowTooltip.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace DorleLix
{
    public static class DorleLixManager
    {
        /// <summary>
        /// Tooltip windows that are currently open; every read or write of this list happens under
        /// _syncLock.
        /// </summary>
        private static readonly List<TooltipForm> _formsList = new List<TooltipForm>();
        private static readonly object _syncLock = new object();

        private delegate void DShowTooltip( Control innerControl, Point location, int width, int height, double fadeSpeed, int stayAliveTime );

        public static void ShowTooltip( Control innerControl, Point location, int width, int height, double fadeSpeed, int stayAliveTime )
        {
            // Runs this same method again on innerControl's UI thread, because the form is
            // created, shown and made that control's parent there.
            if (innerControl.InvokeRequired)
            {
                innerControl.Invoke(new DShowTooltip(ShowTooltip), innerControl, location, width, height, fadeSpeed, stayAliveTime);
                return;
            }

            // The allowed range is (0, 1]. For example, 0.25 reaches full opacity after four fade
            // ticks.
            if (fadeSpeed <= 0.0 || fadeSpeed > 1.0)
            {
                throw new Exception("Invalid parameter 'fadeSpeed' must have a value >0 and <=1. It is '" + fadeSpeed + "'.");
            }

            TooltipForm form = new TooltipForm
            {
                StayAliveTime = stayAliveTime, 
                Location = location, 
                Width = width, 
                Height = height, 
                ChildControl = innerControl,
                Opacity = 0.0,
                TopMost = true,
                ShowInTaskbar = false
            };
            // Subscribed before Show, so a close at any later point removes the form from the
            // list.
            form.Closed += TooltipFormClosed;
            form.Show();
            form.FadeIn(fadeSpeed);

            lock (_syncLock)
            {
                _formsList.Add(form);
            }
        }

        public static void ShowTooltipAtClock( Control innerControl, int width, int height, double fadeSpeed, int stayAliveTime )
        {
            // Puts the window's bottom-right corner at the corner of the primary screen's working
            // area. A 1920×1040 area and a 300×100 tooltip give (1620, 940).
            int x = Screen.PrimaryScreen.WorkingArea.Width - width;
            int y = Screen.PrimaryScreen.WorkingArea.Height - height;
            Point location = new Point(x, y);
            ShowTooltip(innerControl, location, width, height, fadeSpeed, stayAliveTime);
        }

        public static void CloseAllTooltips()
        {
            TooltipForm[] formsArray;
            lock (_syncLock)
            {
                // Copies the list first, because each Close raises Closed, and its handler removes
                // the form from _formsList while this loop is running.
                formsArray = _formsList.ToArray();
            }

            foreach (TooltipForm form in formsArray)
            {
                form.Close();
            }
        }

        private static void TooltipFormClosed( object sender, EventArgs e )
        {
            TooltipForm form = sender as TooltipForm;
            if (form == null)
            {
                return;
            }

            lock (_syncLock)
            {
                if (_formsList.Contains(form))
                {
                    _formsList.Remove(form);
                }
            }
        }
    }
}
