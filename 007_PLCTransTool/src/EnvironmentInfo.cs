/*
 * Holds the tool's per-user settings: UI language, process mode, selected maker and model indices,
 * and one source and one destination file name for each process mode. The constructor reads each
 * value from a registry key under the current user and falls back to a default when the key or
 * value is missing or of another type. SaveToReg writes every value back, creating the key if
 * needed. Setting Language also switches the current thread's UI culture, so this switch already
 * happens during construction.
 */
using System.Globalization;
using System.Threading;
using Microsoft.Win32;
using PLCTransTool.Processors;

namespace PLCTransTool
{
    /// <summary>アプリケーションの環境値</summary>
    /// <remarks>作成時に、SaveToReg が現在のユーザのレジストリに保存した値を読み込みます</remarks>
    public class EnvironmentInfo
    {
        public const string LANGUAGE_JA = "ja";
        public const string LANGUAGE_EN = "en";

        private const string REGISTRY_KEY = @"Software\PLCTransTool";

        private string language;
        // ProcessMode ごとのファイル名
        private readonly string[] srcFilenames = new string[3];
        private readonly string[] destFilenames = new string[3];

        public EnvironmentInfo()
        {
            // OpenSubKey returns null when the key does not exist. Read accepts a null key, so a
            // first run gets every default.
            using (RegistryKey key = Registry.CurrentUser.OpenSubKey(REGISTRY_KEY))
            {
                // 保存されていなければ、UIの言語が日本語なら日本語、それ以外は英語
                string uiLanguage = CultureInfo.CurrentUICulture.TwoLetterISOLanguageName;
                // For example, with nothing saved and a French UI culture, the language becomes
                // "en"; with a Japanese UI culture it becomes "ja".
                this.Language = Read(key, "Language", uiLanguage == LANGUAGE_JA ? LANGUAGE_JA : LANGUAGE_EN);
                this.Mode = (ProcessMode)Read(key, "Mode", (int)ProcessMode.ExecFile);
                this.MakerIndex = Read(key, "MakerIndex", 0);
                this.ModelIndex = Read(key, "ModelIndex", 0);
                for (int i = 0; i < srcFilenames.Length; i++)
                {
                    srcFilenames[i] = Read(key, "SrcFilename" + i, string.Empty);
                    destFilenames[i] = Read(key, "DestFilename" + i, string.Empty);
                }
            }
        }

        private static T Read<T>(RegistryKey key, string name, T defaultValue)
        {
            object value = key == null ? null : key.GetValue(name);
            // `is T` needs the exact boxed type. A REG_DWORD comes back as int and matches, but a
            // string "1" stored for an int setting falls back to the default.
            return value is T ? (T)value : defaultValue;
        }

        /// <summary>言語（"en" または "ja"）</summary>
        /// <remarks>設定すると UI カルチャも変わり、Resources はその言語になります</remarks>
        public string Language
        {
            get { return this.language; }
            set
            {
                this.language = value;
                // CultureInfo throws CultureNotFoundException for a name it does not know, so a
                // bad stored Language value makes the constructor throw. Only the current thread's
                // culture changes.
                Thread.CurrentThread.CurrentUICulture = new CultureInfo(value);
            }
        }

        /// <summary>処理モード</summary>
        public ProcessMode Mode { get; set; }

        /// <summary>選択しているメーカーの番号</summary>
        public int MakerIndex { get; set; }

        /// <summary>選択している機種の番号</summary>
        public int ModelIndex { get; set; }

        public string GetSrcFilename(ProcessMode mode)
        {
            // (int)mode indexes the array directly, so a mode outside 0 to 2, such as an
            // out-of-range Mode read from the registry, throws IndexOutOfRangeException.
            return srcFilenames[(int)mode];
        }

        public void SetSrcFilename(ProcessMode mode, string filename)
        {
            srcFilenames[(int)mode] = filename;
        }

        public string GetDestFilename(ProcessMode mode)
        {
            return destFilenames[(int)mode];
        }

        public void SetDestFilename(ProcessMode mode, string filename)
        {
            destFilenames[(int)mode] = filename;
        }

        /// <summary>現在のユーザのレジストリに保存</summary>
        public void SaveToReg()
        {
            // CreateSubKey opens the key for writing, creating it if it does not exist.
            using (RegistryKey key = Registry.CurrentUser.CreateSubKey(REGISTRY_KEY))
            {
                key.SetValue("Language", this.Language);
                // The cast to int makes SetValue store a REG_DWORD. An enum object would be stored
                // as its name string, which Read<int> would not accept and would replace with the
                // default.
                key.SetValue("Mode", (int)this.Mode);
                key.SetValue("MakerIndex", this.MakerIndex);
                key.SetValue("ModelIndex", this.ModelIndex);
                for (int i = 0; i < srcFilenames.Length; i++)
                {
                    // SetValue throws ArgumentNullException for a null value, so unset names are
                    // stored as empty strings.
                    key.SetValue("SrcFilename" + i, srcFilenames[i] ?? string.Empty);
                    key.SetValue("DestFilename" + i, destFilenames[i] ?? string.Empty);
                }
            }
        }
    }
}
