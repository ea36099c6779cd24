/*
 * Saves and restores the window geometry of forms and the splitter positions of split containers
 * in key-value pair storage. Each value is keyed by the control name plus a suffix such as
 * ".Left". SaveState writes plain bounds for ordinary controls and hands forms and split
 * containers to private saveState overloads. RestoreState hands forms and split containers to
 * private restoreState overloads and throws for any other type. Form restoring applies stored
 * bounds through DesktopWindowHelper with stored border adjustments, clamps them to the screen,
 * then applies window state, zoom when no stored value was applied, and position correction;
 * ZoomForm runs the zoom step alone.
 */
using System;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;
using Ralvenor.VoyagerLibrary.Core.Tools.Storage;
using Ralvenor.VoyagerLibrary.Core.WinForms.Common;
using Voyager = Ralvenor.VoyagerLibrary.Core.Tools.Storage;

namespace Ralvenor.VoyagerLibrary.Core.WinForms.Persistance
{
    /// <summary>
    /// This class helps saving the state of WinForms controls.
    /// </summary>
    public static class WinFormsPersistanceHelper
    {
        /// <summary>
        /// This function stores the important state information of a WinForms control for later use.
        /// </summary>
        /// <param name="c">The control to save.</param>
        public static void SaveState(Control c)
        {
            // Delegates to the three-argument overload with the shared default storage from
            // Voyager.PersistanceHelper.Storage and no SaveInformation.
            SaveState(Voyager.PersistanceHelper.Storage, c, null);
        }

        /// <summary>
        /// This function stores the important state information of a WinForms control for later use.
        /// </summary>
        /// <param name="c">The control to save.</param>
        /// <param name="info">Contains additional information about how to save the state.</param>
        public static void SaveState(Control c, SaveInformation info)
        {
            SaveState(Voyager.PersistanceHelper.Storage, c, info);
        }

        /// <summary>
        /// This function stores the important state information of a WinForms control for later use.
        /// </summary>
        /// <param name="storage">The storage object to save values to.</param>
        /// <param name="c">The control to save.</param>
        /// <param name="info">Contains additional information about how to save the state.</param>
        public static void SaveState(IPersistentPairStorage storage, Control c, SaveInformation info = null)
        {
            // A null storage or control makes the call a silent no-op, as does an already disposed
            // control.
            if (storage is null || c is null) return;

            if(c.IsDisposed) return;

            // If the control is disposed mid-save, the save ends quietly and any keys already
            // written stay in storage, so a save can be partial.
            try
            {
                // The key prefix is the control name plus the optional AdditionalPrefix, e.g. name
                // "panel" with prefix "_a" gives keys like "panel_a.Left". The form branch and the
                // splitter keys use c.Name alone, so AdditionalPrefix does not affect them.
                var prefix = c.Name;
                if (!string.IsNullOrEmpty(info?.AdditionalPrefix))
                {
                    prefix += info.AdditionalPrefix;
                }

                // Forms take their own path and return, so the Left/Top/Width/Height values below
                // are never written for a form; its keys come from desktop bounds instead.
                if (c is Form form)
                {
                    saveState(storage, form);
                    return;
                }

                // These are parent-relative bounds. For a split container they are written before
                // the splitter keys.
                Voyager.PersistanceHelper.SaveValue(storage, prefix + ".Left", c.Left);
                Voyager.PersistanceHelper.SaveValue(storage, prefix + ".Top",  c.Top);
                Voyager.PersistanceHelper.SaveValue(storage, prefix + ".Width", c.Width);
                Voyager.PersistanceHelper.SaveValue(storage, prefix + ".Height",  c.Height);
            
                if (c is SplitContainer splitContainer)
                    saveState(storage, splitContainer);
            }
            catch (ObjectDisposedException)
            {

            }
        }

        /// <summary>
        /// This function restores the saved state of a WinForms control to the previous state.
        /// </summary>
        /// <param name="c">The control to restore.</param>
        /// <returns>The <see cref="RestoreInformation"/> instance with information about the performed restore action.</returns>
        public static RestoreResult RestoreState(Control c)
        {
            return RestoreState(Voyager.PersistanceHelper.Storage, c, null);
        }

        /// <summary>
        /// This function restores the saved state of a WinForms control to the previous state.
        /// </summary>
        /// <param name="c">The control to restore.</param>
        /// <param name="info">Contains additional information about how to restore the state.</param>
        /// <returns>The <see cref="RestoreInformation"/> instance with information about the performed restore action.</returns>
        public static RestoreResult RestoreState(Control c, RestoreInformation info)
        {
            return RestoreState(Voyager.PersistanceHelper.Storage, c, info);
        }

        /// <summary>
        /// This function restores the saved state of a WinForms control to the previous state.
        /// </summary>
        /// <param name="storage">The storage to read saved values from.</param>
        /// <param name="c">The control to restore.</param>
        /// <param name="info">Contains additional information about how to restore the state.</param>
        /// <returns>The <see cref="RestoreInformation"/> instance with information about the performed restore action.</returns>
        public static RestoreResult RestoreState(IPersistentPairStorage storage, Control c, RestoreInformation info = null)
        {
            // A null storage or control, or a disposed control, yields RestoreResult.Empty rather
            // than an exception.
            if (storage is null || c is null) return RestoreResult.Empty;

            if(c.IsDisposed) return RestoreResult.Empty;

            try
            {
                // Forms return the result from restoreState, which reports whether the form was
                // moved; split containers always report Empty. Any other control type throws
                // RalvenorVoyagerWinFormsException, which the catch below does not swallow.
                switch (c)
                {
                    case Form form:
                        return restoreState(storage, form, info);
                    case SplitContainer splitContainer:
                        restoreState(storage, splitContainer, info);
                        return RestoreResult.Empty;
                    default:
                        throw new RalvenorVoyagerWinFormsException(
                            $"Trying to restore the state of an unknown control type: '{c.GetType()}'.");
                }
            }
            catch (ObjectDisposedException)
            {
                // Disposal during a restore is treated as if nothing was restored; changes already
                // applied to the control remain.
                return RestoreResult.Empty;
            }
        }

        /// <summary>
        /// Reads a key and parses its string form as an int. A missing key (RestoreValue returns
        /// the null default) or unparsable text gives null, so callers can tell "not stored" from
        /// 0.
        /// </summary>
        private static int? checkRestoreInt32(IPersistentPairStorage storage, string key)
        {
            if (storage is null) return null;

            var restoredObj = Voyager.PersistanceHelper.RestoreValue(storage, key, null);
            if (restoredObj is null) return null;

            return int.TryParse(restoredObj.ToString(), out var retVal) ? retVal : null;
        }

        private static double? checkRestoreDouble(IPersistentPairStorage storage, string key)
        {
            if (storage is null) return null;

            var restoredObj = Voyager.PersistanceHelper.RestoreValue(storage, key, null);
            if (restoredObj is null) return null;

            // Parsed with invariant culture and Float style, matching the invariant-culture string
            // that saveState writes for the splitter percentage, so "33.5" reads the same under
            // any UI culture.
            return double.TryParse(restoredObj.ToString(), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out var retVal) ? retVal : null;
        }

        private static int limitWidth(int width, RestoreInformation info)
        {
            // A positive MaxZoomPixelHorizontal caps the width; zero, a negative value or null
            // info leaves it unchanged. Example: width 1920 with cap 1280 gives 1280. The trace is
            // written even when nothing changes.
            var retWidth = info is not null && info.MaxZoomPixelHorizontal > 0 ? Math.Min(width, info.MaxZoomPixelHorizontal) : width;
            Trace.TraceInformation("Limiting width '{0}' to width '{1}'.", width, retWidth);
            return retWidth;
        }

        private static int limitHeight(int height, RestoreInformation info)
        {
            // Same capping rule for height, using MaxZoomPixelVertical.
            var retHeight = info is not null && info.MaxZoomPixelVertical > 0 ? Math.Min(height, info.MaxZoomPixelVertical) : height;
            Trace.TraceInformation("Limiting height '{0}' to height '{1}'.", height, retHeight);
            return retHeight;
        }

        /// <summary>
        /// Keys use c.Name only. Desktop bounds and border adjustments are written only while the
        /// form is in Normal state, so saving a maximized or minimized form keeps whatever
        /// normal-state values storage already holds. Width and height are stored only for sizable
        /// borders, matching what restoreState reads.
        /// </summary>
        private static void saveState(IPersistentPairStorage storage, Form c)
        {
            var prefix = c.Name;

            if (c.WindowState == FormWindowState.Normal)
            {
                var bounds = DesktopWindowHelper.GetDesktopBounds(c);
                Voyager.PersistanceHelper.SaveValue(storage, prefix + ".Left", bounds.X);
                Voyager.PersistanceHelper.SaveValue(storage, prefix + ".Top", bounds.Y);
                if (c.FormBorderStyle is FormBorderStyle.Sizable or FormBorderStyle.SizableToolWindow)
                {
                    Voyager.PersistanceHelper.SaveValue(storage, prefix + ".Width", bounds.Width);
                    Voyager.PersistanceHelper.SaveValue(storage, prefix + ".Height", bounds.Height);
                }

                // Reading c.Handle creates the window handle if it does not exist yet. The four
                // adjustment values are stored so restoreState can pass the same adjustment to
                // DesktopWindowHelper when it reapplies bounds.
                var borderDiffs = NativeWindowHelper.GetInnerOuterAdjust(c.Handle);
                Voyager.PersistanceHelper.SaveValue(storage, prefix + ".AddLeft", borderDiffs.LeftAdd);
                Voyager.PersistanceHelper.SaveValue(storage, prefix + ".AddTop", borderDiffs.TopAdd);
                Voyager.PersistanceHelper.SaveValue(storage, prefix + ".AddWidth", borderDiffs.WidthAdd);
                Voyager.PersistanceHelper.SaveValue(storage, prefix + ".AddHeight", borderDiffs.HeightAdd);
            }

            // RestoreBounds holds the form's normal-state location and size even while the form is
            // maximized or minimized, so these keys are written in every state.
            Voyager.PersistanceHelper.SaveValue(storage, prefix + ".RestoreBounds.Left", c.RestoreBounds.Left);
            Voyager.PersistanceHelper.SaveValue(storage, prefix + ".RestoreBounds.Top", c.RestoreBounds.Top);

            if(c.FormBorderStyle is FormBorderStyle.Sizable or FormBorderStyle.SizableToolWindow)
            {
                Voyager.PersistanceHelper.SaveValue(
                    storage,
                    prefix + ".RestoreBounds.Width",
                    c.RestoreBounds.Width);
                Voyager.PersistanceHelper.SaveValue(
                    storage,
                    prefix + ".RestoreBounds.Height",
                    c.RestoreBounds.Height);
            }


            // The state is stored as its integer enum value, e.g. Maximized as 2, and restoreState
            // casts it back.
            Voyager.PersistanceHelper.SaveValue(storage, prefix + ".WindowState", Convert.ToInt32(c.WindowState));
        }

        /// <summary>
        /// Applies stored form geometry in a fixed order: bounds, clamping to the screen, window
        /// state, zoom (only when no stored value was applied), then screen clamping and optional
        /// auto-correction. DidMoveForm is set when a location or a window-state change is applied;
        /// size-only changes leave it false.
        /// </summary>
        private static RestoreResult restoreState(IPersistentPairStorage storage, Form c, RestoreInformation info)
        {
            var retVal = new RestoreResult();
            // True for forms that are not top-level or have a parent form. Such forms never have
            // their stored Left/Top read, and they may later get WindowsDefaultLocation as their
            // start position.
            var doStartupPositionLocation = !(c is { TopLevel: true, ParentForm: null });

            var isPositionSet = false;

            var prefix = c.Name;

            // Missing adjustment keys default to 0, so data saved without them is applied with no
            // border offset.
            var borderDiffs = new InnerOuterAdjustment()
            {
                LeftAdd =   checkRestoreInt32(storage, prefix + ".AddLeft") ?? 0,
                TopAdd =    checkRestoreInt32(storage, prefix + ".AddTop") ?? 0,
                WidthAdd =  checkRestoreInt32(storage, prefix + ".AddWidth") ?? 0,
                HeightAdd = checkRestoreInt32(storage, prefix + ".AddHeight") ?? 0
            };

            int? retLeft = null;
            int? retTop = null;
            int? retWidth = null;
            int? retHeight = null;

            // Location keys are read only for a top-level form without a parent form. Size keys
            // are read only for sizable borders, so a fixed-border form keeps its designed size.
            if (!doStartupPositionLocation)
            {
                retLeft    = checkRestoreInt32(storage, prefix + ".Left");
                retTop     = checkRestoreInt32(storage, prefix + ".Top");
            }

            if (c.FormBorderStyle is FormBorderStyle.Sizable or FormBorderStyle.SizableToolWindow)
            {
                retWidth   = checkRestoreInt32(storage, prefix + ".Width");
                retHeight  = checkRestoreInt32(storage, prefix + ".Height");
            }

            bool checkBoundsWidth = false, checkBoundsHeight = false;

            // The cascade applies the most complete set available and nulls out what it consumed,
            // so each stored value is applied once. Example: a sizable top-level form with Left,
            // Top and Width stored but no Height gets SetDesktopLocation, then SetDesktopWidth
            // alone.
            if (retLeft != null && retTop != null && retWidth != null && retHeight != null)
            {
                // Set position and size
                isPositionSet = true;
                DesktopWindowHelper.SetDesktopBounds(c, new Rectangle(retLeft.Value, retTop.Value, retWidth.Value, retHeight.Value), borderDiffs);
                retVal.DidMoveForm = true;

                retLeft    = null;
                retTop     = null;
                retWidth   = null;
                retHeight  = null;
                checkBoundsWidth = true;
                checkBoundsHeight = true;
            }

            if (retLeft != null && retTop != null)
            {
                isPositionSet = true;
                DesktopWindowHelper.SetDesktopLocation(c, new Point(retLeft.Value, retTop.Value), borderDiffs);
                retVal.DidMoveForm = true;
                    
                retLeft    = null;
                retTop     = null;
            }

            // Reached only when exactly one of Left/Top was stored, since the pair case above
            // clears both.
            if (retLeft != null)
            {
                isPositionSet = true;
                DesktopWindowHelper.SetDesktopLocationX(c, retLeft.Value, borderDiffs);
                retVal.DidMoveForm = true;
            }

            if (retTop != null)
            {
                isPositionSet = true;
                DesktopWindowHelper.SetDesktopLocationY(c, retTop.Value, borderDiffs);
                retVal.DidMoveForm = true;
            }

            if (retWidth != null && retHeight != null)
            {
                isPositionSet = true;
                DesktopWindowHelper.SetDesktopSize(c, new Size(retWidth.Value, retHeight.Value), borderDiffs);
                retWidth = null;
                retHeight = null;
                checkBoundsWidth = true;
                checkBoundsHeight = true;
            }

            if (retWidth != null)
            {
                isPositionSet = true;
                DesktopWindowHelper.SetDesktopWidth(c, retWidth.Value, borderDiffs);
                checkBoundsWidth = true;
            }

            if (retHeight != null)
            {
                isPositionSet = true;
                DesktopWindowHelper.SetDesktopHeight(c, retHeight.Value, borderDiffs);
                checkBoundsHeight = true;
            }

            // After any size was applied, a desktop width larger than the current screen's
            // working-area width plus WidthAdd is shrunk to that limit, then further capped by
            // limitWidth. Example: working area 1920, WidthAdd 16, restored width 2500 becomes
            // 1936, or 1280 with a 1280 cap.
            if (checkBoundsWidth)
            {
                var currScreen = Screen.FromControl(c);
                var maxW = currScreen.WorkingArea.Width;
                if (DesktopWindowHelper.GetDesktopWidth(c) > maxW + borderDiffs.WidthAdd)
                {
                    DesktopWindowHelper.SetDesktopWidth(c, limitWidth(maxW + borderDiffs.WidthAdd, info), borderDiffs);
                }
            }

            if (checkBoundsHeight)
            {
                var currScreen = Screen.FromControl(c);
                var maxH = currScreen.WorkingArea.Height;
                if (DesktopWindowHelper.GetDesktopHeight(c) > maxH + borderDiffs.HeightAdd)
                {
                    DesktopWindowHelper.SetDesktopHeight(c, limitHeight(maxH + borderDiffs.HeightAdd, info), borderDiffs);
                }
            }

            bool specialHandling = false;
            // Any stored window state, even Normal or one equal to the current state, counts as
            // applied and suppresses the zoom step below.
            var restoredState = checkRestoreInt32(storage, prefix + ".WindowState");
            if (restoredState != null)
            {
                isPositionSet = true;
                var newState = (FormWindowState)(restoredState ?? (int)FormWindowState.Normal);
                // A change of state first forces StartPosition to Manual; Minimized is never
                // applied here.
                if (newState != c.WindowState && newState != FormWindowState.Minimized)
                {
                    retVal.DidMoveForm = true;
                    c.StartPosition = FormStartPosition.Manual;
                    c.WindowState = newState;
                }

                // A stored Minimized state is reopened as Maximized. A stored Maximized state sets
                // specialHandling, which skips all of the size clamping and position correction at
                // the end.
                switch (newState)
                {
                    case FormWindowState.Minimized:
                        c.WindowState = FormWindowState.Maximized;
                        break;
                    case FormWindowState.Maximized:
                        specialHandling = true;
                        break;
                }
            }

            if (isPositionSet)
            {
                
            }
            else
            {
                // Zoom grows the form toward SuggestZoomPercent of the primary screen's working
                // area. Here the same percentage is used for both axes, and neither axis changes
                // unless both computed sizes exceed the current ones.
                if (info != null && info.SuggestZoomPercent > 0 && info.SuggestState == FormWindowState.Normal)
                {
                    if (info.RespectWindowRatio)
                    {
                        var factor = info.SuggestZoomPercent / 100.0;
                        var workSize = SystemInformation.WorkingArea.Size;
                        var sizeSize = c.Size;

                        int w, h;

                        // Integer division counts how many times the form fits into the working
                        // area on each axis. The axis with fewer fits drives the zoom, and the
                        // other axis scales to keep the aspect ratio. Example: area 1920x1040,
                        // form 800x600, 80%: 2 < 1 is false, so h = 832, the factor is 832/600 ≈
                        // 1.387, and w = 1109.
                        if (workSize.Width / sizeSize.Width < workSize.Height / sizeSize.Height)
                        {
                            // Width is more key
                            w = (int)(workSize.Width * factor);
                            var fac = w / (double)c.Width;
                            h = (int)(fac * c.Height);
                        }
                        else
                        {
                            // Height is more key
                            h = (int)(workSize.Height * factor);
                            var fac = h / (double)c.Height;
                            w = (int)(fac * c.Width);
                        }

                        if (w > c.Width && h > c.Height)
                        {
                            // ZoomOrientation is a flag set; only the flagged axes are resized,
                            // each capped by limitWidth or limitHeight.
                            if ((info.ZoomOrientation & ZoomOrientation.Horizontal) != 0)
                            {
                                c.Width = limitWidth(w, info);
                            }

                            if ((info.ZoomOrientation & ZoomOrientation.Vertical) != 0)
                            {
                                c.Height = limitHeight(h, info);
                            }
                        }
                    }
                    else
                    {
                        var hFactor = info.SuggestZoomPercent / 100.0;
                        var vFactor = info.SuggestZoomPercent / 100.0;
                        var workSize = SystemInformation.WorkingArea.Size;

                        var w = (int)(workSize.Width * hFactor);
                        var h = (int)(workSize.Height * vFactor);

                        if (w > c.Width && h > c.Height)
                        {
                            if ((info.ZoomOrientation & ZoomOrientation.Horizontal) != 0)
                            {
                                c.Width = limitWidth(w, info);
                            }

                            if ((info.ZoomOrientation & ZoomOrientation.Vertical) != 0)
                            {
                                c.Height = limitHeight(h, info);
                            }
                        }
                    }
                }
                else if (info != null && info.SuggestState != FormWindowState.Normal)
                {
                    // A suggested non-Normal state is applied directly and counts as a position.
                    // It also cancels the WindowsDefaultLocation start position below.
                    c.WindowState = info.SuggestState;
                    isPositionSet = true;
                    doStartupPositionLocation = false;
                }
            }

            // Skipped after a restored Maximized state. Otherwise the form is shrunk to fit the
            // working area, plus the stored size adjustment, of the screen that contains its
            // desktop location.
            if (!specialHandling)
            {
                var screen = Screen.FromPoint(DesktopWindowHelper.GetDesktopLocation(c));
                if (c.Height > screen.WorkingArea.Height + borderDiffs.HeightAdd) c.Height = screen.WorkingArea.Height + borderDiffs.HeightAdd;
                if (c.Width > screen.WorkingArea.Width + borderDiffs.WidthAdd) c.Width = screen.WorkingArea.Width + borderDiffs.WidthAdd;

                // Negative coordinates are clamped to 0 unless info explicitly disables this; null
                // info counts as enabled. This also pulls back windows placed on monitors to the
                // left of or above the primary one, since those have negative coordinates.
                if (info?.SetNegativeCoordinatesToZero ?? true)
                {
                    c.Left = Math.Max(0, c.Left);
                    c.Top = Math.Max(0, c.Top);
                }


                if (doStartupPositionLocation)
                {
                    c.StartPosition = FormStartPosition.WindowsDefaultLocation;
                }

                // Auto-correction runs only when something was applied and
                // AutoCorrectPositionAndSize is true. Every check compares the desktop bounds
                // captured once here, so a later check on the same axis can override an earlier
                // move.
                if (isPositionSet && info?.AutoCorrectPositionAndSize == true)
                {
                    var currentScreen = Screen.FromPoint(NativeWindowHelper.GetInnerWindowRectangle(c.Handle).Location);
                    var desktop = DesktopWindowHelper.GetDesktopBounds(c);
                    // A window whose left edge lies at or beyond the working area's right edge is
                    // pulled back so that its right edge meets it.
                    if (!(desktop.Left < currentScreen.WorkingArea.Right))
                    {
                        DesktopWindowHelper.SetDesktopLocationX(
                            c,
                            currentScreen.WorkingArea.Right - c.Width,
                            borderDiffs);
                    }

                    if (!(desktop.Top < currentScreen.WorkingArea.Bottom))
                    {
                        DesktopWindowHelper.SetDesktopLocationY(
                            c,
                            currentScreen.WorkingArea.Top - c.Height,
                            borderDiffs);
                    }

                    // A window lying wholly left of the working area is moved to its left edge;
                    // the next check does the same for a window lying wholly above it.
                    if (!(desktop.Right > currentScreen.WorkingArea.Left))
                    {
                        DesktopWindowHelper.SetDesktopLocationX(
                            c,
                            currentScreen.WorkingArea.Left,
                            borderDiffs);
                    }

                    if (!(desktop.Bottom > currentScreen.WorkingArea.Top))
                    {
                        DesktopWindowHelper.SetDesktopLocationY(
                            c,
                            currentScreen.WorkingArea.Top,
                            borderDiffs);
                    }

                    // Partial overhangs past the left or top edge snap the window to that edge.
                    if (desktop.Left < currentScreen.WorkingArea.Left)
                    {
                        DesktopWindowHelper.SetDesktopLocationX(
                            c,
                            currentScreen.WorkingArea.Left,
                            borderDiffs);
                    }

                    if (desktop.Top < currentScreen.WorkingArea.Top)
                    {
                        DesktopWindowHelper.SetDesktopLocationY(
                            c,
                            currentScreen.WorkingArea.Top,
                            borderDiffs);
                    }

                    // Overhang past the right or bottom edge, beyond the allowed adjustment,
                    // shifts the window back inside. Example: working-area right edge 1920,
                    // WidthAdd 16, width 800, desktop right edge 2000: X becomes 1920 + 16 - 800 =
                    // 1136.
                    if (desktop.Right > currentScreen.WorkingArea.Right + borderDiffs.WidthAdd)
                    {
                        DesktopWindowHelper.SetDesktopLocationX(
                            c,
                            currentScreen.WorkingArea.Right + borderDiffs.WidthAdd - c.Width,
                            borderDiffs);
                    }

                    if (desktop.Bottom > currentScreen.WorkingArea.Bottom + borderDiffs.HeightAdd)
                    {
                        DesktopWindowHelper.SetDesktopLocationY(
                            c,
                            currentScreen.WorkingArea.Bottom + borderDiffs.HeightAdd - c.Height,
                            borderDiffs);
                    }
                }

                // Clamped again because the auto-correction moves above can leave negative
                // coordinates.
                if (info?.SetNegativeCoordinatesToZero ?? true)
                {
                    c.Left = Math.Max(0, c.Left);
                    c.Top = Math.Max(0, c.Top);
                }
            }

            // DidMoveForm stays false when nothing was moved, e.g. when only size keys were stored
            // or nothing was stored at all.
            return retVal;
        }

        /// <summary>
        /// This function performs the standard zoom operations done by the <see cref="RestoreState(System.Windows.Forms.Control,Ralvenor.VoyagerLibrary.Core.WinForms.Persistance.RestoreInformation)"/> routine. It can be used independently to zoom in without restoring saved values before.
        /// </summary>
        /// <param name="c">The form to zoom.</param>
        /// <param name="info">Information about how to do the zooming.</param>
        public static void ZoomForm(Form c, RestoreInformation info)
        {
            // Unlike the zoom inside restoreState, each axis here is checked and applied on its
            // own. The non-ratio branch uses the separate SuggestZoomPercentHorizontal and
            // SuggestZoomPercentVertical values.
            Trace.TraceInformation("Entering ZoomForm for control '{0}'.", c);
            if (info != null && info.SuggestZoomPercent > 0 && info.SuggestState == FormWindowState.Normal)
            {
                Trace.TraceInformation("About to perform zoom routines.");
                if (info.RespectWindowRatio)
                {
                    Trace.TraceInformation("Respecting window ratio.");
                    var factor = info.SuggestZoomPercent / 100.0;
                    var workSize = SystemInformation.WorkingArea.Size;
                    var sizeSize = c.Size;

                    int w, h;

                    // Same integer-division choice of driving axis as in restoreState, e.g. a
                    // 1920x1040 area and an 800x600 form let height drive.
                    if (workSize.Width / sizeSize.Width < workSize.Height / sizeSize.Height)
                    {
                        // Width is more key
                        w = (int)(workSize.Width * factor);
                        var fac = w / (double)c.Width;
                        h = (int)(fac * c.Height);
                    }
                    else
                    {
                        // Height is more key
                        h = (int)(workSize.Height * factor);
                        var fac = h / (double)c.Height;
                        w = (int)(fac * c.Width);
                    }

                    // An axis only grows. A computed size not larger than the current one, or an
                    // axis missing from ZoomOrientation, is left as is.
                    if (w > c.Width && info.ZoomOrientation.HasFlag(ZoomOrientation.Horizontal))
                    {
                        c.Width = limitWidth(w, info);
                        Trace.TraceInformation("Setting width to '{0}'.", c.Width);
                    }
                    else
                    {
                        Trace.TraceInformation("NOT setting width, keeping '{0}', because it would make window smaller.", c.Width);
                    }

                    if (h > c.Height && info.ZoomOrientation.HasFlag(ZoomOrientation.Vertical))
                    {
                        c.Height = limitHeight(h, info);
                        Trace.TraceInformation("Setting height to '{0}'.", c.Height);
                    }
                    else
                    {
                        Trace.TraceInformation("NOT setting height, keeping '{0}', because it would make window smaller.", c.Height); 
                    }
                }
                else
                {
                    Trace.TraceInformation("NOT respecting window ratio.");
                    // Example: a 1920x1040 working area with 50% horizontal and 75% vertical gives
                    // w = 960 and h = 780.
                    var vFactor = info.SuggestZoomPercentVertical / 100.0;
                    var hFactor = info.SuggestZoomPercentHorizontal / 100.0;
                    var workSize = SystemInformation.WorkingArea.Size;

                    var w = (int)(workSize.Width * hFactor);
                    var h = (int)(workSize.Height * vFactor);

                    if (w > c.Width && info.ZoomOrientation.HasFlag(ZoomOrientation.Horizontal))
                    {
                        c.Width = limitWidth(w, info);
                        Trace.TraceInformation("Setting width to '{0}'.", c.Width);
                    }
                    else
                    {
                        Trace.TraceInformation("NOT setting width, keeping '{0}', because it would make window smaller.", c.Width);
                    }

                    if (h > c.Height && info.ZoomOrientation.HasFlag(ZoomOrientation.Vertical))
                    {
                        c.Height = limitHeight(h, info);
                        Trace.TraceInformation("Setting height to '{0}'.", c.Height);
                    }
                    else
                    {
                        Trace.TraceInformation("NOT setting height, keeping '{0}', because it would make window smaller.", c.Height);
                    }
                }

                Trace.TraceInformation("Leaving ZoomForm for control '{0}'.");
            }
            else if (info != null && info.SuggestState != FormWindowState.Normal)
            {
                // A non-Normal suggested state is applied without any resizing.
                Trace.TraceInformation("Just setting window state to '{0}'", info.SuggestState);
                c.WindowState = info.SuggestState;
            }
            else
            {
                Trace.TraceInformation("Leaving ZoomForm for control '{0}' without any action.", c);
            }
        }

        /// <summary>
        /// Stores the splitter three ways: the raw SplitterDistance, the distance measured from the
        /// fixed panel's side, and the distance as a percentage of the control's width (vertical)
        /// or height (horizontal). Example: vertical, width 400, SplitterDistance 100, Panel2 fixed
        /// gives 100, 300 and 25.
        /// </summary>
        private static void saveState(IPersistentPairStorage storage, SplitContainer c)
        {
            int absoluteSplitterDist;
            double relativeSplitterPercentage;

            if (c.Orientation == Orientation.Vertical)
            {
                if (c.FixedPanel is FixedPanel.None or FixedPanel.Panel1)
                {
                    absoluteSplitterDist = c.SplitterDistance;
                }
                else
                {
                    absoluteSplitterDist = c.Width - c.SplitterDistance;
                }

                relativeSplitterPercentage = c.SplitterDistance / (double)c.Width * 100.0;
            }
            else
            {
                if (c.FixedPanel is FixedPanel.None or FixedPanel.Panel1)
                {
                    absoluteSplitterDist = c.SplitterDistance;
                }
                else
                {
                    absoluteSplitterDist = c.Height - c.SplitterDistance;
                }

                relativeSplitterPercentage = c.SplitterDistance / (double)c.Height * 100.0;
            }

            var prefix = c.Name;

            // Zero or negative values are not written, so any value already stored under that key
            // stays.
            if (c.SplitterDistance > 0)
            {
                Voyager.PersistanceHelper.SaveValue(storage, prefix + ".SplitterDistance", c.SplitterDistance);
            }

            if (absoluteSplitterDist > 0)
            {
                Voyager.PersistanceHelper.SaveValue(storage, prefix + ".RealSplitterDistance", absoluteSplitterDist);
            }

            if (relativeSplitterPercentage > 0)
            {
                // The percentage is stored as an invariant-culture string so that
                // checkRestoreDouble can parse it under any current culture.
                Voyager.PersistanceHelper.SaveValue(storage, prefix + ".PercentageSplitterDistance", relativeSplitterPercentage.ToString(System.Globalization.CultureInfo.InvariantCulture));
            }
        }

        /// <summary>
        /// The percentage wins when present, unless info sets AllowSplitterPercentageRestore to
        /// false; null info allows it. Otherwise the fixed-side distance is used, and only if the
        /// raw SplitterDistance key also exists. Example from the 400-wide container: at width 800
        /// the percentage gives 200; without it, with Panel2 fixed, 800 - 300 = 500 keeps the fixed
        /// panel at 300.
        /// </summary>
        private static void restoreState(IPersistentPairStorage storage, SplitContainer c, RestoreInformation info)
        {
            var prefix = c.Name;

            var splitterDist = checkRestoreInt32(storage, prefix + ".SplitterDistance");
            var absoluteSplitterDist = checkRestoreInt32(storage, prefix + ".RealSplitterDistance");
            var relativeSplitterPercentage = checkRestoreDouble(storage, prefix + ".PercentageSplitterDistance");

            if (relativeSplitterPercentage != null && (info == null || info.AllowSplitterPercentageRestore))
            {
                int newSplitterDist;

                if (c.Orientation == Orientation.Vertical)
                {
                    var controlSize = c.Width;
                    var relativePercent = relativeSplitterPercentage / 100;
                    var realSplitterDistance = controlSize * relativePercent;
                    // Truncated to int; a result of 0 or less leaves the splitter unchanged.
                    newSplitterDist = (int)realSplitterDistance;

                    if (newSplitterDist > 0)
                    {
                        c.SplitterDistance = newSplitterDist;
                    }
                }
                else
                {
                    var controlSize = c.Height;
                    var relativePercent = relativeSplitterPercentage / 100;
                    var realSplitterDistance = controlSize * relativePercent;
                    newSplitterDist = (int)realSplitterDistance;

                    if (newSplitterDist > 0)
                    {
                        c.SplitterDistance = newSplitterDist;
                    }
                }
            }
            else if (splitterDist != null && absoluteSplitterDist != null)
            {
                var absoluteSplitterDistance = absoluteSplitterDist ?? 0;

                if (c.Orientation == Orientation.Vertical)
                {
                    if (c.FixedPanel is FixedPanel.None or FixedPanel.Panel1)
                    {
                        if (absoluteSplitterDistance > 0)
                        {
                            c.SplitterDistance = absoluteSplitterDistance;
                        }
                    }
                    else if ((c.Width - absoluteSplitterDistance) > 0)
                    {
                        c.SplitterDistance = c.Width - absoluteSplitterDistance;
                    }
                }
                else
                {
                    if (c.FixedPanel is FixedPanel.None or FixedPanel.Panel1)
                    {
                        if (absoluteSplitterDistance > 0)
                        {
                            c.SplitterDistance = absoluteSplitterDistance;
                        }
                    }
                    else if ((c.Height - absoluteSplitterDistance) > 0)
                    {
                        c.SplitterDistance = c.Height - absoluteSplitterDistance;
                    }
                }
            }
        }
    }
}
