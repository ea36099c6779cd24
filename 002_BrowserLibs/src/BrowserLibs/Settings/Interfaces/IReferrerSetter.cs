/*
 * Contract for the referrer setting, whose state may come back as Undefined.
 */
namespace BrowserLibs.Settings.Interfaces
{
    public interface IReferrerSetter
    {
        AbsBoolean IsReferrerEnabled();

        void SetReferrerEnabled(bool enable);
    }
}
