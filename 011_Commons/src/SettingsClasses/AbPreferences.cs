/*
 * Declares a void delegate type whose handlers receive one bool, restartNeeded.
 */
namespace Commons.SettingsClasses
{
    public delegate void d_PreferencesSaved(bool restartNeeded);
    
}
