/*
 * Declares the contract a monitor implementation exposes, along with the enums, structs and
 * delegate its methods use. StartMonitor returns an ICurrentTable, and the caller reads current
 * values, force values and controller states through it. Writes, force changes and state changes
 * go through IMonitorDll itself. Errors reach the caller through the ErrorHandler passed to
 * CreateCtrlServer, whose UInt64 code matches ExceptionNo's underlying type and
 * MonitorDllException's code field.
 */
using System;

namespace BradeVel.Monitor.Interface
{
    //一時停止/再開指定
    public enum CtrlState
    {
        /// <summary>
        /// Members take implicit values 0 to 9, so Run is the value of an unassigned CtrlState. The
        /// same enum is read through ICurrentTable.GetCtrlState and written through
        /// ChangeCtrlState.
        /// </summary>
        Run,
        Stop,
        Pause,
        Continue,
        Reset,
        OneScan,
        IOEnable,
        IODisable,
        ForceEnable,
        ForceDisable
    }

    //リセット指定
    public enum ResetMonitor
    {
        All,
        Password
    }

    //パスワードの状態指定
    public enum PasswordState
    {
        PassNone,
        PassNormal,
        PassUserID
    }

    //パスワードの権限レベル指定
    public enum PasswordLevel
    {
        /// <summary>
        /// BadPassword is the first member, so it is also the value of an unassigned PasswordLevel.
        /// </summary>
        BadPassword,
        Monitoring,
        OnlineEdit
    }

    public enum ForceValue
    {
        /// <summary>
        /// Values are set explicitly and run opposite to declaration order, so converting a raw
        /// number to ForceValue depends on these exact numbers. The enum's default of 0 matches no
        /// member.
        /// </summary>
        None = 3,
        On = 2,
        Off = 1
    }

    //エラー状態
    public enum CtrlErrState
    {
        NoError,
        MajorFaulted,
        MinorFaulted
    }

    //オンラインエディット開始結果
    public enum OnlineEditState
    {
        Success,
        Editting,
        NeedUpload
    }

    /// <summary>
    /// Backing the enum with UInt64 lets members convert to the error-code parameter of
    /// ErrorHandler and MonitorDllException without narrowing.
    /// </summary>
    public enum ExceptionNo : UInt64
    {
        /// <summary>
        /// Members after Error count up by one, so Init is 1 and CancelOnlineEdit is 29.
        /// </summary>
        Error = 0,
        Init,
        Connect,
        CreateCServer,
        ExistCServer,
        ExistPassword,
        ComparePassword,
        GetVersion,
        GetLogicData,
        GetIOData,
        GetCtrlVarDB,
        GetInitVarData,
        GetHMIVarDB,
        CreateThread,
        GetCurrentVarTable,
        SetCurrentVarTable,
        GetVarData,
        SetVarData,
        GetForceData,
        SetForceData,
        GetCtrlState,
        SetCtrlState,
        ChangeThreadState,
        CheckDummyCmd,
        EndMonitor,
        StartOnlineEdit,
        WriteLogicData,
        WriteVarDB,
        WriteInitVarData,
        CancelOnlineEdit,

        /// <summary>
        /// Numbering restarts at 100, so these last four codes take 100 to 103.
        /// </summary>
        StartEditOtherEditor = 100,
        EndEditOtherEditor,
        EndEditOtherEditorUpload,
        ChangeLogicID
    };

    /// <summary>
    /// The setters take raw byte buffers, while the getters look entries up by a device byte and an
    /// address. GetCurrentValue returns object, so callers must cast it to the type they expect.
    /// </summary>
    public interface ICurrentTable
    {
        //現在値テーブルの更新
        void SetCurrentValue(byte[] byCurrentValue);
        //現在値テーブルの読み込み
        object GetCurrentValue(byte byDevice, ushort uAddress);

        //強制テーブルの更新
        void SetForceValue(byte[] byForceValue);
        //強制テーブルの読込み
        ForceValue GetForceValue(byte byDevice, UInt16 uAddress);

        //実行状態の読み込み
        CtrlState GetCtrlState();
        //IO更新状態の読み込み
        bool GetIOState();
        //強制実行状態の読込み
        bool GetForceState();
        //強制中のデバイス数の読込み
        int GetForceCount();
        //エラー状態の読込み
        CtrlErrState GetErrorState();
        //運転中の切替スイッチの読込み
        bool GetFaultRunSwitchState();
    }

    /// <summary>
    /// Three unsigned 16-bit fields, passed in arrays to GetRUNFile and WriteLogicData.
    /// </summary>
    public struct ScreenStruct
    {
        public ushort usAttribute;
        public ushort usScreenStartNo;
        public ushort usScreenEndNo;
    }

    /// <summary>
    /// Results come back through return values and out parameters. Variable reads and writes name
    /// their target by device code and number, by an inclusive start and end array number, by a
    /// structure ID, or by an access-ticket byte array alone.
    /// </summary>
    public interface IMonitorDll
    {
        //モニタDLLの初期化
        void InitMonitor(UInt16 usMonitorMode, bool bTransLAN, string strIPAddress, int nPort, int nCycle, int nRetry);
        //AGPに接続
        void ConnectAGP();
        //ファイル転送用サーバの起動など
        void CreateCtrlServer(ErrorHandler onErrorFunc);
        //モニターパスワードの有無確認
        PasswordState IsExistPassword();
        //モニターパスワードの照合
        PasswordLevel GetPasswordLevel(string strUserID, string strPassword);
        //各種バージョン情報の取得
        void GetVersions(out string strID, out string strVersion);
        //実行形式ファイルの読み込み
        void GetRUNFile(ScreenStruct[] screenInfoArray, out byte[][] byPrjDataArray);
        //モニタの開始
        ICurrentTable StartMonitor();
        //運転中監視スレッドの作成
        void CreateMonitorThread();
        //モニタの終了
        void EndMonitor(ResetMonitor reset);
        //個別変数の書き込み
        void ChangeCurrentValue(byte[] byAccessTicket, byte byDevcode, int nDevNum, object[] WriteDataArray);
        //変数領域の書き込み
        void ChangeCurrentValueArray(byte[] byAccessTicket, byte byDevcode, int nStartArrayNo, int nEndArrayNo, object[] WriteDataArray);
        //構造体要素の書き込み
        void ChangeCurrentValueStructMember(byte[] byAccessTicket, byte byDevcode, int nStrID, object WriteData);
        //名称付き変数の書き込み
        void ChangeCurrentValueSymbol(byte[] byAccessTicket, int nDataSize, object WriteData);
        //名称付き変数領域の書き込み
        void ChangeCurrentValueSymbolArray(byte[] byAccessTicket, int nDataSize, int nStartArrayNo, int nEndArrayNo, object[] WriteDataArray);
        //強制値の書き込み
        void ChangeForceValue(byte byDevCode, ushort uAddress, ForceValue force);
        //モニタ状態の設定
        void ChangeCtrlState(CtrlState state);
        //個別変数の読込み
        void ReadVarData(byte[] byAccsessTicket, byte byDevcode, int nDevNum, out object[] ReadDataArray);
        //変数領域の読込み
        void ReadVarDataArray(byte[] byAccsessTicket, byte byDevcode, int nStartArrayNo, int nEndArrayNo, out object[] ReadDataArray);
        //構造体要素単体での読込み
        void ReadVarDataStructMember(byte[] byAccsessTicket, byte byDevcode, int nStrID, out object ReadData);
        //変数名を用いた変数の読込み
        void ReadVarDataSymbol(byte[] byAccsessTicket, int nDataSize, out object ReadData);
        //変数名を用いた変数領域の読込み
        void ReadVarDataSymbolArray(byte[] byAccsessTicket, int nDataSize, int nStartArrayNo, int nEndArrayNo, out object[] ReadDataArray);
        //変数プロックの読込み
        void ReadVarBlock(byte byDevcode, out object[] ReadDataBlock);
        //オンラインエディット開始
        OnlineEditState StartOnlineEdit();
        //オンラインエディットプロジェクト更新
        void WriteLogicData(byte[] byLogicData, ScreenStruct[] ssVarScreens, byte[] byVarTableData, byte[] byInitialTableData);
        //オンラインエディットキャンセル
        void CancelOnlineEdit();
    }
    /// <summary>
    /// Receives an error code and the arguments for its message, the same pair of values that
    /// MonitorDllException carries.
    /// </summary>
    public delegate void ErrorHandler(UInt64 uErrorCode, object[] args);
}
