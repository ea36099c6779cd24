/*
 * Contract for reading and switching a browser's DNS prefetch setting.
 */
namespace BrowserLibs.Settings.Interfaces
{
    public interface IDnsPrefetch
    {
        bool IsDnsPrefechSet();

        void SetDnsPrefetch(bool enabled);
    }
}
