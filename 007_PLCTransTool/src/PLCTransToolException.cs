/*
 * Exception type for this tool that hands its message to System.Exception unchanged.
 */
using System;

namespace PLCTransTool
{
    public class PLCTransToolException : Exception
    {
        public PLCTransToolException(string message)
            :
            base(message)
        {

        }

        /// <summary>
        /// Keeps the causing exception reachable through InnerException when wrapping it.
        /// </summary>
        public PLCTransToolException(string message, Exception innerException)
            :
            base(message, innerException)
        {

        }
    }
}
