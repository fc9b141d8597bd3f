/*
 * Wraps a UInt64 code and message arguments in an exception, leaving the base Message at its
 * default.
 */
using System;

namespace BradeVel.Monitor
{
    public class MonitorDllException : Exception
    {
        //エラーコード
        public UInt64 uErrorCode;
        //メッセージに挿入する文字列の配列
        public object[] Args;

        public MonitorDllException(UInt64 errorCode, object[] args)
        {
            this.uErrorCode = errorCode;
            this.Args = args;
        }
    }
}
