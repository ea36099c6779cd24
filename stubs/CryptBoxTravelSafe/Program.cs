// Stand-in for Obrotia.CryptBox.TravelSafe.exe, the portable CryptBox program that is not in the tree.
// It only shows that 038_TravelSafeStarter started it, then ends.
using System;

namespace Obrotia.CryptBox.TravelSafe
{
    class Program
    {
        static void Main(string[] args)
        {
            Console.WriteLine("Obrotia.CryptBox.TravelSafe stand-in started from " + AppDomain.CurrentDomain.BaseDirectory);
        }
    }
}
