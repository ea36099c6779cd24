/*
 * Contract for setting and reading whether a browser autocompletes remembered URLs.
 */
namespace BrowserLibs.Settings.Interfaces
{
    public interface IAutocompleteURLs
    {
        void SetRememberURLs(bool enabled, bool swap);
        bool IsAutocompleteURLsSet();        
    }
}
