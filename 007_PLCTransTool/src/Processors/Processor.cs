using System;
using System.IO;

namespace PLCTransTool.Processors
{
	/// <summary>
	/// Runs a transfer: the model's process type says how src becomes dest.
	/// </summary>
	public class Processor
	{
		/// <summary>The folder the tool starts from.</summary>
		readonly string startupPath;

		public Processor(string startup_path) {
			startupPath = startup_path;
		}

		/// <summary>
		/// CopyOnly copies a folder's files into the dest folder, or a file onto the dest file,
		/// overwriting. LZH and ZIP are not supported and throw.
		/// </summary>
		public void ExecuteTrans(ProcessMode mode, Model model, string src, string dest) {
			if (model.ProcessType != ProcessType.CopyOnly) {
				throw new NotSupportedException( "unsupported process type: " + model.ProcessType );
			}
			if (Directory.Exists( src )) {
				foreach (string file in Directory.GetFiles( src )) {
					File.Copy( file, Path.Combine( dest, Path.GetFileName( file ) ), true );
				}
			}
			else {
				File.Copy( src, dest, true );
			}
		}
	}
}
