/*
 * Main window of the transfer tool. On load it reads conversion data from TransInfo.xml beside the
 * executable, fills the maker and model lists, and restores the last mode, selections and paths
 * from the shared environment object held by Program. Changes cascade through control events: the
 * mode setter refreshes the maker list, a maker change reloads the models, and a model change
 * updates labels and the source path. Run checks the paths, asks for confirmation and hands the
 * work to the processor. Closing copies the UI state back into the environment and saves it.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Windows.Forms;
using PLCTransTool.Processors;
using PLCTransTool.Properties;

namespace PLCTransTool
{
    public partial class MainForm : Form
    {
        /// <summary>
        /// Loaded in DoInitialize before any combo is filled; UpdateMakerCombo reads its maker
        /// arrays.
        /// </summary>
        private TransInfo transInfo;
        /// <summary>
        /// Built from the startup folder and used only by Run, which calls ExecuteTrans on it.
        /// </summary>
        private Processor processor;
        /// <summary>
        /// Backing field for CurrentMode; write it through the property so the path boxes are
        /// stored and the UI is redrawn.
        /// </summary>
        private ProcessMode mode;

        public MainForm()
        {
            InitializeComponent();
        }

        private void DoInitialize()
        {
            // Any failure while loading is rethrown as PLCTransToolException. Because this runs
            // from the Load event, it ends the application through the catch blocks in
            // Program.Main.
            try
            {
                // TransInfoロード
                this.transInfo = new TransInfo();
                string startuppath = Application.StartupPath;
                string xmlfile = Path.Combine(startuppath, "TransInfo.xml");
                this.transInfo.LoadFromXml(xmlfile, this.GetEnvironment().Language);
                this.processor = new Processor(startuppath);
            }
            catch (Exception e)
            {
                // A PLCTransToolException that is already typed passes through unchanged; anything
                // else is wrapped with the file error message.
                if (e is PLCTransToolException)
                {
                    throw e;
                }
                throw new PLCTransToolException(Resources.MSG_FileError, e);
            }

            // タイトル
            this.Text = Resources.TEXT_ApplicationTiltle;

            // UIの初期設定
            // 各コンボの値を設定
            this.UpdateMakerCombo();
            // Called again after UpdateMakerCombo because that method's SelectedIndex assignment
            // may not raise SelectedIndexChanged when the index does not change. This call makes
            // sure the model list matches the maker that is now selected.
            this.UpdateHmiModelCombo();

            // 環境設定
            EnvironmentInfo env = this.GetEnvironment();
            // Only one language item is checked, and only when the stored language is one of the
            // two known values; otherwise both items stay unchecked.
            if (env.Language == EnvironmentInfo.LANGUAGE_EN)
            {
                this.optionLanguageMenuItem_0.Checked = true;
            }
            else if (env.Language == EnvironmentInfo.LANGUAGE_JA)
            {
                this.optionLanguageMenuItem_1.Checked = true;
            }
            // The send and receive radios are disabled just below, so execution mode is the only
            // mode the user can reach.
            env.Mode = ProcessMode.ExecFile;
            // Checking the radio raises CheckedChanged, and its handler assigns CurrentMode. That
            // assignment stores the old paths and calls UpdateUI.
            this.execFileModeRadio.Checked = true;
            this.execFileModeRadio.Focus();
            this.sendFileModeRadio.Enabled = false;
            this.recvFileModeRadio.Enabled = false;
            // The saved index is used only if it lies within the current list; for example, a
            // saved index of 5 with three makers gives 0. Setting it can reload the model list and
            // reset the model to 0, so the model index has to be restored after this line.
            makerCombo.SelectedIndex =
                (0 <= env.MakerIndex && env.MakerIndex < makerCombo.Items.Count) ? env.MakerIndex : 0;
            modelCombo.SelectedIndex =
                (0 <= env.ModelIndex && env.ModelIndex < modelCombo.Items.Count) ? env.ModelIndex : 0;
            // A final refresh with both combos settled, so the labels and paths reflect the
            // restored maker and model.
            UpdateUI(this.CurrentMode);
        }

        /// <summary>
        /// All members share the single static instance owned by Program, so values written here
        /// are what SaveEnvironment later persists.
        /// </summary>
        private EnvironmentInfo GetEnvironment()
        {
            return Program.Environment;
        }


        /// <summary>現在のモード</summary>
        private ProcessMode CurrentMode
        {
            get { return this.mode; }
            set
            {
                // Assigning the current mode again does nothing, so the paths are not re-saved and
                // the UI is not redrawn.
                if (this.mode == value)
                {
                    return;
                }

                // The text boxes still show the previous mode's paths here. They are stored under
                // that mode before UpdateUI replaces them with the new mode's values; reversing
                // these steps would lose the user's input.
                ProcessMode prev = this.mode;// 退避

                // 現在のファイル名を環境値に設定
                this.mode = value;
                this.GetEnvironment().SetSrcFilename(prev, this.srcFileEdit.Text);
                this.GetEnvironment().SetDestFilename(prev, this.destFileEdit.Text);

                // UI更新
                this.UpdateUI(value);
            }
        }
        /// <summary>現在選択しているMaker</summary>
        private MakerInfo CurrentMaker
        {
            // Gives null when nothing is selected or the item is not a MakerInfo.
            get
            {
                return this.makerCombo.SelectedItem as MakerInfo;
            }
        }

        /// <summary>現在選択しているModel</summary>
        private Model CurrentModel
        {
            // Gives null when nothing is selected or the item is not a Model.
            get
            {
                return this.modelCombo.SelectedItem as Model;
            }
        }

        // 以下、ハンドラ系

        private void MainForm_Load(object sender, EventArgs e)
        {
            this.DoInitialize();
        }
        /// <summary>
        /// Only a close started by the user asks for confirmation. Other reasons, such as
        /// Application.Exit during a language change, skip the prompt but still save.
        /// </summary>
        private void MainForm_FormClosing(object sender, FormClosingEventArgs e)
        {
            // ユーザ操作による終了の場合は確認
            if (e.CloseReason == CloseReason.UserClosing)
            {
                // Declining cancels the close before the environment is saved, so nothing is
                // written.
                if (!this.ShowConfirmMessage(Resources.MSG_ConfirmExit))
                {
                    e.Cancel = true;
                    return;
                }
            }
            // The current UI state is copied into the environment first, so the save that follows
            // writes the latest values.
            this.UpdateEnvironment();
            Program.SaveEnvironment();
        }

        /// <summary>
        /// All three mode radios are wired to this handler, and it always assigns ExecFile. The
        /// early return in the CurrentMode setter makes repeated calls cost nothing.
        /// </summary>
        private void sendFileModeRadio_CheckedChanged(object sender, EventArgs e)
        {
            this.CurrentMode = ProcessMode.ExecFile;
        }

        /// <summary>
        /// Reloading the models also selects the first one, which raises the model handler and
        /// refreshes the labels and source path.
        /// </summary>
        private void makerCombo_SelectedIndexChanged(object sender, EventArgs e)
        {
            this.UpdateHmiModelCombo();
        }

        /// <summary>
        /// The label text and the source path both depend on the selected model, so both are
        /// refreshed here.
        /// </summary>
        private void modelCombo_SelectedIndexChanged(object sender, EventArgs e)
        {
            this.ChangeFileLabel();
            this.UpdateSrcFileEdit(this.CurrentMode);
        }

        /// <summary>
        /// The current text seeds the dialog. An empty extension list from the model means the
        /// source is a folder, and a folder picker is shown instead.
        /// </summary>
        private void srcFileButton_Click(object sender, EventArgs e)
        {
            string filename = this.srcFileEdit.Text;
            string[] exts = this.CurrentModel.GetSrcExtentions(this.CurrentMode);
            // If the dialog is cancelled, the text box keeps its old value.
            if (!this.ShowFolderOrFileDialog(ref filename, exts, true))
            {
                return;
            }
            this.srcFileEdit.Text = filename;
        }
        private void destFileButton_Click(object sender, EventArgs e)
        {
            string filename = this.destFileEdit.Text;
            // The same rule as for the source applies: no extensions means a folder is chosen. The
            // false argument selects a save dialog rather than an open dialog.
            string[] exts = this.CurrentModel.GetDestExtentions(this.CurrentMode);
            if (!this.ShowFolderOrFileDialog(ref filename, exts, false))
            {
                return;
            }
            this.destFileEdit.Text = filename;
        }

        /// <summary>
        /// Returns true and replaces filename with the chosen path only when the user confirms. The
        /// dialog type depends on exts: an empty array gives a folder picker, otherwise a file
        /// dialog filtered to those extensions.
        /// </summary>
        private bool ShowFolderOrFileDialog(ref string filename, string[] exts, bool isOpen)
        {
            // デスクトップ
            string desktop = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory);

            // フォルダダイアログ表示
            if (exts.Length == 0)
            {
                // filename(パス)が存在するフォルダならば、初期表示のパスにする
                // filenameが存在しないフォルダならば、filenameのディレクトリをパスにする
                // ディレクトリが存在しなければデスクトップ
                string dirname = filename;
                // The start folder falls back in order: the text itself if it is an existing
                // folder, then its parent, then the desktop. For example, C:\data\out.bin gives
                // C:\data when that folder exists. A null from GetDirectoryName fails the
                // Directory.Exists test, which leads to the desktop.
                if (!Directory.Exists(dirname))
                {
                    dirname = GetDirectoryName(filename);
                    if (!Directory.Exists(dirname))
                    {
                        dirname = desktop;
                    }
                }
                // The using block disposes the dialog on every return path.
                using (FolderBrowserDialog dlg = new FolderBrowserDialog())
                {
                    dlg.SelectedPath = dirname;

                    DialogResult res;
                    try
                    {
                        res = dlg.ShowDialog();
                    }
                    catch (InvalidOperationException)
                    {
                        // フォルダ指定が正しくないと発生
                        // その場合はデスクトップを使って再試行
                        dlg.SelectedPath = desktop;
                        res = dlg.ShowDialog();
                    }
                    if (res != DialogResult.OK)
                    {
                        return false;
                    }
                    // The chosen folder path is written back through the ref parameter.
                    filename = dlg.SelectedPath;
                    return true;
                }
            }

            // ファイルダイアログ表示
            // filenameが存在するファイルならば、filenameがそのまま初期ファイル名
            // filenameが存在するフォルダならば、初期表示のパスにする
            // filename ( 親ディレクトリの存在判定は初期表示のパスに設定できれば良い)
            string dir = GetDirectoryName(filename);
            // The directory is taken from the full text before filename is cut down to its name
            // part below. A file that does not exist keeps only its name, so the dialog opens in
            // the parent folder with that name filled in.
            if (!File.Exists(filename))
            {
                filename = GetFileName(filename);
                // ファイル名が存在しなく、親ディレクトリも存在しない場合は
                // 初期表示のパスにデスクトップをセットして空のファイル名で開く
                if (!Directory.Exists(dir))
                {
                    dir = desktop;
                    filename = string.Empty;
                }
            }

            FileDialog dialog;
            // Both branches assign a FileDialog, so the code below sets the shared properties once
            // and the using block disposes whichever dialog was built.
            if (isOpen)
            {
                dialog = new OpenFileDialog();
            }
            else
            {
                dialog = new SaveFileDialog();
            }
            using (dialog)
            {
                dialog.FileName = filename;
                dialog.InitialDirectory = dir;
                // exts has at least one entry here, because an empty array returned earlier
                // through the folder branch.
                dialog.DefaultExt = exts[0];
                dialog.Filter = this.CreateFilter(exts);

                DialogResult result;
                try
                {
                    // ShowDialog is owned by no window here, unlike the message boxes, which pass
                    // this.
                    result = dialog.ShowDialog();
                }
                catch (InvalidOperationException)
                {
                    // ディレクトリ指定が正しくないと発生
                    // その場合はデスクトップと空のファイル名で再試行
                    dialog.InitialDirectory = desktop;
                    dialog.FileName = string.Empty;
                    result = dialog.ShowDialog();
                }
                if (result != DialogResult.OK)
                {
                    return false;
                }
                filename = dialog.FileName;
                return true;
            }
        }

        // Path.GetDirectoryNameは不正な文字などで例外を投げるので
        // その場合はnullを返す
        private string GetDirectoryName(string path)
        {
            // A null or invalid path gives null instead of an exception, so the dialog and Run
            // code can treat it as "folder not found".
            if (path == null)
            {
                return null;
            }
            try
            {
                return Path.GetDirectoryName(path);
            }
            catch (ArgumentException)
            {
                return null;
            }
            catch (PathTooLongException)
            {
                return null;
            }
        }


        // Path.GetFileNameは不正な文字などで例外を投げるので
        // その場合はnullを返す
        private string GetFileName(string path)
        {
            // Same contract as GetDirectoryName: null in, or a path that throws, gives null.
            if (path == null)
            {
                return null;
            }
            try
            {
                return Path.GetFileName(path);
            }
            catch (ArgumentException)
            {
                return null;
            }
            catch (PathTooLongException)
            {
                return null;
            }
        }

        /// <summary>
        /// Each extension becomes its own filter entry, and the first is shown by default. For
        /// example, {"bin","txt"} gives "(*.bin)|*.bin|(*.txt)|*.txt". The array must not be empty.
        /// </summary>
        private string CreateFilter(string[] exts)
        {
            StringBuilder builder = new StringBuilder();
            builder.AppendFormat("({0})|{0}", "*." + exts[0]);

            for (int i = 1; i < exts.Length; i++)
            {
                builder.AppendFormat("|({0})|{0}", "*." + exts[i]);
            }

            return builder.ToString();
        }

        private void runButton_Click(object sender, EventArgs e)
        {
            this.Run();
        }

        private void exitButton_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void fileRunMenuItem_Click(object sender, EventArgs e)
        {
            this.Run();
        }

        private void fileExitMenuItem_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        /// <summary>
        /// Clicking the language that is already active does nothing. Otherwise the user confirms,
        /// and the application restarts in English.
        /// </summary>
        private void optionLanguageMenuItem_0_Click(object sender, EventArgs e)
        {
            // 確認してOKならば、現在の値を保持して、英語にセットして強制再起動
            if (this.optionLanguageMenuItem_0.Checked)
            {
                return;
            }
            // Declining leaves the language and the menu checks unchanged.
            if (!this.ShowConfirmMessage(Resources.MSG_ConfirmChangeLanguage))
            {
                return;
            }
            this.optionLanguageMenuItem_0.Checked = true;
            this.ChangeLanguageAndReboot(EnvironmentInfo.LANGUAGE_EN);
        }

        /// <summary>
        /// Japanese counterpart of the handler above, with the same early return and confirmation.
        /// </summary>
        private void optionLanguageMenuItem_1_Click(object sender, EventArgs e)
        {
            // 確認してOKならば、現在の値を保持して、日本語にセットして強制再起動
            if (this.optionLanguageMenuItem_1.Checked)
            {
                return;
            }
            if (!this.ShowConfirmMessage(Resources.MSG_ConfirmChangeLanguage))
            {
                return;
            }
            this.optionLanguageMenuItem_1.Checked = true;
            this.ChangeLanguageAndReboot(EnvironmentInfo.LANGUAGE_JA);
        }

        private void helpAboutMenuItem_Click(object sender, EventArgs e)
        {
            this.ShowVersion();
        }

        /// <summary>
        /// The list depends on the mode: execution mode uses its own maker set. The previous index
        /// is kept if it still fits, otherwise 0. For example, index 2 becomes 0 when the new list
        /// has only two makers.
        /// </summary>
        private void UpdateMakerCombo()
        {
            int current = makerCombo.SelectedIndex;
            makerCombo.BeginUpdate();
            // Clearing the items also clears the selection, so the previous index was read first.
            makerCombo.Items.Clear();
            if (this.CurrentMode == ProcessMode.ExecFile)
            {
                makerCombo.Items.AddRange(this.transInfo.ExecModeMakers);
            }
            else
            {
                makerCombo.Items.AddRange(this.transInfo.Makers);
            }
            makerCombo.EndUpdate();
            // This assignment can raise SelectedIndexChanged, which reloads the model list.
            makerCombo.SelectedIndex = (0 <= current && current < makerCombo.Items.Count) ? current : 0;
        }

        /// <summary>
        /// The first model is always selected, so changing the maker discards the previous model
        /// choice. Setting the index raises the model handler.
        /// </summary>
        private void UpdateHmiModelCombo()
        {
            // HMI機種番号を更新
            modelCombo.BeginUpdate();
            modelCombo.Items.Clear();
            modelCombo.Items.AddRange(this.CurrentMaker.Models);
            modelCombo.EndUpdate();

            // 各メーカー最初の機種を選択
            modelCombo.SelectedIndex = 0;
        }

        /// <summary>
        /// In execution mode the source comes from the model's configured folder rather than from
        /// the user, and the source field is hidden. Other modes, or execution mode with no model,
        /// restore the path saved for that mode.
        /// </summary>
        private void UpdateSrcFileEdit(ProcessMode mode)
        {
            if (mode == ProcessMode.ExecFile)
            {
                Model model = this.CurrentModel;
                if (model != null)
                {
                    srcFileEdit.Text = model.GetSrcFolder(mode);
                    return;
                }
            }
            srcFileEdit.Text = this.GetEnvironment().GetSrcFilename(mode);
        }

        /// <summary>
        /// The maker list is refreshed first because it cascades into the model list. The labels
        /// and paths then read the final model.
        /// </summary>
        private void UpdateUI(ProcessMode mode)
        {
            this.UpdateMakerCombo();
            this.ChangeFileLabel();
            this.UpdateSrcFileEdit(mode);
            this.destFileEdit.Text = this.GetEnvironment().GetDestFilename(mode);

            // The source label, text box and browse button are hidden in execution mode.
            bool visible = mode != ProcessMode.ExecFile;
            this.srcFileLablel.Visible = visible;
            this.srcFileEdit.Visible = visible;
            this.srcFileButton.Visible = visible;
        }

        /// <summary>
        /// modeとモデル情報からファイルラベルの値を変更
        /// </summary>
        private void ChangeFileLabel()
        {
            // An empty extension list for a side means that side is a folder, and its label
            // changes to match.
            ProcessMode mode = this.CurrentMode;
            bool src_isFolder = this.CurrentModel.GetSrcExtentions(mode).Length == 0;
            bool dest_isFolder = this.CurrentModel.GetDestExtentions(mode).Length == 0;
            this.srcFileLablel.Text = this.GetSrcLabelText(src_isFolder);
            this.destFileLablel.Text = dest_isFolder ?
                Resources.TEXT_DestFileLabel_Folder : Resources.TEXT_DestFileLabel_File;
        }

        /// <summary>
        /// 送信モード、受信モードの送信元ラベルを返す
        /// </summary>
        private string GetSrcLabelText(bool src_isfolder)
        {
            // Only send and receive modes have source label texts; any other mode, including
            // execution, gets an empty string.
            if (this.CurrentMode == ProcessMode.Send)
            {
                if (!src_isfolder)
                {
                    return Resources.TEXT_SendMode_SrcFileLabel_File;
                }
                return Resources.TEXT_SendMode_SrcFileLabel_Folder;
            }
            if (this.CurrentMode == ProcessMode.Recieve)
            {
                if (!src_isfolder)
                {
                    return Resources.TEXT_RecvMode_SrcFileLabel_File;
                }
                return Resources.TEXT_RecvMode_SrcFileLabel_Folder;
            }
            return string.Empty;
        }

        /// <summary>実行処理</summary>
        /// <remarks>処理の実行、警告メッセージの表示、UIの更新等</remarks>
        private void Run()
        {
            // 入力値チェック
            string src = this.srcFileEdit.Text;
            // Checks run in order: the source is not empty, the source exists as a folder or file,
            // the destination is not empty, then the destination folder exists. The first failure
            // shows a warning and stops the run.
            if (src == string.Empty)
            {
                this.ShowWarningMessage(string.Format(
                    Resources.MSG_WarningFilenameEmpty, this.srcFileLablel.Text));
                this.srcFileEdit.Focus();
                return;
            }
            string[] src_exts = this.CurrentModel.GetSrcExtentions(this.CurrentMode);
            // The extension list decides the kind of check: with no extensions the source must be
            // an existing directory, otherwise an existing file.
            if ((src_exts.Length == 0 && !Directory.Exists(src)) ||
                (src_exts.Length != 0 && !File.Exists(src)))
            {
                string msg;
                if (this.CurrentMode == ProcessMode.ExecFile)
                {
                    msg = Resources.MSG_WarningExecModuleNotFound;
                }
                else
                {
                    msg = string.Format(Resources.MSG_WarningFileNotFound,
                        this.srcFileLablel.Text);
                }
                this.ShowWarningMessage(msg);
                // In execution mode the source field is hidden, so focus is not moved to it.
                if (this.CurrentMode != ProcessMode.ExecFile)
                {
                    this.srcFileEdit.Focus();
                }
                return;
            }
            string dest = this.destFileEdit.Text;
            if (dest == string.Empty)
            {
                this.ShowWarningMessage(string.Format(
                    Resources.MSG_WarningFilenameEmpty, this.destFileLablel.Text));
                this.destFileEdit.Focus();
                return;
            }
            string[] dest_exts = this.CurrentModel.GetDestExtentions(this.CurrentMode);
            // For a file destination only its parent folder must exist. For example, C:\out\a.bin
            // with extensions checks C:\out. A path that cannot be parsed gives null, which fails
            // the check.
            string destFolder = dest_exts.Length == 0 ? dest : this.GetDirectoryName(dest);
            if (!Directory.Exists(destFolder))
            {
                this.ShowWarningMessage(string.Format(
                    Resources.MSG_WarningFileNotFound, this.destFileLablel.Text));
                this.destFileEdit.Focus();
                return;
            }

            // 処理確認
            bool processFolder = (this.CurrentMode == ProcessMode.Send && 0 < src_exts.Length)
                || (this.CurrentMode == ProcessMode.ExecFile);
            // Execution mode, and send mode with a file source, use the plain confirmation. All
            // other cases use the second message, formatted with the source label.
            string title = processFolder ?
                Resources.MSG_ConfirmRun : string.Format(Resources.MSG_ConfirmRunHeavy, this.srcFileLablel.Text);
            if (!this.ShowConfirmMessage(title))
            {
                return;
            }
            // An extension mismatch is not an error: the user is asked and may continue anyway.
            if (0 < src_exts.Length && !this.IsValidExtention(src_exts, src))
            {
                if (!this.ShowConfirmMessage(
                    string.Format(Resources.MSG_ConfirmExtentionDiffer, this.srcFileLablel.Text)))
                {
                    return;
                }
            }
            if (0 < dest_exts.Length && !this.IsValidExtention(dest_exts, dest))
            {
                if (!this.ShowConfirmMessage(
                    string.Format(Resources.MSG_ConfirmExtentionDiffer, this.destFileLablel.Text)))
                {
                    return;
                }
            }

            // 処理実行
            // 無効状態の処理中動作
            try
            {
                // While the transfer runs the form is disabled and shows a wait cursor. The
                // finally block restores both even when ExecuteTrans throws.
                Cursor prevCursor = this.Cursor;
                this.Cursor = Cursors.WaitCursor;
                this.Enabled = false;
                try
                {
                    // 実行
                    this.processor.ExecuteTrans(this.CurrentMode, this.CurrentModel, src, dest);
                }
                finally
                {
                    this.Enabled = true;
                    this.Cursor = prevCursor;
                }
            }
            catch (Exception)
            {
                // Any exception from the transfer becomes one generic warning, and the success
                // message is skipped.
                this.ShowWarningMessage(Resources.MSG_ProcessError);
                return;
            }
            this.ShowInformationMessage(Resources.MSG_ProcessCompleted);
        }

        /// <summary>
        /// extentionsの示す拡張子で、filenameが終了しているか
        /// </summary>
        private bool IsValidExtention(string[] extentions, string filename)
        {
            // The comparison ignores case and requires the dot. For example, PROG.Bin matches
            // "bin" through ".BIN", but a file named "bin" does not.
            filename = filename.ToUpper();
            foreach (string ext in extentions)
            {
                if (filename.EndsWith("." + ext.ToUpper()))
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Only the current mode's paths are written here; the other modes' paths were already
        /// stored by the CurrentMode setter when the mode changed.
        /// </summary>
        private void UpdateEnvironment()
        {
            EnvironmentInfo env = this.GetEnvironment();
            env.Mode = this.CurrentMode;
            env.MakerIndex = makerCombo.SelectedIndex;
            env.ModelIndex = modelCombo.SelectedIndex;
            env.SetSrcFilename(this.CurrentMode, this.srcFileEdit.Text);
            env.SetDestFilename(this.CurrentMode, this.destFileEdit.Text);
            // 言語なし
        }
        /// <summary>
        /// 指定した言語で強制的に再起動
        /// </summary>
        private void ChangeLanguageAndReboot(string language)
        {
            // 言語を変更
            this.GetEnvironment().Language = language;

            // 終了
            Application.Exit();

            // 起動
            System.Diagnostics.Process.Start(Application.ExecutablePath, language);
        }

        private void ShowVersion()
        {
            // Reading the version file can throw, and nothing here catches it, so the exception
            // leaves the menu handler.
            this.ShowInformationMessage(string.Format(Resources.MSG_VersionInfo, new XmlVersionInfo().GetVersionString()));
        }
        private void ShowInformationMessage(string msg)
        {
            MessageBox.Show(this, msg, this.Text, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
        }
        private void ShowWarningMessage(string msg)
        {
            MessageBox.Show(this, msg, this.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
        }
        private void ShowErrorMessage(string msg)
        {
            MessageBox.Show(this, msg, this.Text, MessageBoxButtons.OK, MessageBoxIcon.Hand);
        }

        /// <summary>
        /// Returns true only when the user chooses Yes; closing the box counts as No.
        /// </summary>
        private bool ShowConfirmMessage(string msg)
        {
            DialogResult result = MessageBox.Show(this, msg,
                this.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question);
            return result == DialogResult.Yes;
        }
    }
}
