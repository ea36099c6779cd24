/*
 * Contract for reading and switching whether the browser remembers passwords.
 */
namespace BrowserLibs.Settings.Interfaces
{
    public interface IRememberPassword
    {
        bool isRememberPasswordSet();
        void setRememberPassword(bool enable);
    }
}
