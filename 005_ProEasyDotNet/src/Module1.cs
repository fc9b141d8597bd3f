using System;
using System.Runtime.InteropServices;

namespace ProEasyDotNet
{
    /// <summary>
    /// Calls into ProEasy.dll that cancel queued access
    /// </summary>
    static class Module1
    {
        /// <summary>
        /// Cancels the queued access made without a server handle. 0 on success.
        /// </summary>
        [DllImport("ProEasy.dll")]
        public static extern int CancelQueuingAccess();

        /// <summary>
        /// Cancels the queued access on a server handle. 0 on success.
        /// </summary>
        [DllImport("ProEasy.dll")]
        public static extern int CancelQueuingAccessM(IntPtr hProServer);
    }
}
