/*
 * Holds one process-wide restart event; InvokeProgramRestartEvent raises it with null sender and
 * args, and does nothing when nobody has subscribed.
 */
using System;

namespace AlteRex.GUIlogic
{
    public class StaticActionHub
    {
        public static EventHandler ProgramRestartEvent;
        public static void InvokeProgramRestartEvent()
        {
            if(ProgramRestartEvent!=null)
                ProgramRestartEvent(null, null);
        }
    }
}
