/*
 * Provides a process-wide static event that any code can subscribe to and raise when the user
 * changes preferences. Subscribers are added and removed under a lock on the type.
 */
using System;

namespace Commons.Events
{
    public class GlobalEvents
    {
        #region Events

        private static event EventHandler _preferencesChangesByUser;

        public static event EventHandler PreferencesChangesByUser
        {
            add
            {
                lock (typeof(GlobalEvents))
                {
                    _preferencesChangesByUser += value;
                }
            }
            remove
            {
                lock (typeof(GlobalEvents))
                {
                    _preferencesChangesByUser -= value;
                }
            }
        }

        public static void InvokePreferencesChangesByUser()
        {
            // Copies the delegate to a local first, so an unsubscribe on another thread between
            // the null check and the call cannot make the call fail.
            EventHandler temp = _preferencesChangesByUser;
            if (temp != null)
                temp(null, null);
        }

        #endregion
    }
}
