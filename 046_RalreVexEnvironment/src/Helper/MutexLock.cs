using System;
using System.Threading;

namespace RalreVex.Environment.Helper
{
    /// <summary>
    /// IDisposable wrapper around a mutex
    /// </summary>
    public struct MutexLock : IDisposable
    {
        /// <summary>
        /// Blocks until acquired. Dispose must run on this same thread, because a mutex belongs to
        /// the thread that took it.
        /// </summary>
        private Mutex mutex;
        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="m">The mutex to wrap</param>
        public MutexLock(Mutex m)
        {
            mutex = m;
            mutex.WaitOne();
        }

        /// <summary>
        /// Dispose interface. 
        /// </summary>
        public void Dispose()
        {
            mutex.ReleaseMutex();
        }
    }
}
