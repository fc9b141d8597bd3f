/*
 * Mirrors the driver connect point that EasyGetPLCHandle fills and that each driver wrapper passes
 * by reference; the constructor zeroes every field except the two it is given.
 */
namespace EasyCalcDialog.UnManaged
{
	/// <summary>
	/// 通信ドライバ接続ポイント
	/// </summary>
	public struct PDrvConPoint
	{
		public int		m_iExtFileID ;
		public ushort	m_wModel ;
		public byte		m_bCalledByXXX ;
		public byte		m_bDummy ;
		public int		m_iTagFileID ;

		public PDrvConPoint( int iExtFileID, ushort wModel )
		{
			m_iExtFileID	= iExtFileID ;
			m_wModel		= wModel ;
			m_bCalledByXXX	= 0 ;
			m_bDummy		= 0 ;
			m_iTagFileID	= 0 ;
		}
	}
}
