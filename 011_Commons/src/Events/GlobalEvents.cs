using System;

namespace Commons.Events
{
    public class GlobalEvents
    {
        public GlobalEvents()
        {

        }

        public static event EventHandler PreferencesChangesByUser;

        public static void InvokePreferencesChangesByUser()
        {
            if (PreferencesChangesByUser != null)
                PreferencesChangesByUser(null, null);
        }
    }
}
