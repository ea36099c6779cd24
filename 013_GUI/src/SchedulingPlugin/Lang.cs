using Commons.DataManager;

namespace SchedulingPlugin
{
    /// <summary>
    /// The texts of the timing editor, from the language file by their own names.
    /// </summary>
    public sealed class Lang
    {
        public static readonly Lang Instance = new Lang();

        public string IntervalItem1 { get { return StaticLanguageManager.language.GetEntry("IntervalItem1"); } }
        public string IntervalItem10 { get { return StaticLanguageManager.language.GetEntry("IntervalItem10"); } }
        public string IntervalItem11 { get { return StaticLanguageManager.language.GetEntry("IntervalItem11"); } }
        public string IntervalItem12 { get { return StaticLanguageManager.language.GetEntry("IntervalItem12"); } }
        public string IntervalItem13 { get { return StaticLanguageManager.language.GetEntry("IntervalItem13"); } }
        public string IntervalItem14 { get { return StaticLanguageManager.language.GetEntry("IntervalItem14"); } }
        public string IntervalItem15 { get { return StaticLanguageManager.language.GetEntry("IntervalItem15"); } }
        public string IntervalItem16 { get { return StaticLanguageManager.language.GetEntry("IntervalItem16"); } }
        public string IntervalItem17 { get { return StaticLanguageManager.language.GetEntry("IntervalItem17"); } }
        public string IntervalItem18 { get { return StaticLanguageManager.language.GetEntry("IntervalItem18"); } }
        public string IntervalItem19 { get { return StaticLanguageManager.language.GetEntry("IntervalItem19"); } }
        public string IntervalItem2 { get { return StaticLanguageManager.language.GetEntry("IntervalItem2"); } }
        public string IntervalItem20 { get { return StaticLanguageManager.language.GetEntry("IntervalItem20"); } }
        public string IntervalItem21 { get { return StaticLanguageManager.language.GetEntry("IntervalItem21"); } }
        public string IntervalItem22 { get { return StaticLanguageManager.language.GetEntry("IntervalItem22"); } }
        public string IntervalItem23 { get { return StaticLanguageManager.language.GetEntry("IntervalItem23"); } }
        public string IntervalItem24 { get { return StaticLanguageManager.language.GetEntry("IntervalItem24"); } }
        public string IntervalItem25 { get { return StaticLanguageManager.language.GetEntry("IntervalItem25"); } }
        public string IntervalItem26 { get { return StaticLanguageManager.language.GetEntry("IntervalItem26"); } }
        public string IntervalItem27 { get { return StaticLanguageManager.language.GetEntry("IntervalItem27"); } }
        public string IntervalItem28 { get { return StaticLanguageManager.language.GetEntry("IntervalItem28"); } }
        public string IntervalItem29 { get { return StaticLanguageManager.language.GetEntry("IntervalItem29"); } }
        public string IntervalItem3 { get { return StaticLanguageManager.language.GetEntry("IntervalItem3"); } }
        public string IntervalItem30 { get { return StaticLanguageManager.language.GetEntry("IntervalItem30"); } }
        public string IntervalItem31 { get { return StaticLanguageManager.language.GetEntry("IntervalItem31"); } }
        public string IntervalItem4 { get { return StaticLanguageManager.language.GetEntry("IntervalItem4"); } }
        public string IntervalItem5 { get { return StaticLanguageManager.language.GetEntry("IntervalItem5"); } }
        public string IntervalItem6 { get { return StaticLanguageManager.language.GetEntry("IntervalItem6"); } }
        public string IntervalItem7 { get { return StaticLanguageManager.language.GetEntry("IntervalItem7"); } }
        public string IntervalItem8 { get { return StaticLanguageManager.language.GetEntry("IntervalItem8"); } }
        public string IntervalItem9 { get { return StaticLanguageManager.language.GetEntry("IntervalItem9"); } }
        public string SystemEvent { get { return StaticLanguageManager.language.GetEntry("SystemEvent"); } }
        public string TimingButton1 { get { return StaticLanguageManager.language.GetEntry("TimingButton1"); } }
        public string TimingButton2 { get { return StaticLanguageManager.language.GetEntry("TimingButton2"); } }
        public string TimingEventGroup { get { return StaticLanguageManager.language.GetEntry("TimingEventGroup"); } }
        public string TimingEventLabel { get { return StaticLanguageManager.language.GetEntry("TimingEventLabel"); } }
        public string TimingEveryCaption { get { return StaticLanguageManager.language.GetEntry("TimingEveryCaption"); } }
        public string TimingHoursLabel { get { return StaticLanguageManager.language.GetEntry("TimingHoursLabel"); } }
        public string TimingIntervalCaption { get { return StaticLanguageManager.language.GetEntry("TimingIntervalCaption"); } }
        public string TimingIntervalGroup { get { return StaticLanguageManager.language.GetEntry("TimingIntervalGroup"); } }
        public string TimingMinutesLabel { get { return StaticLanguageManager.language.GetEntry("TimingMinutesLabel"); } }
        public string TimingPointEventOnLogin { get { return StaticLanguageManager.language.GetEntry("TimingPointEventOnLogin"); } }
        public string TimingPointEventOnLogout { get { return StaticLanguageManager.language.GetEntry("TimingPointEventOnLogout"); } }
        public string TimingPointEventOnShutdown { get { return StaticLanguageManager.language.GetEntry("TimingPointEventOnShutdown"); } }
        public string TimingPointLabel { get { return StaticLanguageManager.language.GetEntry("TimingPointLabel"); } }
        public string TimingPointString1 { get { return StaticLanguageManager.language.GetEntry("TimingPointString1"); } }
        public string TimingPointString10 { get { return StaticLanguageManager.language.GetEntry("TimingPointString10"); } }
        public string TimingPointString11 { get { return StaticLanguageManager.language.GetEntry("TimingPointString11"); } }
        public string TimingPointString12 { get { return StaticLanguageManager.language.GetEntry("TimingPointString12"); } }
        public string TimingPointString13 { get { return StaticLanguageManager.language.GetEntry("TimingPointString13"); } }
        public string TimingPointString14 { get { return StaticLanguageManager.language.GetEntry("TimingPointString14"); } }
        public string TimingPointString2 { get { return StaticLanguageManager.language.GetEntry("TimingPointString2"); } }
        public string TimingPointString3 { get { return StaticLanguageManager.language.GetEntry("TimingPointString3"); } }
        public string TimingPointString4 { get { return StaticLanguageManager.language.GetEntry("TimingPointString4"); } }
        public string TimingPointString5 { get { return StaticLanguageManager.language.GetEntry("TimingPointString5"); } }
        public string TimingPointString6 { get { return StaticLanguageManager.language.GetEntry("TimingPointString6"); } }
        public string TimingPointString7 { get { return StaticLanguageManager.language.GetEntry("TimingPointString7"); } }
        public string TimingPointString8 { get { return StaticLanguageManager.language.GetEntry("TimingPointString8"); } }
        public string TimingPointString9 { get { return StaticLanguageManager.language.GetEntry("TimingPointString9"); } }
        public string TimingSystemEventCaption { get { return StaticLanguageManager.language.GetEntry("TimingSystemEventCaption"); } }
        public string TimingWeekdaysGroup { get { return StaticLanguageManager.language.GetEntry("TimingWeekdaysGroup"); } }
        public string TimingWeeklyCaption { get { return StaticLanguageManager.language.GetEntry("TimingWeeklyCaption"); } }
    }
}
