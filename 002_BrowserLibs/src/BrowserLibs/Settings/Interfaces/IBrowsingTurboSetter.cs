/*
 * Contract for the turbo setting, whose state may come back as Undefined.
 */
namespace BrowserLibs.Settings.Interfaces
{
    public interface IBrowsingTurboSetter
    {
        AbsBoolean IsTurboEnabled();

        void SetTurboEnabled(bool enable);
    }
}
