/*
 * Blocks the calling thread until an asynchronous delegate finishes, returning its result or
 * rethrowing its exception. The delegate starts on the default thread-pool scheduler, so its
 * awaits do not resume on the caller's blocked synchronization context.
 */
using System;
using System.Threading.Tasks;

namespace Ralvenor.VoyagerLibrary.Core.WinForms.Internals
{
    internal static class AsyncHelper
    {
        private static readonly TaskFactory _myTaskFactory = new
            TaskFactory(System.Threading.CancellationToken.None,
                System.Threading.Tasks.TaskCreationOptions.None,
                System.Threading.Tasks.TaskContinuationOptions.None,
                System.Threading.Tasks.TaskScheduler.Default);

        public static TResult RunSync<TResult>(Func<Task<TResult>> func)
        {
            return _myTaskFactory.StartNew(func).Unwrap().GetAwaiter().GetResult();
        }

        public static void RunSync(Func<Task> func)
        {
            _myTaskFactory.StartNew(func).Unwrap().GetAwaiter().GetResult();
        }
    }
}
