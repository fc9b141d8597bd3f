/*
 * Builds a NodeMachineInfo for one node and machine by chaining two lookups: first the node record
 * and the machine's driver DLL name, then a driver handle and connect point keyed by the string
 * Node.Machine. A nonzero err_code at either step returns null, and err_code keeps that step's
 * value for the caller.
 */
using EasyCalcDialog.UnManaged;
using EasyCalcDialog.Data;

namespace EasyCalcDialog.Data
{
	/// <summary>
	/// Summary description for NodeMachineInfo.
	/// </summary>
	public class NodeMachineInfoFactory
	{
		public static NodeMachineInfo GetNodeMachineInfo( string NodeName, string MachineName, ushort AppKind, ref uint err_code )
		{
			NPX_NodeInformation		node_info = new NPX_NodeInformation() ;
			string					DllName = "" ;
			err_code = ProEasyLib.GetNodeInfoAndDllName( NodeName, MachineName, ref node_info, ref DllName) ;

			if ( err_code != 0 )
				return null ;

			uint DllHandle = 0 ;
			PDrvConPoint DriverConnectPoint = new PDrvConPoint() ;
			err_code = ProEasyLib.EasyGetPLCHandle( NodeName + '.' +  MachineName, ref DllHandle, ref DriverConnectPoint ) ;
			if ( err_code == 0 )
			{
				NodeMachineInfo result	= new NodeMachineInfo();
				result.NodeInfoMation			= node_info;
				result.MachineName				= MachineName ;
				result.DllHandle				= DllHandle ;
				result.DriverConnectPoint		= DriverConnectPoint ;
				result.DllName					= DllName ;
				// AppKind is kept as DataType, which the ProEasyLib wrappers pass on as the
				// application kind in their driver calls.
				result.DataType					= AppKind ;
				return result ;
			}

			return null ;
		}
	}

	/// <summary>
	/// ノード、マシン情報を持つクラス（マシン情報とこれに付属した情報（ドライバDLLハンドル、ドライバ接続ポイント）のメンバを持っています。）
	/// </summary>
	public class NodeMachineInfo
	{
		public NPX_NodeInformation NodeInfoMation = new NPX_NodeInformation();
		/// <summary>
		/// Reads through to the node record, so it stays empty until NodeInfoMation is filled.
		/// </summary>
		public string NodeName{ get{ return NodeInfoMation.m_staNodeName ; } }
		public string MachineName;

		public ushort				DataType ;
		// ドライバＤＬＬ

		public string				DllName ;		// app_kind 依存
		public uint					DllHandle = 0 ;
		
		// ドライバ接続ポイント
		public PDrvConPoint			DriverConnectPoint = new PDrvConPoint();
	}
}
