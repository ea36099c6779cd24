/*
 * Contract for checking and toggling an anonymized browser user-agent string.
 */
namespace BrowserLibs.Settings.Interfaces
{
    public interface IAnonymizeUserAgent
    {
        bool IsAnonymized();
        void Anonymize(bool anonymize);
    }
}
