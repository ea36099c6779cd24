namespace Commons.DataManager
{
    /// <summary>Overallstatus-Bereiche</summary>
    public enum OverallStatusComponent
    {
        /// <summary>Anti-Spion-Status</summary>
        ANTI_SPY,
        /// <summary>Cleanup-Status</summary>
        CLEANUP,
        /// <summary>Backup-Status</summary>
        BACKUP
    }
}
