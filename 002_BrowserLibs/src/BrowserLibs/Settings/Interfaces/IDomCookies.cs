/*
 * Contract for reading and switching whether DOM cookies are enabled.
 */
namespace BrowserLibs.Settings.Interfaces
{
    public interface IDomCookies
    {
        bool DomCookiesEnabled();

        void SetDomCookiesEnabled(bool enabled);
    }
}
