namespace EasyCalcDialog.DLw
{
	/// <summary>
	/// ログ出力クラス（ProEasyLib が自分の名前で作ります）
	/// </summary>
	public class Lw
	{
		string m_name ;		// ログの名前

		public Lw( string name )
		{
			m_name = name ;
		}
	}
}
