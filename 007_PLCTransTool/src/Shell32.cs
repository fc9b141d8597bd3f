/*
 * Declares Win32 shell functions for calling from managed code. One runs a printer command, such
 * as opening a printer's properties; the other fills a buffer with the path of a special folder
 * chosen by its CSIDL value.
 */
using System;
using System.Runtime.InteropServices;
using System.Security;

namespace PLCTransTool
{
	/// <summary>
	/// Skips the runtime's security stack walk on each native call made through this class.
	/// </summary>
	[SuppressUnmanagedCodeSecurity]
	public class Shell32
	{
		public enum PrinterAction
		{
			PRINTACTION_OPEN				=0,
			PRINTACTION_PROPERTIES			=1,
			PRINTACTION_NETINSTALL			=2,
			PRINTACTION_NETINSTALLLINK		=3,
			PRINTACTION_TESTPAGE			=4,
			PRINTACTION_OPENNETPRN			=5,
			PRINTACTION_DOCUMENTDEFAULTS	=6,
			PRINTACTION_SERVERPROPERTIES	=7,
		}

		[DllImport( "shell32.dll" )]
		public static extern int SHInvokePrinterCommand( IntPtr hWnd, PrinterAction uAction, string lpBuf1, string lpBuf2, int fModal );

		public enum SpecialFolderType
		{
			CSIDL_ADMINTOOLS			= 48,
			CSIDL_COMMON_ADMINTOOLS		= 47,
			CSIDL_APPDATA				= 26,
			CSIDL_COMMON_APPDATA		= 35,
			CSIDL_COMMON_DOCUMENTS		= 46,
			CSIDL_COOKIES				= 33,
			/// <summary>
			/// This is a flag combined with a folder value to ask for the folder to be created, not
			/// a folder of its own.
			/// </summary>
			CSIDL_FLAG_CREATE			= 32768,
			CSIDL_HISTORY				= 34,
			CSIDL_INTERNET_CACHE		= 32,
			CSIDL_LOCAL_APPDATA			= 28,
			CSIDL_MYPICTURES			= 39,
			CSIDL_PERSONAL				= 5,
			CSIDL_PROGRAM_FILES			= 38,
			CSIDL_COMMON_PROGRAMS		= 23,
			CSIDL_SYSTEM				= 37,
			CSIDL_WINDOWS				= 36,
		}

		/// <summary>
		/// Unicode marshaling matches the wide-character version of the function, and the caller
		/// must give the StringBuilder enough capacity for a full path.
		/// </summary>
		[DllImport( "shell32.dll" , CharSet=CharSet.Unicode )]
		public static extern int SHGetFolderPath( IntPtr hWnd, SpecialFolderType nFolder, IntPtr hToken, uint dwFlags, [Out] System.Text.StringBuilder pszPath );
	}
}
