/*
 * Holds process-wide settings: size limits, a counted enable switch for the main form, typed views
 * of that form, the install folder read from the registry, and the application state. Everything
 * is static, so there is one main form and one state per process. MainForm must be assigned before
 * Disable or Enable has any visible effect.
 */
using System;
using System.Windows.Forms;

using EasyCalcDialog.UnManaged;
using EasyCalcDialog.Data;

namespace EasyCalcDialog.Define
{

	/// <summary>
	/// Groups numeric limits; the const members are fixed at compile time, while the Int16 members
	/// are public static fields that any code can reassign at run time.
	/// </summary>
	public class DEF_MAXIMIZE_NUMBER
	{
		public const int MAX_FILE_PATH_LENGTH				= 250 ;

		public static Int16 MAX_BIT_SYMBOL_COUNT			= 255;
		public static Int16 MAX_BIT_OFFSET_SYMBOL_COUNT		= 1;
		public static Int16 MAX_16bit_SYMBOL_CNT			= 1020;			//WORD_SIGNED,WORD_UNSIGNED,WORD_HEX,WORD_BCD		(255*4)
		public static Int16 MAX_32bit_SYMBOL_CNT			= 510;			//DWORD_SIGNED,DWORD_UNSIGNED,DWORD_HEX,DWORD_BCD	(255*2)
		public static Int16 MAX_FLOAT_SYMBOL_CNT			= 510;			// FLOAT	(255*2)
		public static Int16 MAX_DOUBLE_SYMBOL_CNT			= 255;			// DOUBLE	(255*1)
		public static Int16 MAX_STRING_SYMBOL_CNT			= 255;			// STRING	(255*1)

		public static Int16 MAX_BIT_ARRAY_CNT				= 4096 ;
		public static Int16 MAX_WORD_ARRAY_CNT				= 4096 ;
		public static Int16 MAX_DEVADR_LENGTH				= 255 ;
		public static Int16 GP_MAX_DEVADR_LENGTH			= 21 ;

		public const int	SymbolSheetPerNodeLimit			= 140 ;
		public const int	MAX_SYMBOLITEM_CNT				= 1500 ;
		public const int	MAX_ORDERLIST_CNT				= 300 ;
		/// <summary>
		/// Evaluates to 300 * 10 = 3000.
		/// </summary>
		public const int	MAX_ALLORDERLIST_CNT			= MAX_ORDERLIST_CNT * /*10 NODE*/10;
		public const int	MAX_COMMANDLIST_CNT				= 3000 ;
		public const int	MAX_ACTION_LIST_CNT				= 500 ;
		public const int	MAX_TRIGGER_CNT					= 3000 ;
		public const int	MAX_DEVICECACHE_CNT				= 1000 ;
		public const int	MAX_PROJECT_FILE_PATH_LENGTH	= 255 ;	// Incluging terminating EOS
		public const int	MAX_EXCEL_FULLPATH_BYTE_COUNT	= 218 ;
		public const int	MAX_EXCEL_FILENAME_LENGTH		= 75 ;	// ＝ (218 - 143)

		public const int	GPTYPE_DATAFOWARD_LIMITED_NUMBER	= 3 ;
	}

	/// <summary>
	/// アプリケーションの状態
	/// </summary>
	public enum ApplicationState
	{
		Starting,
		ProjectOpenning,
		Operation,
	}

	public class theApp
	{
		static private System.Windows.Forms.Form m_MainForm ;
		/// <summary>
		/// Counts Disable calls not yet matched by Enable; the form is enabled again only when this
		/// drops back to zero.
		/// </summary>
		static int m_DisableCounter = 0 ;

		public static Form MainForm
		{
			set
			{
				m_MainForm = value ;
			}
			get
			{
				return m_MainForm ;
			}
		}

		public static void Enable()
		{
			// Nested calls balance: after two Disable calls, one Enable leaves the form disabled
			// and the second enables it. An Enable at zero keeps the counter at zero and enables
			// the form again.
			if ( m_DisableCounter > 0 )
				m_DisableCounter-- ;
			if ( m_DisableCounter == 0 )
			{
				if ( m_MainForm != null )
				{
					try
					{
						// Any exception from setting Enabled is swallowed; the counter has already
						// been updated by then.
						m_MainForm.Enabled = true ;
					}
					catch( Exception )
					{
					}
				}
			}
		}
		public static void Disable()
		{
			++m_DisableCounter ;
			if ( m_MainForm != null )
			{
				try
				{
					m_MainForm.Enabled = false ;
				}
				catch( Exception )
				{
				}
			}
		}

		public static SaveNPJFrame SaveMainForm
		{
			get
			{
				// Casting the shared form throws InvalidCastException if it does not implement the
				// interface; a null form yields null. The two properties below behave the same
				// way.
				return (SaveNPJFrame)m_MainForm ;
			}
		}
		public static DeviceMonitorFrame DeviceMonitorForm
		{
			get
			{
				return (DeviceMonitorFrame)m_MainForm ;
			}
		}

		public static OpenNPJFrame OpenMainForm
		{
			get
			{
				return (OpenNPJFrame)m_MainForm ;
			}
		}
	}

	public interface DeviceMonitorFrame
	{
		void		ucStatus_DeviceMonitor( string monitor_parameter ) ;
	}

	public interface OpenNPJFrame
	{
		bool		OpenNpj( string filename, bool bChangeStationAfterLoad ) ;
	}

	public interface SaveNPJFrame
	{
		bool		Save( bool NewFile, bool IsHistoryDialogShow) ;
	}


	public class APSTApplicationInfo
	{
		static string app_start_up_path = "" ;
		public static string GetStartUpPath()
		{
			// An empty result is not cached, so while the registry value is missing, every call
			// reads the registry again.
			if ( app_start_up_path == "")
				app_start_up_path = GetRegValue( sRegKeyTargetDir, sRegNameTargetDir ) ;
			return app_start_up_path ;
		}


		// インストール以下のフォルダ参照
		public     const string sRegKeyTargetDir	= @"SOFTWARE\Peltetro\Pro-Server EX\Environment" ;
		public     const string sRegNameTargetDir	= "Dir" ;

		static string GetRegValue( string key, string name)
		{
			// Returns an empty string for an empty name, a missing key or value, or any exception,
			// including a value that is not a string; once opened, the key is closed on every
			// path.
			if ( name != "" )
			{
				Microsoft.Win32.RegistryKey regKey		=  Microsoft.Win32.Registry.LocalMachine.OpenSubKey( key );
				if( regKey != null )
				{
					try
					{  
						if ( regKey.GetValue( name ) == null )
							return "" ;
						return  (string)regKey.GetValue( name );
					}
					catch
					{
						return "" ;
					}
					finally
					{
						regKey.Close() ;
					}
				}
			}
			return "" ;
		}

		public static ApplicationState	GetApplicationState()
		{
			return m_app_state ;
		}
		public static void SetApplicationState( ApplicationState new_state)
		{
			m_app_state = new_state ;
		}
		public static bool IsAppOperation()
		{
			if ( ApplicationState.Operation == GetApplicationState() )
				return true ;
			return false ;
		}

		static private ApplicationState	m_app_state = ApplicationState.Starting ;

	}
}
