using System;

namespace Commons
{
    //Davon ausgehend das auf Win95 laufende Programme ja wohl
    //nicht Windows 98/ME oder eine andere irgendwann im
    //20. Jahrhundert entwickelte Version ausschliessen...
    [FlagsAttribute]
    public enum WindowsVersion
    {
        /// <summary>
        /// Each version is its own bit so sets can be combined, for example Win2000 | WinXP = 96.
        /// </summary>
        None = 0,
        Win95 = 1,
        Win98 = 2,
        WinME = 4,
        WinNT351 = 8,
        WinNT40 = 16,
        Win2000 = 32,
        WinXP = 64,
        WinVista = 128
    }
}
