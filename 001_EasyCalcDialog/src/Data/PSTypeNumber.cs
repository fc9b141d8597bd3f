namespace EasyCalcDialog.Data
{
    /// <summary>
    /// データタイプです。
    /// </summary>
    public enum DataTypeNumber : short
	{
		NONE				= 0,	/*!< 未定義					*/
		BIT					= 1,	/*!< ビット型				*/
		WORD_SIGNED			= 2,	/*!< WORD(16bit)符号ありint型	*/
		WORD_UNSIGNED		= 3,	/*!< WORD(16bit)符号なしunsigned型	*/
		WORD_HEX			= 4,	/*!< WORD(16bit)の16進整数変数型	*/
		WORD_BCD			= 5,	/*!< WORD(16bit)のBCD型		*/
		DWORD_SIGNED		= 6,	/*!< DWORD(32bit)符号ありlong型	*/
		DWORD_UNSIGNED		= 7,	/*!< DWORD(32bit)符号なしunsigned型	*/
		DWORD_HEX			= 8,	/*!< DWORD(32bit)の16進整数変数型	*/
		DWORD_BCD			= 9,	/*!< DWORD(32bit)のBCD型		*/
		FLOAT				= 10,	/*!< FLOAT型単精度実数変数	*/
		DOUBLE				= 11,	/*!< DOUBLE型倍精度実数変数	*/
		STRING				= 12,	/*!< STRING型			*/
		BYTE_SIGNED			= 13,	/*!< BYTE(8bit)符号ありchar型		*/
		BYTE_UNSIGNED		= 14,	/*!< BYTE(8bit)符号なしBYTE型	*/
		BYTE_HEX			= 15,	/*!< BYTE(8bit)の16進整数変数型	*/
		BYTE_BCD			= 16,	/*!< BYTE(8bit)のBCD型		*/
		TIME				= 17,	/*!< TIME型	^	*/
		TOD					= 18,	/*!< TOD型	^	*/
		DATE				= 19,	/*!< DATE型	^	*/
		DT					= 20,	/*!< DT型	^	*/
		/// <summary>
		/// UNKNOWN sits outside the sequential range and outside COUNT.
		/// </summary>
		UNKNOWN				= 0x200,	// Editor 用
		/// <summary>
		/// COUNT is 22 while the last sequential value is 20, so it is not simply "last plus one".
		/// </summary>
		COUNT				= 22
	} ;


    /// <summary>
    /// デバイスタイプです。
    /// </summary>
    public enum DeviceTypeNumber
	{
		BIT					= 0,
		BIT_16				= 1,
		BIT_32				= 2,
		BIT_64				= 3,
		SYSTEM				= 4,
		BIT_8				= 5,
		OTHER				= 6
	} ;


    public enum NodeTypeNumberEx : byte
	{
		EX_ProServerEX		= 0x00,	// Pro-Server
		EX_GP3000			= 0x01,
		EX_GP				= 0x02,
		EX_PC_HMI			= 0x03,
		/// <summary>
		/// The extended types keep a low nibble of 1 (0x21, 0x41, 0x81), so masking with TYPE_MASK
		/// would turn them into EX_GP3000. RegularNodeTypeNumberEx lists them so they are kept.
		/// </summary>
		EX_LT				= 0x41,
		EX_GP4000			= 0x21,
		EX_SP5000			= 0x81,
		TYPE_MASK			= 0x0F,
		ERROR				= 0xFF
	} ;
}
