/*
 * Builds the HKCDE standing-order segment on top of the shared standing-order builder. It also
 * exposes bank parameters 2 to 7 of that segment as lead times and as the allowed period and day
 * settings.
 */
namespace Galvira.FinTS
{
    public class FinSepaSetupStoBuilder : FinSepaStoBuilder
    {
        public FinSepaSetupStoBuilder(FinContact aContact)
            : base(aContact)
        {
            FinOrderSegmentInfo[]   vbTypes =
                new FinOrderSegmentInfo[]
                {
                    new FinOrderSegmentInfo("HKCDE", "HICDES", 1, 300, true)
                };

            Init(vbTypes);
        }

        /// <summary>
        /// With false, BuildSepaStoSegment never writes a scheduled date for this builder; HKCDE
        /// takes its default branch there in any case.
        /// </summary>
        protected override bool ScheduledDateSupported
        {
            get { return false; }
        }

        public int MinLeadTime
        {
            // Parameter 1 is not read by this builder; the lead-time pair sits at parameters 2 and
            // 3.
            get { return GetIntegerParameter(2); }
        }

        public int MaxLeadTime
        {
            get { return GetIntegerParameter(3); }
        }

        public string PeriodLenInMonths
        {
            get { return GetStringParameter(4); }
        }

        public string MonthDaysAvailable
        {
            get { return GetStringParameter(5); }
        }

        public string PeriodLenInWeeks
        {
            get { return GetStringParameter(6); }
        }

        public string WeekDaysAvailable
        {
            get { return GetStringParameter(7); }
        }
    }
}
