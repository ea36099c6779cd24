/*
 * Contract for reading and switching a browser's anti-phishing feature.
 */
namespace BrowserLibs.Settings.Interfaces
{
    public interface IPhishingApi
    {
        bool isPhishingEnabled();
        void setPhishingFeature(bool enable);
    }
}
