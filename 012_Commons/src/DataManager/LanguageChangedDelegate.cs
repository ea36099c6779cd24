/*
 * Callback signature with no arguments and no result, for language-change notifications.
 */
namespace Commons.DataManager
{
    public delegate void LanguageChangedDelegate();
}
