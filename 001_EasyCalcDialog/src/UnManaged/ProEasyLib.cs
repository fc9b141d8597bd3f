/*
 * Wraps native entry points used to look up nodes and machines, obtain a driver handle, and split,
 * merge, check or list device addresses. Lookups run in order. GetNodeInfo finds a node by exact
 * name in the project's node list, GetNodeInfoAndDllName then finds the machine's driver DLL name,
 * and EasyGetPLCHandle turns Node.Machine into a handle and connect point. The device wrappers
 * take a NodeMachineInfo holding those results, give native code preallocated StringBuilder
 * buffers, and copy text out only on success. Two image readers copy a native file image, minus
 * its 32-byte header, into a managed array.
 */
using System;
using System.Text;
using System.Runtime.InteropServices ; //DLLImport, Struct,	Marshal
using EasyCalcDialog.Data;
using EasyCalcDialog.DLw;


namespace EasyCalcDialog.UnManaged
{
	/// <summary>
	/// ProEasy.dll		ラッパー（呼出）関数を定義しているクラス
	/// </summary>
	public class ProEasyLib
	{
		// おまじない
		[StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode )]
		public struct GAOS_CfgHeader
		{
			/// <summary>
			/// Mirrors the header at the start of an extension file image: four 4-byte fields plus
			/// four UInt32 values, 16 + 16 = 32 bytes, which is the offset the image readers skip.
			/// </summary>
			public UInt32		ul_SystemID ;
			public UInt32		ul_HeadCRCcode ;
			public UInt32		ul_DataCRCcode ;
			public UInt32		ul_FileSize ;
			[MarshalAs(UnmanagedType.ByValArray, SizeConst = 4)]
			public UInt32[]		aul_Reserve ;
		}

		// おまじない
		[StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode )]
		public struct ExtFileImage
		{
			/// <summary>
			/// Only the header of this layout is read; the image readers copy the data from the
			/// original pointer plus 32, not through m_pData.
			/// </summary>
			public GAOS_CfgHeader	m_CfgHeader ;
			public IntPtr			m_pData ;
		}

		static Lw lw = new Lw("ProEasyLib");

		/// <summary>
		/// Passed to EasySetAPICompatibilityVersion in GetNodeInfo just before the node list is
		/// read; since it is a non-readonly static, other code can change it.
		/// </summary>
		static public int PROSERVER_VERSION_EX_1_30 = 5300;

		//##ModelId=3E3A83320134
		[DllImport("ProEasy.dll", CharSet = CharSet.Unicode )]
		public static extern int NPX_GetNPXInfo(ref  NPX_NPXInformation oNPX_NPXInfo );


		//##ModelId=3E3A836201A4
		[DllImport("ProEasy.dll", CharSet = CharSet.Unicode)]
		public static extern int NPX_GetNodeInfoFromIndex(uint dwIndex, int iMaxCountOfNodeInfo, [In, Out] NPX_NodeInformation[] oNodeInfo, ref int oiGotCountOfNodeInfo	);

		/// <summary>
		/// The MarshalAs LPStr attribute overrides the Unicode CharSet for the node name alone, so
		/// only that parameter is passed as an ANSI string.
		/// </summary>
		[DllImport("ProEasy.dll", CharSet = CharSet.Unicode)]
		public static extern int NPX_GetMachineInfoFromIndex([MarshalAs(UnmanagedType.LPStr)]string sNodeName, uint dwIndex,int iMaxCountOfMachineInfo, [In, Out] NPX_MachineInformation[] oMachineInfo, ref int oiGotCountOfMachineInfo	) ;



		//##ModelId=3E3A83350272
		[DllImport("ProEasy.dll", CharSet = CharSet.Unicode )]
		public static extern int EasySetAPICompatibilityVersion(int dwProServerVersion) ;


		//##ModelId=3E3A836703CA
		//引数は通信ドライバDLLのファイル名が渡される
		[DllImport("ProEasy.dll", CharSet = CharSet.Unicode)]
		public static extern uint DllNameToPLCHandleExW(string wsDllName);



		//##ModelId=3E3A836B01C4
		[DllImport("ProEasy.dll", CharSet = CharSet.Unicode)]
		public static extern uint PS4_SplitDevAddrW(// 0:成功　0以外：エラーコード
			uint hPLCTblforXXX,								// 使用するコントロール
			ref PDrvConPoint driver_connect_point,			// 通信ドライバ接続ポイント
			ushort wAppKind,								// 使用するアプリケーション
			string wsDevice,								// 分割するデバイスアドレス名
			System.Text.StringBuilder owsDevname,			// デバイス名
			System.Text.StringBuilder owsDevAddr,			// アドレス
			System.Text.StringBuilder owsMchno,				// マシン番号
			System.Text.StringBuilder owsMember				// メンバ名
			);


		//##ModelId=3E3A836E00E6
		[DllImport("ProEasy.dll", CharSet = CharSet.Unicode)]
		public static extern bool PS4_IsMachineMode(			// 1:通番　0:非通番
			uint hPLCTblforXXX,								// 使用するコントロール
			ref PDrvConPoint driver_connect_driver,			// 通信ドライバ接続ポイント
			
			out int oiMinNo,								// 最小マシン番号
			out int oiMaxNo									// 最大マシン番号
			);



		//##ModelId=3E3A837400F2
		[DllImport("ProEasy.dll", CharSet = CharSet.Unicode)]
		public static extern uint GetDeviceTypesW(				// 0:成功 0以外：エラーコード
			uint hPLCTblforXXX,								// 使用するコントロール
			ref PDrvConPoint driver_connect_point,			// 通信ドライバ接続ポイント
			ushort wAppKind,								// 使用するアプリケーション
			System.Text.StringBuilder owsDeviceTypes		// デバイスタイプ（エラー時は空白のstring）(TAB区切り終端\0)
			);


		//##ModelId=3E3A837902B6
		[DllImport("ProEasy.dll", CharSet = CharSet.Unicode)]
		public static extern bool FairDeviceStringExW(			// 1:成功　0:失敗
			uint hPLCTblforXXX,								// 使用するコントロール
			ref PDrvConPoint driver_connect_point,			// 通信ドライバ接続ポイント
			ushort wAppKind,								// 使用するアプリケーション
			string wsDevStr,								// 適正アドレスを取得したいアドレス
			System.Text.StringBuilder owsFairDevStr			// 適正アドレス（エラー時は未定義）
			);


		//##ModelId=3E3A837D02C8
		[DllImport("ProEasy.dll", CharSet = CharSet.Unicode)]
		public static extern uint PS4_MergeDevAddrW(			// 0:成功　0以外：エラーコード
			uint hPLCTblforXXX,								// 使用するコントロール
			ref PDrvConPoint driver_connect_point,			// 通信ドライバ接続ポイント
			ushort wAppKind,								// 使用するアプリケーション
			StringBuilder owsDevice,						// マージしたデバイスアドレス
			string wsDevname,								// デバイス名文字列
			string wsDevAddr,								// アドレス文字列
			string wsMchno,									// マシン番号文字列
			string wsMember									// メンバ名文字列
			);

		//##ModelId=3E3A85C90272
		[DllImport("ProEasy.dll", CharSet = CharSet.Unicode)]
		public static extern uint GetStructMemberNamesW(		// 0:成功　0以外:エラーコード
			uint hPLCTblforXXX,								// 使用するコントロール
			string sDeviceType,								// デバイスタイプ文字列
			StringBuilder /*LPWSTR*/ owsMemberNames,		// メンバ文字列(TAB区切り終端\0)
			ushort DataType									// アプリケーション種別
			);


		//## コネクトドライバの拡張情報を取得する。
		//##ModelId=3E3A8340000F
		[DllImport("ProEasy.dll", CharSet = CharSet.Unicode)]
		public static extern int GetConnectDriverExtFileImage( // 0:成功　0以外:エラーコード
			byte btCalledByXXX,								// 呼出し元プログラムの種別
			int lExtFileID,									// 参照するコネクトドライバ拡張情報の拡張情報ID
			out IntPtr opExtFileImage						// 拡張情報バッファのポインタ
			);



		//##ModelId=3E3A836D00FE
		[DllImport("ProEasy.dll")]
		public static extern uint EasyGetPLCHandle(			// 0:成功　0以外：エラーコード
			string sNodeAndMachineName,						// ノード名.マシン名
			ref uint ohDLL,									// 通信ドライバDLLハンドル
			ref PDrvConPoint oDCP							// 通信ドライバ接続ポイント構造体バッファ
			);






		//##ModelId=3E3A836803CD
		//## プロジェクトの拡張情報を取得する。
		[DllImport("ProEasy.dll", CharSet = CharSet.Unicode)]
		public static extern int TAG_GetTagFileImage(			// 0:成功　0以外：エラーコード
			byte bCalledByXXX,								// 呼出し元プログラムの種別
			int iExtFileID,									// プロジェクトの拡張情報ID
			out IntPtr opExtFileImage						// プロジェクト拡張情報バッファのポインタ
			);

		//##ModelId=3E3A8321015E
		public static uint GetNodeInfo(string NodeName, out NPX_NodeInformation node_info )
		{
			// The project summary is read first because its node count sizes the array given to
			// NPX_GetNodeInfoFromIndex; on every failure node_info is set to a default record, so
			// the out parameter is always assigned.
			NPX_NPXInformation npx_info = new NPX_NPXInformation() ;
			int rts = NPX_GetNPXInfo( ref npx_info ) ;
			if ( rts != 0 )
			{
				node_info = new NPX_NodeInformation() ;
				return ConvertErrCode( rts ) ;
			}


			// ノードが無い
			if (npx_info.m_dwNodeCount == 0)
			{
				node_info = new NPX_NodeInformation() ;
				// An empty node list and a name not found return the same fixed code, so callers
				// cannot tell them apart.
				return 0xC0B00067 ;
			}

			NPX_NodeInformation[] node_info_list = new NPX_NodeInformation[npx_info.m_dwNodeCount];
			int gotCount = 0 ;
			EasySetAPICompatibilityVersion(PROSERVER_VERSION_EX_1_30) ;
			rts = NPX_GetNodeInfoFromIndex(0, (int)npx_info.m_dwNodeCount, node_info_list, ref gotCount);
			if ( rts != 0 )
			{
				node_info = new NPX_NodeInformation() ;
				return ConvertErrCode( rts ) ;
			}
			// Matching is exact, case-sensitive string equality, and the first matching node wins.
			for ( int i = 0 ; i < node_info_list.Length ; ++i )
			{
				if ( (NodeName == node_info_list[i].m_staNodeName) )
				{
					node_info = node_info_list[i] ;
					return 0 ;
				}
			}

			node_info = new NPX_NodeInformation() ;
			return 0xC0B00067 ;
		}




		/// <summary>
		/// Succeeds only when the node is found and, inside it, a machine named exactly
		/// MachineName. target_node_info is already filled if the machine lookup later fails;
		/// DllName is written only on a match.
		/// </summary>
		public static uint GetNodeInfoAndDllName(string NodeName, string MachineName, ref NPX_NodeInformation target_node_info, ref string DllName )
		{
			uint rts = GetNodeInfo( NodeName, out target_node_info ) ;
			if ( rts != 0 )
				return rts ;

			// The node's machine count sizes the buffer, and the search below walks only the
			// gotCount entries that native code reported.
			NPX_MachineInformation[] machine_info_list = new NPX_MachineInformation[ target_node_info.m_iMachineCount ] ;
			int gotCount = 0 ;
			int rts2 = NPX_GetMachineInfoFromIndex( NodeName, 0, target_node_info.m_iMachineCount, machine_info_list, ref gotCount ) ;
			if ( rts2 != 0 )
				return ConvertErrCode( rts2 ) ;

			for ( int i = 0 ; i < gotCount ; ++i )
			{
				if ( MachineName == machine_info_list[i].m_staMachineName )
				{
					DllName = machine_info_list[i].m_staProtoclDriverDLLName ;
					return 0 ;
				}
			}

			// No machine with that name: this code differs from the one for a missing node.
			return 0xC0B00253 ;

		}
		

		public static uint GetHandle(string DLLName )
		{
			return DllNameToPLCHandleExW( DLLName ) ;
		}



		//##ModelId=3E3A83390330
		public static uint SplitDevice(NodeMachineInfo node_machine_info, string Device,
			out string Devname, out string DevAddr, out string Mchno, out string Member)
		{
			// The out strings start empty and stay empty when the native split fails. Each buffer
			// has capacity 257, which leaves room for 256 characters and a terminator. The connect
			// point is passed by reference to the field inside node_machine_info, so any change
			// native code makes lands in that shared object.
			Devname = "" ; DevAddr = "" ; Mchno = "" ; Member = "" ;
			
			StringBuilder sbDevname = new StringBuilder(257);
			StringBuilder sbDevAddr = new StringBuilder(257);
			StringBuilder sbMchno = new StringBuilder(257);			
			StringBuilder sbMember = new StringBuilder(257);
			uint rts = PS4_SplitDevAddrW( node_machine_info.DllHandle ,
				ref node_machine_info.DriverConnectPoint,
				node_machine_info.DataType,
				Device ,
				sbDevname,
				sbDevAddr,
				sbMchno,
				sbMember );
			if ( rts == 0 )
			{
				Devname = sbDevname.ToString() ;
				DevAddr = sbDevAddr.ToString() ;
				Mchno = sbMchno.ToString() ;
				Member = sbMember.ToString() ;
			}
			return rts ;
		}

		// マシンノードは通番か
		public static bool IsMachineMode(NodeMachineInfo node_machine_info, out int MinNo, out int MaxNo )
		{
			// The outs are zeroed first; the bool result and the MinNo..MaxNo range come straight
			// from native code, which gets the connect point by reference.
			MinNo = 0 ;
			MaxNo = 0 ;
			return PS4_IsMachineMode(
				   node_machine_info.DllHandle ,
				   ref node_machine_info.DriverConnectPoint,
				   out MinNo,
				   out MaxNo
				   );
		}


		//##ModelId=3E3A836A0099
		public static uint GetDeviceType(NodeMachineInfo node_machine_info, out string Device)
		{
			// Uses a larger 769-character buffer for the tab-separated type list, then strips
			// trailing tabs, so A\tB\t\t becomes A\tB; on failure Device stays empty.
			Device = "" ;
			StringBuilder sb = new StringBuilder( 769 );
			uint rts = GetDeviceTypesW( node_machine_info.DllHandle , ref node_machine_info.DriverConnectPoint, node_machine_info.DataType, sb);
			if ( rts == 0 )
			{
				Device = sb.ToString() ;
				while( Device.EndsWith("\t") == true )
				{
					Device = Device.Substring( 0, Device.Length-1 ) ;
				}
			}
			return rts ;
		}


		//##ModelId=3E3A836900A8
		public static bool FairDeviceStringExW(NodeMachineInfo node_machine_info, string DeviceString, out string FairDevice)
		{
			// An overload of the import with the same name, told apart by its NodeMachineInfo
			// parameter; success is a bool here rather than a zero code, and FairDevice stays
			// empty on false.
			FairDevice = "" ;
			StringBuilder sb = new StringBuilder(257);

			bool rts = FairDeviceStringExW( node_machine_info.DllHandle,
				ref node_machine_info.DriverConnectPoint, node_machine_info.DataType, DeviceString, sb );
			if ( rts )
			{
				FairDevice = sb.ToString() ;
			}
			return rts ;
		}


		//##ModelId=3E3A8369031F
		public static uint MargeDevice(NodeMachineInfo node_machine_info, out string Device,
			string Devname, string DevAddr, string Mchno, string Member )
		{
			// Reverse of SplitDevice: joins the four parts into one address in a buffer of
			// capacity 257; Device stays empty unless the code is 0.
			Device = "" ;
			StringBuilder sbDevice = new StringBuilder( 257 ) ;
			uint rts = PS4_MergeDevAddrW( node_machine_info.DllHandle,
				ref node_machine_info.DriverConnectPoint, node_machine_info.DataType, sbDevice, Devname, DevAddr, Mchno, Member);
			if ( rts == 0 )
			{
				Device = sbDevice.ToString() ;
			}
			return rts ;
		}


		//##ModelId=3E3A836F01D9
		public static uint GetStructMemberName(NodeMachineInfo node_machine_info, string sDeviceType, out string sMember)
		{
			// Passes the type string and application kind but no connect point; trailing tabs are
			// trimmed as in GetDeviceType.
			sMember = "" ;
			StringBuilder sb = new StringBuilder( 769 ) ;
			uint rts = GetStructMemberNamesW( node_machine_info.DllHandle, sDeviceType, sb, node_machine_info.DataType ) ;
			if ( rts == 0 )
			{
				sMember = sb.ToString() ;
				while( sMember.EndsWith("\t") == true )
				{
					sMember = sMember.Substring( 0, sMember.Length-1 ) ;
				}
			}
			return rts ;
		}


		// 関数の唯ひとつの用途はint32を4バイト(符号なし）に無理矢理変換する（PS4系とSL系のエラーコードのみ）
		public static uint ConvertErrCode(int iErrCode)
		{
			//なんかしっくりこないけど
			try
			{
				// The value returned from the catch is the same 32 bits read as unsigned, so -1
				// comes back as 0xFFFFFFFF and 0 stays 0.
				byte[] btErrCode=System.BitConverter.GetBytes( iErrCode ) ;
				return System.Convert.ToUInt32( btErrCode ) ;
			}
			catch
			{
				return ((uint)iErrCode) ;
			}
		}


		/// <summary>
		/// Returns the native error code with a null array on failure; on success it returns 0 with
		/// the image bytes that follow the header.
		/// </summary>
		public static int GetConnectDriverExtFileImage(byte btCalledByXXX, int lExtFileID, out byte[] btExtFileImage)
		{
			IntPtr pExtFileImage ;
			int ret = GetConnectDriverExtFileImage( btCalledByXXX, lExtFileID, out pExtFileImage );
			if ( ret != 0 )
			{
				btExtFileImage = null ;
				return ret ;
			}
			ExtFileImage result = (ExtFileImage)Marshal.PtrToStructure(pExtFileImage, typeof(ExtFileImage));
			// pExtFileImageのヘッダ(GAOS_CfgHeader)をcheck
			// cfgdataとaucRsv(32バイト)を省く
			uint LoopCount = result.m_CfgHeader.ul_FileSize - 32;	// 拡張情報ヘッダ32bytesを省く
			// ul_FileSize includes the header, so a FileSize of 100 yields a 68-byte array copied
			// from offset 32.
			btExtFileImage = new byte[LoopCount];
			Marshal.Copy( IntPtr.Add( pExtFileImage, 32 ), btExtFileImage, 0, (int)LoopCount );
			return 0 ;
		}


		// 符号無しは内部でキャストして短縮。
		public static int GetNodePropertyTagFileImage( byte btCalledBy, 
			int lExtFileID , out byte[] btExtFileImage)
		{
			// Same header handling as GetConnectDriverExtFileImage, but reads the project tag
			// image; a zero pointer also counts as failure and returns a null array together with
			// ret, even when ret is 0.
			IntPtr pExtFileImage ;
			int ret = TAG_GetTagFileImage( btCalledBy, lExtFileID, out pExtFileImage ) ;
			 if ( ret != 0 || pExtFileImage == IntPtr.Zero)
			 {
				 btExtFileImage = null ;
				 return ret;
			 }
			ExtFileImage result = (ExtFileImage)Marshal.PtrToStructure(pExtFileImage, typeof(ExtFileImage));
			// pExtFileImageのヘッダ(GAOS_CfgHeader)をcheck
			// cfgdataとaucRsv(32バイト)を省く
			uint LoopCount = result.m_CfgHeader.ul_FileSize - 32;
			btExtFileImage = new byte[LoopCount];
			Marshal.Copy( IntPtr.Add( pExtFileImage, 32 ), btExtFileImage, 0, (int)LoopCount );
			return ret ;
		}
	}
}
