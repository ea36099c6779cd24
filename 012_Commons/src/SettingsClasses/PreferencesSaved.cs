/*
 * Callback signature carrying whether a restart is needed after preferences are saved.
 */
namespace Commons.SettingsClasses
{
    public delegate void d_PreferencesSaved(bool restartNeeded);
}
