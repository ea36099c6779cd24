/*
 * Contract for reading and switching the browser's usage-statistics setting.
 */
namespace BrowserLibs.Settings.Interfaces
{
    public interface IUserStatisticsApi
    {
        bool isStatisticsEnabled();
        void setStatisticsSetting(bool enable);
    }
}
