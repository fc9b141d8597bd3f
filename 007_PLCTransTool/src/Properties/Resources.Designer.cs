#pragma warning disable 1591

namespace PLCTransTool.Properties {
	/// <summary>
	///   ローカライズされた文字列などを検索するための、厳密に型指定されたリソース クラスです。
	/// </summary>
	// このクラスは StronglyTypedResourceBuilder クラスが ResGen
	// または Visual Studio のようなツールを使用して自動生成されました。
	// メンバーを追加または削除するには、.ResX ファイルを編集して、/str オプションと共に
	// ResGen を実行し直すか、または VS プロジェクトをビルドし直します。
	[global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")]
	[global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
	[global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
	internal class Resources {
		
		private static global::System.Resources.ResourceManager resourceMan;
		
		private static global::System.Globalization.CultureInfo resourceCulture;
		
		[global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
		internal Resources() {
		}
		
		/// <summary>
		///   このクラスで使用されているキャッシュされた ResourceManager インスタンスを返します。
		/// </summary>
		[global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
		internal static global::System.Resources.ResourceManager ResourceManager {
			get {
				if (object.ReferenceEquals(resourceMan, null)) {
					global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("PLCTransTool.Properties.Resources", typeof(Resources).Assembly);
					resourceMan = temp;
				}
				return resourceMan;
			}
		}
		
		/// <summary>
		///   厳密に型指定されたこのリソース クラスを使用して、すべての検索リソースに対し、
		///   現在のスレッドの CurrentUICulture プロパティをオーバーライドします。
		/// </summary>
		[global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
		internal static global::System.Globalization.CultureInfo Culture {
			get {
				return resourceCulture;
			}
			set {
				resourceCulture = value;
			}
		}
		
		/// <summary>
		///   {0} が存在しません。中断します。 に類似しているローカライズされた文字列を検索します。
		/// </summary>
		internal static string MSG_ConfirmRunHeavy {
			get {
				return ResourceManager.GetString("MSG_ConfirmRunHeavy", resourceCulture);
			}
		}
		
		/// <summary>
		///   ファイル操作で実際に使用する拡張子以外のものが指定されています。続行しますか? に類似しているローカライズされた文字列を検索します。
		/// </summary>
		internal static string MSG_ConfirmExtentionDiffer {
			get {
				return ResourceManager.GetString("MSG_ConfirmExtentionDiffer", resourceCulture);
			}
		}
		
		/// <summary>
		///   言語を変更すると現在の設定は保存され、アプリケーションは自動で再起動されますが続行しますか? に類似しているローカライズされた文字列を検索します。
		/// </summary>
		internal static string MSG_ConfirmChangeLanguage {
			get {
				return ResourceManager.GetString("MSG_ConfirmChangeLanguage", resourceCulture);
			}
		}
		
		/// <summary>
		///   ツール本体が壊れている可能性があります。再インストールしてください に類似しているローカライズされた文字列を検索します。
		/// </summary>
		internal static string MSG_NotExistVersionFile {
			get {
				return ResourceManager.GetString("MSG_NotExistVersionFile", resourceCulture);
			}
		}
		
		/// <summary>
		///   処理に成功しました に類似しているローカライズされた文字列を検索します。
		/// </summary>
		internal static string MSG_ProcessCompleted {
			get {
				return ResourceManager.GetString("MSG_ProcessCompleted", resourceCulture);
			}
		}
		
		/// <summary>
		///   処理中にエラーが発生しました に類似しているローカライズされた文字列を検索します。
		/// </summary>
		internal static string MSG_ProcessError {
			get {
				return ResourceManager.GetString("MSG_ProcessError", resourceCulture);
			}
		}
		
		/// <summary>
		///   処理を実行します。ファイルが上書きされる場合があります。よろしいですか? に類似しているローカライズされた文字列を検索します。
		/// </summary>
		internal static string MSG_ConfirmRun {
			get {
				return ResourceManager.GetString("MSG_ConfirmRun", resourceCulture);
			}
		}
		
		/// <summary>
		///   強制終了しますが、よろしいですか? に類似しているローカライズされた文字列を検索します。
		/// </summary>
		internal static string MSG_ConfirmExit {
			get {
				return ResourceManager.GetString("MSG_ConfirmExit", resourceCulture);
			}
		}
		
		/// <summary>
		///   処理対象の {0} が未指定です に類似しているローカライズされた文字列を検索します。
		/// </summary>
		internal static string MSG_WarningFilenameEmpty {
			get {
				return ResourceManager.GetString("MSG_WarningFilenameEmpty", resourceCulture);
			}
		}
		
		/// <summary>
		///   実行モジュールが見つかりません に類似しているローカライズされた文字列を検索します。
		/// </summary>
		internal static string MSG_WarningExecModuleNotFound {
			get {
				return ResourceManager.GetString("MSG_WarningExecModuleNotFound", resourceCulture);
			}
		}
		
		/// <summary>
		///   {0} がありません に類似しているローカライズされた文字列を検索します。
		/// </summary>
		internal static string MSG_WarningFileNotFound {
			get {
				return ResourceManager.GetString("MSG_WarningFileNotFound", resourceCulture);
			}
		}
		
		/// <summary>
		///   バージョン {0} に類似しているローカライズされた文字列を検索します。
		/// </summary>
		internal static string MSG_VersionInfo {
			get {
				return ResourceManager.GetString("MSG_VersionInfo", resourceCulture);
			}
		}
		
		/// <summary>
		///   著作権表示のローカライズされた文字列を検索します。
		/// </summary>
		internal static string MSG_Copyright {
			get {
				return ResourceManager.GetString("MSG_Copyright", resourceCulture);
			}
		}
		
		/// <summary>
		///   送信元ファイル に類似しているローカライズされた文字列を検索します。
		/// </summary>
		internal static string TEXT_SendMode_SrcFileLabel_File {
			get {
				return ResourceManager.GetString("TEXT_SendMode_SrcFileLabel_File", resourceCulture);
			}
		}
		
		/// <summary>
		///   送信元フォルダ に類似しているローカライズされた文字列を検索します。
		/// </summary>
		internal static string TEXT_SendMode_SrcFileLabel_Folder {
			get {
				return ResourceManager.GetString("TEXT_SendMode_SrcFileLabel_Folder", resourceCulture);
			}
		}
		
		/// <summary>
		///   送信先ファイル に類似しているローカライズされた文字列を検索します。
		/// </summary>
		internal static string TEXT_DestFileLabel_File {
			get {
				return ResourceManager.GetString("TEXT_DestFileLabel_File", resourceCulture);
			}
		}
		
		/// <summary>
		///   送信先ファイルのフォルダ に類似しているローカライズされた文字列を検索します。
		/// </summary>
		internal static string TEXT_DestFileLabel_Folder {
			get {
				return ResourceManager.GetString("TEXT_DestFileLabel_Folder", resourceCulture);
			}
		}
		
		/// <summary>
		///   受信元ファイル に類似しているローカライズされた文字列を検索します。
		/// </summary>
		internal static string TEXT_RecvMode_SrcFileLabel_File {
			get {
				return ResourceManager.GetString("TEXT_RecvMode_SrcFileLabel_File", resourceCulture);
			}
		}
		
		/// <summary>
		///   受信元フォルダ に類似しているローカライズされた文字列を検索します。
		/// </summary>
		internal static string TEXT_RecvMode_SrcFileLabel_Folder {
			get {
				return ResourceManager.GetString("TEXT_RecvMode_SrcFileLabel_Folder", resourceCulture);
			}
		}
		
		/// <summary>
		///   PLC &amp; HMI転送ツール に類似しているローカライズされた文字列を検索します。
		/// </summary>
		internal static string TEXT_ApplicationTiltle {
			get {
				return ResourceManager.GetString("TEXT_ApplicationTiltle", resourceCulture);
			}
		}
		
		/// <summary>
		///   処理する {0} が未指定です。指定してください に類似しているローカライズされた文字列を検索します。
		/// </summary>
		internal static string MSG_WarningFile {
			get {
				return ResourceManager.GetString("MSG_WarningFile", resourceCulture);
			}
		}
		
		/// <summary>
		///   ファイルの読み書きでエラーが発生しました に類似しているローカライズされた文字列を検索します。
		/// </summary>
		internal static string MSG_FileError {
			get {
				return ResourceManager.GetString("MSG_FileError", resourceCulture);
			}
		}
		
		/// <summary>
		///   プログラム実行中に致命的なエラーが発生しました。ツールを終了します に類似しているローカライズされた文字列を検索します。
		/// </summary>
		internal static string MSG_FatalError {
			get {
				return ResourceManager.GetString("MSG_FatalError", resourceCulture);
			}
		}
		
		/// <summary>
		///   安川電機 に類似しているローカライズされた文字列を検索します。
		/// </summary>
		internal static string RESSTR_ExecMode_MakerName_Yasukawa {
			get {
				return ResourceManager.GetString("RESSTR_ExecMode_MakerName_Yasukawa", resourceCulture);
			}
		}
		
		/// <summary>
		///   MP2000シリーズ に類似しているローカライズされた文字列を検索します。
		/// </summary>
		internal static string RESSTR_ExecMode_ModelName_MP2000 {
			get {
				return ResourceManager.GetString("RESSTR_ExecMode_ModelName_MP2000", resourceCulture);
			}
		}
		
		/// <summary>
		///   東芝 に類似しているローカライズされた文字列を検索します。
		/// </summary>
		internal static string RESSTR_ExecMode_MakerName_Toshiba {
			get {
				return ResourceManager.GetString("RESSTR_ExecMode_MakerName_Toshiba", resourceCulture);
			}
		}
		
		/// <summary>
		///   TC200 に類似しているローカライズされた文字列を検索します。
		/// </summary>
		internal static string RESSTR_ExecMode_ModelName_TC {
			get {
				return ResourceManager.GetString("RESSTR_ExecMode_ModelName_TC", resourceCulture);
			}
		}
	}
}
