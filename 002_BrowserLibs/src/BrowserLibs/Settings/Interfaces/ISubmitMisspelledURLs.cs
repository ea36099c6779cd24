/*
 * Contract for setting and reading the transfer of error URLs.
 */
namespace BrowserLibs.Settings.Interfaces
{
    public interface ISubmitMisspelledURLs
    {
        void setErrorURLTransfer(bool enable);
        bool isErrorURLTransferSet();
    }
}
