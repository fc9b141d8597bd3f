/*
 * Declares managed mirrors of the project, node and machine records that the native library fills.
 * Each ByValTStr string is marshalled as an inline buffer of SizeConst characters, so field order,
 * types and sizes must stay matched with the native layout, and longer strings are cut to fit.
 */
using System.Runtime.InteropServices ;

namespace EasyCalcDialog.UnManaged
{
	/// <summary>
	/// マシン情報
	/// </summary>
	public struct NPX_MachineInformation
	{
		[MarshalAs(UnmanagedType.ByValTStr, SizeConst = 66)]
		public string	m_staMachineName ;
		[MarshalAs(UnmanagedType.ByValTStr, SizeConst = 66)]
		public string	m_staProtoclDriverDLLName ;
	}

	/// <summary>
	/// NPX情報
	/// </summary>
	public struct NPX_NPXInformation
	{
		[MarshalAs(UnmanagedType.ByValTStr, SizeConst = 522)]
		public string	m_sNPXFilePath ;
		[MarshalAs(UnmanagedType.ByValTStr, SizeConst = 512)]
		public string	m_sTitle ;
		public byte		m_bMajor ;
		public byte		m_bMinor ;
		public byte		m_bProvisional ;
		public uint		m_tCompileTime ;
		public uint		m_dwNPJBuildNumber ;
		public uint		m_dwNodeCount ;
		public uint		m_dwGlobalConstCount ;
	}

	/// <summary>
	/// ノード情報
	/// </summary>
	public struct NPX_NodeInformation
	{
		public uint		m_dwIPAdr ;
		public ushort	m_wLocalNumber ;
		public byte		m_bNodeTypeEx ;
		[MarshalAs(UnmanagedType.ByValTStr, SizeConst = 66)]
		public string	m_staNodeName ;
		public int		m_iMachineCount ;
	}
}
