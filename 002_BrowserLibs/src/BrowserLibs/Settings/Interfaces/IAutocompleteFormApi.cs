/*
 * Contract for reading and switching a browser's form-autocomplete setting.
 */
namespace BrowserLibs.Settings.Interfaces
{
    public interface IAutocompleteFormApi
    {
        bool isFormAutocompeteEnabled();
        void setFormAutocomplete(bool enabled);        
    }
}
