using System;

namespace PLCTransTool
{
    public class PLCTransToolException : Exception
    {
        public PLCTransToolException(string messsage)
            :
            base(messsage)
        {

        }

        /// <summary>
        /// Keeps the causing error reachable through InnerException.
        /// </summary>
        public PLCTransToolException(string messsage, Exception innnerException)
            :
            base(messsage, innnerException)
        {

        }
    }
}
