// Stand-in for the maker's registration server, which can't be had: it refuses every registration.
using System.Net;

namespace AbLiteRegistration
{
    public static class RegistrationService
    {
        public static bool Confirm(string eMail, string code, string affiliate, IWebProxy proxy)
        {
            return false;
        }
    }
}
