/* Stand-in for dpcode.dll, the licence library that 021 DigitalPro declares in DP.vb (SPLicense); the library is not
   to be had here. Only the functions that 021 calls, written from its callers. It always refuses: no key is taken,
   no licence value is known, the buy page is not opened. Built by dpcode.targets into libdpcode.so, which Mono loads
   for "dpcode.dll" (DigitalPro.exe.config maps the upper-case name too). */
#include <stddef.h>

/* InstallKey(Name, Code): 0, the key is not valid and nothing is installed. */
unsigned char InstallKey(const char *name, const char *code)
{
    (void)name; (void)code;
    return 0;
}

/* Environ(Name), SPLicense.ArmEnviron: no licence value is set, every name reads as Nothing. */
char *Environ(const char *name)
{
    (void)name;
    return NULL;
}

/* CallBuyNowURL(ParentWindow): 0, nothing is opened. */
unsigned char CallBuyNowURL(int parentWindow)
{
    (void)parentWindow;
    return 0;
}
