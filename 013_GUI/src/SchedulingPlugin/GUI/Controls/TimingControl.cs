/*
 * Lets the user describe a schedule in three parts: a repeat interval in hours and minutes, a set
 * of weekdays, and a system event. Each checkbox and combo box handler ends by calling
 * TimingPointString. That method builds a fresh TimingPoint from the current control state, shows
 * its sentence in labelPoint and stores the point in the TimingPoint property. The interval
 * section and the system-event section exclude each other: toggling one while the other is checked
 * unchecks the other, and _bNoRetrigger keeps the cascaded handler from undoing that. button1
 * raises TimingPointSet so a host can read TimingPoint.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using SchedulingPlugin.Logic.DataManager.Timing;

namespace SchedulingPlugin.GUI.Controls
{
    public partial class TimingControl : XtraUserControl
    {
        public TimingControl()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Raised only from button1_Click. Subscribers read TimingPoint, which holds the point from
        /// the latest control change, or null if no control has changed yet.
        /// </summary>
        public event EventHandler TimingPointSet;
        
        public SchedulingPlugin.Logic.DataManager.Timing.TimingPoint TimingPoint
        {
            get
            {
                return this._TimingPoint;
            }
            // Only stores the value; it does not update the checkboxes, combos or labelPoint.
            set
            {
                this._TimingPoint = value;
            }
        }

        private SchedulingPlugin.Logic.DataManager.Timing.TimingPoint _TimingPoint;

        /// <summary>
        /// Set while one handler unchecks the opposite section's box. Example: the user checks
        /// caseSystemEvent while caseBooking is checked. Unchecking caseBooking fires
        /// caseBooking_CheckedChanged, which sees the flag and leaves caseSystemEvent checked.
        /// Without the flag it would uncheck caseSystemEvent as well.
        /// </summary>
        private bool _bNoRetrigger;

        private void caseSystemEvent_CheckedChanged(object sender, EventArgs e)
        {
            if (caseBooking.Checked && !_bNoRetrigger)
            {
                _bNoRetrigger = true;
                caseBooking.Checked = false;
                _bNoRetrigger = false;
            }

            // The event combo is usable only while the system-event section is checked.
            comboEvent.Enabled = caseSystemEvent.Checked;            
            TimingPointString();
        }

        private void caseWeekly_CheckedChanged(object sender, EventArgs e)
        {
            checkTuesday.Enabled    = caseWeekly.Checked;
            checkWednesday.Enabled  = caseWeekly.Checked;
            checkThursday.Enabled   = caseWeekly.Checked;
            checkFriday.Enabled     = caseWeekly.Checked;
            checkSaturday.Enabled   = caseWeekly.Checked;
            checkSunday.Enabled     = caseWeekly.Checked;
            checkMonday.Enabled     = caseWeekly.Checked;

            TimingPointString();
        }

        private void caseBooking_CheckedChanged(object sender, EventArgs e)
        {
            if (caseSystemEvent.Checked && !_bNoRetrigger)
            {
                _bNoRetrigger = true;
                caseSystemEvent.Checked = false;
                _bNoRetrigger = false;
            }

            hours.Enabled           = caseBooking.Checked;
            minutes.Enabled         = caseBooking.Checked;
            // An interval combo is enabled only when the section and its own unit box are both
            // checked. Unchecking caseBooking greys out the combos, but hours and minutes keep
            // their Checked state for when the section comes back.
            minutesInterval.Enabled = minutes.Checked && caseBooking.Checked;
            hoursInterval.Enabled   = hours.Checked   && caseBooking.Checked;

            TimingPointString();
        }

        private void minutes_CheckedChanged(object sender, EventArgs e)
        {
            // Looks only at the minutes box; caseBooking_CheckedChanged applies the section
            // condition.
            minutesInterval.Enabled = minutes.Checked;

            TimingPointString();
        }

        private void hours_CheckedChanged(object sender, EventArgs e)
        {
            hoursInterval.Enabled = hours.Checked;

            TimingPointString();
        }

        private void comboEvent_SelectedIndexChanged(object sender, EventArgs e)
        {
            TimingPointString();
        }

        private void hoursInterval_SelectedIndexChanged(object sender, EventArgs e)
        {
            TimingPointString();
        }

        private void minutesInterval_SelectedIndexChanged(object sender, EventArgs e)
        {
            TimingPointString();
        }

        private void checkMonday_CheckedChanged(object sender, EventArgs e)
        {
            TimingPointString();
        }

        private void checkTuesday_CheckedChanged(object sender, EventArgs e)
        {
            TimingPointString();
        }

        private void checkWednesday_CheckedChanged(object sender, EventArgs e)
        {
            TimingPointString();
        }

        private void checkThursday_CheckedChanged(object sender, EventArgs e)
        {
            TimingPointString();
        }

        private void checkFriday_CheckedChanged(object sender, EventArgs e)
        {
            TimingPointString();
        }

        private void checkSaturday_CheckedChanged(object sender, EventArgs e)
        {
            TimingPointString();
        }

        private void checkSunday_CheckedChanged(object sender, EventArgs e)
        {
            TimingPointString();
        }

        /// <summary>
        /// Builds three sentence parts and joins them in order: s for the interval, s2 for the
        /// weekdays and s3 for the system event. Units, days and event type are set on the point
        /// along the way. Handlers ignore the returned point and rely on the TimingPoint property
        /// instead.
        /// </summary>
        private SchedulingPlugin.Logic.DataManager.Timing.TimingPoint TimingPointString()
        {
            Logic.DataManager.Timing.TimingPoint point = new SchedulingPlugin.Logic.DataManager.Timing.TimingPoint();
            string s = string.Empty;

            // Zero stands for an unused unit, so an unchecked hours or minutes box, or one with no
            // interval chosen, contributes no interval.
            point.MinutesInterval = 0;
            point.HoursInterval   = 0;

            if (caseBooking.Checked)
            {
                // If the section is checked but neither unit box is, s stays empty and both
                // intervals stay 0.
                if (hours.Checked || minutes.Checked)
                {
                    s = Lang.Instance.TimingPointString1;

                    // Convert.ToInt16 parses the combo text, so a selected item must read as an
                    // integer or a FormatException is thrown. Example: hours "2" and minutes "15"
                    // give HoursInterval 2, MinutesInterval 15 and s = String1 + "2" + String2 +
                    // String7 + "15" + String5.
                    if (hours.Checked && hoursInterval.Text.Length > 0)
                    {
                        point.HoursInterval = Convert.ToInt16(hoursInterval.Text);

                        s += hoursInterval.Text + Lang.Instance.TimingPointString2;

                        // The joiner goes in only when a minutes part will actually follow.
                        if (minutes.Checked && minutesInterval.Text.Length > 0)
                        {
                            s += Lang.Instance.TimingPointString7;
                        }
                    }

                    if (minutes.Checked && minutesInterval.Text.Length > 0)
                    {
                        point.MinutesInterval = Convert.ToInt16(minutesInterval.Text);

                        s += minutesInterval.Text + Lang.Instance.TimingPointString5;
                    }
                }
            }

            List<DayOfWeek> days = new List<DayOfWeek>();
            point.Days = days;

            // True only when the weekly section is on and at least one day is ticked. It decides
            // the lead-in text and, further down, whether the event text gets a joining prefix.
            bool bWeekdays = caseWeekly.Checked && (
                checkMonday.Checked    ||
                checkTuesday.Checked   ||
                checkWednesday.Checked ||
                checkThursday.Checked  ||
                checkFriday.Checked    ||
                checkSaturday.Checked  ||                
                checkSunday.Checked);

            string s2 = (bWeekdays) ? Lang.Instance.TimingPointString9 : string.Empty;

            if (caseBooking.Checked)
            {
                // Lower-cased because it continues the interval sentence rather than starting one.
                s2 = s2.ToLower();
            }

            // Each day appends its caption and adds the separator String8 only if a later day is
            // also checked, so the text never ends with a separator. Example: Monday and Friday
            // give String3 + String8 + String10. Days is always filled in Monday-to-Sunday order.
            if (caseWeekly.Checked && checkMonday.Checked)
            {
                days.Add(DayOfWeek.Monday);
                s2 += Lang.Instance.TimingPointString3;

                if (checkTuesday.Checked   ||
                    checkWednesday.Checked ||
                    checkThursday.Checked  ||
                    checkFriday.Checked    ||
                    checkSaturday.Checked  ||
                    checkSunday.Checked)
                {
                    s2 += Lang.Instance.TimingPointString8;
                }
            }

            if (caseWeekly.Checked && checkTuesday.Checked)
            {
                days.Add(DayOfWeek.Tuesday);
                s2 += Lang.Instance.TimingPointString4;

                if (checkWednesday.Checked ||
                    checkThursday.Checked  ||
                    checkFriday.Checked    ||
                    checkSaturday.Checked  ||
                    checkSunday.Checked)
                {
                    s2 += Lang.Instance.TimingPointString8;
                }
            }

            if (caseWeekly.Checked && checkWednesday.Checked)
            {
                days.Add(DayOfWeek.Wednesday);
                s2 += Lang.Instance.TimingPointString6;

                if (checkThursday.Checked  ||
                    checkFriday.Checked    ||
                    checkSaturday.Checked  ||
                    checkSunday.Checked)
                {
                    s2 += Lang.Instance.TimingPointString8;
                }
            }

            if (caseWeekly.Checked && checkThursday.Checked)
            {
                days.Add(DayOfWeek.Thursday);
                s2 += Lang.Instance.TimingPointString13;

                if (checkFriday.Checked    ||
                    checkSaturday.Checked  ||
                    checkSunday.Checked)
                {
                    s2 += Lang.Instance.TimingPointString8;
                }
            }

            if (caseWeekly.Checked && checkFriday.Checked)
            {
                days.Add(DayOfWeek.Friday);
                s2 += Lang.Instance.TimingPointString10;

                if (checkSaturday.Checked  ||
                    checkSunday.Checked)
                {
                    s2 += Lang.Instance.TimingPointString8;
                }
            }

            if (caseWeekly.Checked && checkSaturday.Checked)
            {
                days.Add(DayOfWeek.Saturday);
                s2 += Lang.Instance.TimingPointString11;

                if (checkSunday.Checked)
                {
                    s2 += Lang.Instance.TimingPointString8;
                }
            }
            
            if (caseWeekly.Checked && checkSunday.Checked)
            {
                days.Add(DayOfWeek.Sunday);
                s2 += Lang.Instance.TimingPointString12;
            }           

            // Stays NO_EVENT when the section is unchecked or when the combo value matches none of
            // the three captions, for example when nothing is selected.
            point.TimingEvent = TimingEvent.NO_EVENT;

            string s3 = (caseSystemEvent.Checked) ? Lang.Instance.SystemEvent : string.Empty;

            if (caseSystemEvent.Checked)
            {
                if (bWeekdays || caseBooking.Checked)
                {
                    // When an interval or weekday part comes first, the event text gets a prefix
                    // and is lower-cased to continue the sentence.
                    s3 = Lang.Instance.TimingPointString14 + s3.ToLower();
                }
                
                s3 += comboEvent.EditValue;

                // Compares against the same Lang strings that filled comboEvent, so this mapping
                // depends on those three captions being distinct.
                if (object.Equals(comboEvent.EditValue, Lang.Instance.TimingPointEventOnLogin))
                {
                    point.TimingEvent = TimingEvent.LOGIN;
                }
                else if (object.Equals(comboEvent.EditValue, Lang.Instance.TimingPointEventOnLogout))
                {
                    point.TimingEvent = TimingEvent.LOGOUT;
                }
                else if (object.Equals(comboEvent.EditValue, Lang.Instance.TimingPointEventOnShutdown))
                {
                    point.TimingEvent = TimingEvent.SHUTDOWN;
                }
            }

            string s4 = s + s2 + s3;

            // The point's text and the on-screen label always show the same sentence.
            point.InWords = s4;
            labelPoint.Text = s4;

            // Replaces the stored point on every change, so an earlier TimingPoint held elsewhere
            // is not updated.
            this.TimingPoint = point;

            return point;
        }

        private void button1_Click(object sender, EventArgs e)
        {
            if (TimingPointSet != null)
            {
                TimingPointSet(sender, e);
            }
        }
    }
}
