using System;
using System.ComponentModel;
using System.Diagnostics;

namespace RalvenorResourceEditor.RuntimeBusinessLogic.Helpers;

/// <summary>
/// Extension on BackgroundWorker; a null worker is accepted and never throws, so callers without a
/// worker can call this unconditionally.
/// </summary>
public static class BackgroundWorkerExtensions
{
    /// <summary>
    /// Throws an exception that cancels the background worker thread if
    /// a cancellation is pending.
    /// </summary>
    /// <param name="bw">The background worker.</param>
    /// <exception cref="OperationCanceledException">Thrown if a
    /// cancellation is pending.</exception>
    public static void ThrowIfCancellationRequested(this BackgroundWorker? bw)
    {
        if (bw?.CancellationPending == true)
        {
            throw new OperationCanceledException();
        }
    }
}

[DebuggerDisplay("{Item1} = {Item2}")]
public class MyTuple<T1, T2>(T1 item1, T2 item2) : Tuple<T1, T2>(item1, item2)
{
#pragma warning disable CA1065 // Diese Ausnahme nie auslösen
    /// <summary>
    /// Shows only the first value, so list or combo box text omits the second; the debugger display
    /// still shows both.
    /// </summary>
    public override string ToString() => $"{Item1}";
#pragma warning restore CA1065 // Diese Ausnahme nie auslösen
}
