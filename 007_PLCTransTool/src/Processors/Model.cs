/*
 * Describes how one model handles files in three modes: for each of send, receive and exec it
 * keeps a source and a destination extension list, plus a processing type and a source folder used
 * only in exec mode. The lookups pick the list by ProcessMode, and any mode other than Send or
 * Recieve falls through to the exec values. The fields are readonly, but the arrays passed in are
 * kept by reference rather than copied.
 */
namespace PLCTransTool.Processors
{
	public enum ProcessMode
	{
		Send,
		Recieve,
		ExecFile,
	}

	public enum ProcessType
	{
		CopyOnly,
		LhaCompress,
		ZipCompress,
	}

	public class Model
	{
		#region フィールド
		public readonly string Name;
		readonly string[] sendModeSrcExtentions;
		readonly string[] sendModeDestExtentions;
		readonly string[] recvModeSrcExtentions;
		readonly string[] recvModeDestExtentions;
		readonly string[] execModeSrcExtentions;
		readonly string[] execModeDestExtentions;

		readonly string execModeSrcFolder;
		public readonly ProcessType ProcessType;
		#endregion

		#region メソッド
		/// <summary>
		/// Used when no exec source folder is needed; the folder becomes an empty string, so
		/// GetSrcFolder returns empty in every mode.
		/// </summary>
		public Model(string name,
					 string[] send_src_ext,
					 string[] send_dest_ext,
					 string[] recv_src_ext,
					 string[] recv_dest_ext,
					 string[] exec_src_ext,
					 string[] exec_dest_ext,
					 ProcessType type)
			: this( name, send_src_ext, send_dest_ext, recv_src_ext, recv_dest_ext, exec_src_ext, exec_dest_ext, string.Empty, type ) {
		}

		public Model(string name,
					 string[] send_src_ext,
					 string[] send_dest_ext,
					 string[] recv_src_ext,
					 string[] recv_dest_ext,
					 string[] exec_src_ext,
					 string[] exec_dest_ext,
					 string exec_src_folder,
					 ProcessType type) {
			Name = name;
			sendModeSrcExtentions = send_src_ext;
			sendModeDestExtentions = send_dest_ext;
			recvModeSrcExtentions = recv_src_ext;
			recvModeDestExtentions = recv_dest_ext;
			execModeSrcExtentions = exec_src_ext;
			execModeDestExtentions = exec_dest_ext;
			execModeSrcFolder = exec_src_folder;
			ProcessType = type;
		}

		/// <summary>
		/// Send and Recieve have their own lists, and ExecFile takes the default branch, so it
		/// returns the exec list.
		/// </summary>
		public string[] GetSrcExtentions(ProcessMode mode) {
			switch (mode) {
			case ProcessMode.Recieve: return recvModeSrcExtentions;
			case ProcessMode.Send: return sendModeSrcExtentions;
			default: return execModeSrcExtentions;
			}
		}

		public string[] GetDestExtentions(ProcessMode mode) {
			switch (mode) {
			case ProcessMode.Recieve: return recvModeDestExtentions;
			case ProcessMode.Send: return sendModeDestExtentions;
			default: return execModeDestExtentions;
			}
		}

		/// <summary>
		/// Only ExecFile has a folder; Send and Recieve always yield an empty string.
		/// </summary>
		public string GetSrcFolder(ProcessMode mode) {
			switch (mode) {
			case ProcessMode.ExecFile: return execModeSrcFolder;
			default: return string.Empty;
			}
		}

		public override string ToString() {
			return Name;
		}
		#endregion
	}
}
