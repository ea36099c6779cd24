namespace AbCommons.Enums
{
    /// <summary>
    /// Editions and licence sources. The programs compare the edition number with 200 (test), 300 (lite) and 400 (full).
    /// </summary>
    public enum LicenseTypeEnum
    {
        UNREGISTERED = 1,
        STANDARD,
        PREMIUM,
        MASTER_PACK,
        PRO,
        SE,
        Free,
        Demo,
        Trial,
        ByTestingDays,
        PTBasic,
        BOVersionFull,
        FromWebsite,
        FromTrial,
        FromReseller,
        FromDownloadSite,
        FromDemo,
        Test = 200,
        LITE = 300,
        full = 400
    }
}
