/*
 * Groups three integer size constants as compile-time members of an otherwise empty struct.
 */
namespace BradeVel.Monitor.Interface
{
    public struct FtpCmd
    {
        public const int ReadyRepSize = 255;
        public const int CreateCSeverSize = 6;
        public const int CreateCSeverRepSize = 25;
    }
}
