/*
 * Builds a dotted version string from four integer nodes under VersionInfo in an XML file stored
 * beside the assembly. Each number is read by reloading and parsing the file, so one
 * GetVersionString call loads it four times. A missing file raises PLCTransToolException.
 */
using System.IO;
using System.Reflection;
using System.Xml;

namespace PLCTransTool
{
    /// <summary>Assemblyのバージョン情報を格納するファイルへのアクセスを提供します</summary>
    /// <remarks>
    /// XMLでバージョンを取得する理由：
    /// このアプリケーションは自動更新システムのことを考え、アプリケーション本体のアセンブリ情報
    /// Versionから値取得してはいけないため、別ファイルで用意する。本クラスはそのファイル
    /// にアクセスするクラスである
    /// </remarks>
    class XmlVersionInfo
    {
        private const string VERSION_FILENAME = "XML_VersionInfo.xml";

        /// <summary>バージョンに.を使って接続した文字列を返す</summary>
        /// <returns>バージョン文字列</returns>
        public string GetVersionString()
        {
            return this.GetVersion1() + "." +
                this.GetVersion2() + "." +
                this.GetVersion3() + "." +
                this.GetVersion4();
        }

        private int GetVersion1()
        {
            return this.GetValue("Version1");
        }
        private int GetVersion2()
        {
            return this.GetValue("Version2");
        }
        private int GetVersion3()
        {
            return this.GetValue("Version3");
        }

        private int GetVersion4()
        {
            return this.GetValue("Version4");
        }

        private int GetValue(string nodename)
        {
            // nodenameの値を取得する
            XmlDocument document = this.LoadXml();

            // The path is relative to the document, so it selects the named child of the
            // VersionInfo root element. A missing node or text that is not an integer makes this
            // throw.
            XmlNode valueNode = document.SelectSingleNode("VersionInfo/" + nodename);
            return int.Parse(valueNode.InnerText);
        }

        private XmlDocument LoadXml()
        {
            MethodBase method = MethodBase.GetCurrentMethod();
            // The folder comes from the assembly that declares this class, not from the current
            // directory.
            Assembly asm = method.DeclaringType.Assembly;
            string path = Path.GetDirectoryName(asm.Location);
            string xmlFile = Path.Combine(path, VERSION_FILENAME);
            if (!File.Exists(xmlFile))
            {
                throw new PLCTransToolException(Properties.Resources.MSG_NotExistVersionFile);
            }
            XmlDocument document = new XmlDocument();
            // With no resolver, loading does not fetch external entities or DTDs referenced by the
            // file.
            document.XmlResolver = null;
            document.Load(xmlFile);
            return document;
        }
    }
}
