// Stand-in for PvLogiciels.dotNetProtector.Runtime.Naggui.NagguiClass, dotNet Protector's
// machine-bound registration check (commercial, not to be had). No registration exists here, so
// it always refuses: the machine counts as unregistered.
using AbCommons.Enums;

namespace PvLogiciels.dotNetProtector.Runtime.Naggui
{
    public class NagguiClass
    {
        /// <summary>
        /// Checks this machine's registration for the licence type asked for and returns the
        /// licence type it holds. The meaning of the last three arguments is not known here.
        /// </summary>
        public LicenseTypeEnum InitAuto(LicenseTypeEnum licenseType, string message, int arg3, bool arg4, int arg5)
        {
            return LicenseTypeEnum.UNREGISTERED;
        }
    }
}
