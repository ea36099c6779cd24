using System;

namespace Ralvenor.VoyagerLibrary.Core.Common.IO
{
    /// <summary>
    /// Cancel mode.
    /// </summary>
    public enum CancelMode
    {
        /// <summary>
        /// Continue.
        /// </summary>
        Continue,

        /// <summary>
        /// Cancel.
        /// </summary>
        Cancel
    }

    /// <summary>
    /// Cancelable progress interface.
    /// </summary>
    public interface ICancelableProgress
    {
        /// <summary>
        /// Event handler for cancel handling and progress reporting.
        /// </summary>
        /// <param name="sender">The sender (usually the instance of this interface).</param>
        /// <param name="args">The event arguments (specialized for this usage).</param>
        /// <returns>Cancel mode expected by the cacneling instance.</returns>
        CancelMode OnProgress(object sender, EventArgs args);
    }

    /// <summary>
    /// Progress interface.
    /// </summary>
    public interface IProgress
    {
        /// <summary>
        /// Event handler for progress report.
        /// </summary>
        /// <param name="sender">The sender (usually the instance of this interface).</param>
        /// <param name="args">The event arguments (specialized for this usage).</param>
        void OnProgress(object sender, EventArgs args);
    }

    /// <summary>
    /// A handler for which to call to test for, and lead to, cancelation.
    /// </summary>
    /// <param name="userState">An object of arbitrary nature storing user state and which is not interpreted by the library.</param>
    /// <returns>Cancelation result.</returns>
    public delegate CancelMode Cancelable(object userState);
}
