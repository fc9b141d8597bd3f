/*
 * Loads maker and model transfer settings from an XML file and turns their name keys into display
 * names for a chosen language. The resource section for that language is read first into a
 * key-to-text table. The setting section is then walked, and each maker or model name is looked up
 * in that table; entries whose key is missing are skipped. Each model also needs a type attribute
 * and send, recv and exec children, whose extension lists ParseExtention splits. The makers for
 * exec mode are built in code from application resources and the startup folder, and any failure
 * comes out as one PLCTransToolException that wraps the cause.
 */
using System;
using System.Collections.Generic;
using System.Xml;
using System.Xml.XPath;
using System.Collections;

namespace PLCTransTool.Processors
{
	public class TransInfo
	{
		/// <summary>
		/// Both arrays stay null until LoadFromXml assigns them.
		/// </summary>
		public MakerInfo[] Makers;
		public MakerInfo[] ExecModeMakers;

		public TransInfo() {
		}

		public void LoadFromXml(string filename, string language) {
			try {
				XmlReaderSettings settings = new XmlReaderSettings();
				settings.DtdProcessing = DtdProcessing.Parse;
				settings.XmlResolver = null;
				XPathDocument doc;
				using ( XmlReader reader = XmlReader.Create( filename, settings ) ) {
					doc = new XPathDocument( reader );
				}
				XPathNavigator nav = doc.CreateNavigator();

				// 言語リソースの取り込み
				XPathNodeIterator iter = nav.Select( "/trans/resource/" + language );
				Hashtable hash = new Hashtable();
				// The language name is appended as an element name, so a language with no matching
				// node under /trans/resource ends the load here.
				if ( !iter.MoveNext() ) {
					throw new Exception( "resource node not found." );
				}
				XPathNodeIterator init_iter = iter.Current.SelectChildren( "data", "" );
				while ( init_iter.MoveNext() ) {
					string key = init_iter.Current.GetAttribute( "name", "" );
					if ( key.Length != 0 ) {
						if ( init_iter.Current.MoveToChild( "value", "" ) ) {
							string value = init_iter.Current.Value;
							// Empty values are left out, so their keys later count as missing; a
							// repeated key makes Hashtable.Add throw, which fails the whole load.
							if ( value.Length != 0 ) {
								hash.Add( key, value );
							}
							// ネストしているので、valueノードからマスタへ戻る
							init_iter.Current.MoveToParent();
						}
					}
				}

				// 転送設定の取り込み
				List<MakerInfo> makers = new List<MakerInfo>();
				iter = nav.Select( "/trans/setting" );
				if ( !iter.MoveNext() ) {
					throw new Exception( "setting node not found." );
				}
				init_iter = iter.Current.SelectChildren( "maker", "" );
				while ( init_iter.MoveNext() ) {
					string key = init_iter.Current.GetAttribute( "name", "" );
					// Maker keys with no text in the resource table are dropped silently, along
					// with all of their models.
					if ( (key.Length != 0) && (hash.Contains( key )) ) {
						string maker_name = (string)hash[key];
						List<Model> models = new List<Model>();
						XPathNodeIterator model_iter = init_iter.Current.SelectChildren( "model", "" );
						while ( model_iter.MoveNext() ) {
							key = model_iter.Current.GetAttribute( "name", "" );
							if ( (key.Length != 0) && (hash.Contains( key )) ) {
								string model_name = (string)hash[key];
								string proc_type = model_iter.Current.GetAttribute( "type", "" );
								if ( proc_type.Length != 0 ) {
									// The send, recv and exec children are read in that order, and
									// the navigator returns to the model node after each one; if
									// any child is absent, the model is skipped without an error.
									if ( model_iter.Current.MoveToChild( "send", "" ) ) {
										string[] send_src_ext = ParseExtention( model_iter.Current.GetAttribute( "src_ext", "" ) );
										string[] send_dest_ext = ParseExtention( model_iter.Current.GetAttribute( "dest_ext", "" ) );
										model_iter.Current.MoveToParent();
										if ( model_iter.Current.MoveToChild( "recv", "" ) ) {
											string[] recv_src_ext = ParseExtention( model_iter.Current.GetAttribute( "src_ext", "" ) );
											string[] recv_dest_ext = ParseExtention( model_iter.Current.GetAttribute( "dest_ext", "" ) );
											model_iter.Current.MoveToParent();
											if ( model_iter.Current.MoveToChild( "exec", "" ) ) {
												string[] exec_src_ext = ParseExtention( model_iter.Current.GetAttribute( "src_ext", "" ) );
												string[] exec_dest_ext = ParseExtention( model_iter.Current.GetAttribute( "dest_ext", "" ) );
												model_iter.Current.MoveToParent();

												models.Add( new Model( model_name, send_src_ext, send_dest_ext,
																	   recv_src_ext, recv_dest_ext,
																	   exec_src_ext, exec_dest_ext, ParseProcessType( proc_type ) ) );
											}
										}
									}
								}
							}
						}
						// A maker is kept even when none of its models qualified, which leaves it
						// with an empty model array.
						makers.Add( new MakerInfo( maker_name, models.ToArray() ) );
					}
				}
				Makers = makers.ToArray();

				// 直接実行モードで使用する情報（未だXMLには対応していない）
				string[] empties = new string[] { };
				// Exec-mode folders sit under the program's startup folder: with a startup folder
				// of App, the first one becomes App\protocol\YAS_MPEE\.
				string baseFolder = System.Windows.Forms.Application.StartupPath;
				ExecModeMakers = new MakerInfo[] { new MakerInfo( PLCTransTool.Properties.Resources.RESSTR_ExecMode_MakerName_Yasukawa, 
				                                                  new Model( PLCTransTool.Properties.Resources.RESSTR_ExecMode_ModelName_MP2000,
				                                                             empties, empties, empties, empties, empties, empties,
				                                                             System.IO.Path.Combine( baseFolder, "protocol\\YAS_MPEE\\" ),
				                                                             ProcessType.CopyOnly ) ),
				                                   new MakerInfo( PLCTransTool.Properties.Resources.RESSTR_ExecMode_MakerName_Toshiba, 
				                                                  new Model( PLCTransTool.Properties.Resources.RESSTR_ExecMode_ModelName_TC,
				                                                             empties, empties, empties, empties, empties, empties,
				                                                             System.IO.Path.Combine( baseFolder, "protocol\\TSMTC200\\" ),
				                                                             ProcessType.CopyOnly ) ) };
			}
			catch (Exception e) {
				// Every error above is rethrown here, including the missing-node and unknown-type
				// ones, with the original kept as the inner exception.
				throw new PLCTransToolException( PLCTransTool.Properties.Resources.MSG_FileError, e );
			}
		}

		/// <summary>
		/// Matching is exact and case-sensitive, so "zip" or any other unlisted text throws.
		/// </summary>
		public ProcessType ParseProcessType(string str) {
			switch ( str ) {
			case "COPY": return ProcessType.CopyOnly;
			case "LZH": return ProcessType.LhaCompress;
			case "ZIP": return ProcessType.ZipCompress;
			default: throw new Exception( "XML parse error! unknown type: "+str );
			}
		}

		private string[] ParseExtention(string str) {
			// A missing src_ext or dest_ext attribute reads as an empty string, which gives an
			// empty list.
			if (str == string.Empty) {
				return new string[] { };
			}
			else {
				string[] lines = str.Split( '|' );
				List<string> list = new List<string>();
				Array.ForEach( lines, ( line ) => {
					// Segments that hold a character invalid in file names are dropped before
					// trimming: "txt| dat |a:b" gives "txt" and "dat", while "a||b" keeps an empty
					// entry between them.
					if (line.IndexOfAny( System.IO.Path.GetInvalidFileNameChars() ) == -1) {
						list.Add( line.Trim() );
					}
				} );
				return list.ToArray();
			}
		}
	}
}
