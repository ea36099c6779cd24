using SchedulingPlugin.Logic;

internal sealed partial class EventHandlers
{
    public static void Subscribe(EventManager.OptionsListChangeDeleagte handler)
    {
        optionsListChangedHandler += handler;
        EventManager.OptionsListChanged += handler;
    }

    public static void Subscribe(EventManager.SchedulingTimeSetDelefate handler)
    {
        schedulingTimeSetHandler += handler;
        EventManager.SchedulingTimeSet += handler;
    }

    /// <summary>
    /// The scheduler wizard finished: the main job's (true) or the MOT job's time is set.
    /// </summary>
    public static void MotJobWasScheduled(bool mainJob)
    {
        EventManager.RaiseSchedulingTimeSet();
    }
}

/// <summary>
/// The program's encoded string table. Its table and decoding routine are not in the tree, so
/// every look-up ends with MissingManifestResourceException.
/// </summary>
internal static class StringResolver
{
    public static string Resolve(int id)
    {
        throw new System.Resources.MissingManifestResourceException("String table entry " + id + " is not available.");
    }
}
