namespace PLCTransTool
{
    partial class MainForm
    {
        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.RadioButton sendFileModeRadio;
        private System.Windows.Forms.GroupBox selectModeGroup;
        private System.Windows.Forms.RadioButton recvFileModeRadio;
        private System.Windows.Forms.Label makerLabel;
        private System.Windows.Forms.ComboBox makerCombo;
        private System.Windows.Forms.ComboBox modelCombo;
        private System.Windows.Forms.Label modelLabel;
        private System.Windows.Forms.TextBox srcFileEdit;
        private System.Windows.Forms.Button srcFileButton;
        private System.Windows.Forms.Label srcFileLablel;
        private System.Windows.Forms.Label destFileLablel;
        private System.Windows.Forms.TextBox destFileEdit;
        private System.Windows.Forms.Button destFileButton;
        private System.Windows.Forms.Button exitButton;
        private System.Windows.Forms.Button runButton;
        private System.Windows.Forms.MainMenu mainMenu;
        private System.Windows.Forms.MenuItem fileMenuItem;
        private System.Windows.Forms.MenuItem fileExitMenuItem;
        private System.Windows.Forms.MenuItem optionMenuItem;
        private System.Windows.Forms.MenuItem optionLanguageMenuItem;
        private System.Windows.Forms.MenuItem optionLanguageMenuItem_0;
        private System.Windows.Forms.MenuItem optionLanguageMenuItem_1;
        private System.Windows.Forms.MenuItem helpMenuItem;
        private System.Windows.Forms.MenuItem helpAboutMenuItem;
        private System.Windows.Forms.MenuItem fileRunMenuItem;
        private System.Windows.Forms.MenuItem fileMenuSpalator1;
        private System.Windows.Forms.RadioButton execFileModeRadio;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows フォーム デザイナで生成されたコード

        /// <summary>
        /// デザイナ サポートに必要なメソッドです。このメソッドの内容を
        /// コード エディタで変更しないでください。
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(MainForm));
            this.sendFileModeRadio = new System.Windows.Forms.RadioButton();
            this.selectModeGroup = new System.Windows.Forms.GroupBox();
            this.execFileModeRadio = new System.Windows.Forms.RadioButton();
            this.recvFileModeRadio = new System.Windows.Forms.RadioButton();
            this.makerLabel = new System.Windows.Forms.Label();
            this.makerCombo = new System.Windows.Forms.ComboBox();
            this.modelCombo = new System.Windows.Forms.ComboBox();
            this.modelLabel = new System.Windows.Forms.Label();
            this.srcFileEdit = new System.Windows.Forms.TextBox();
            this.srcFileButton = new System.Windows.Forms.Button();
            this.srcFileLablel = new System.Windows.Forms.Label();
            this.destFileLablel = new System.Windows.Forms.Label();
            this.destFileEdit = new System.Windows.Forms.TextBox();
            this.destFileButton = new System.Windows.Forms.Button();
            this.exitButton = new System.Windows.Forms.Button();
            this.runButton = new System.Windows.Forms.Button();
            this.mainMenu = new System.Windows.Forms.MainMenu(this.components);
            this.fileMenuItem = new System.Windows.Forms.MenuItem();
            this.fileRunMenuItem = new System.Windows.Forms.MenuItem();
            this.fileMenuSpalator1 = new System.Windows.Forms.MenuItem();
            this.fileExitMenuItem = new System.Windows.Forms.MenuItem();
            this.optionMenuItem = new System.Windows.Forms.MenuItem();
            this.optionLanguageMenuItem = new System.Windows.Forms.MenuItem();
            this.optionLanguageMenuItem_0 = new System.Windows.Forms.MenuItem();
            this.optionLanguageMenuItem_1 = new System.Windows.Forms.MenuItem();
            this.helpMenuItem = new System.Windows.Forms.MenuItem();
            this.helpAboutMenuItem = new System.Windows.Forms.MenuItem();
            this.selectModeGroup.SuspendLayout();
            this.SuspendLayout();
            // 
            // sendFileModeRadio
            // 
            resources.ApplyResources(this.sendFileModeRadio, "sendFileModeRadio");
            this.sendFileModeRadio.Checked = true;
            this.sendFileModeRadio.Name = "sendFileModeRadio";
            this.sendFileModeRadio.TabStop = true;
            this.sendFileModeRadio.UseVisualStyleBackColor = true;
            this.sendFileModeRadio.CheckedChanged += new System.EventHandler(this.sendFileModeRadio_CheckedChanged);
            // 
            // selectModeGroup
            // 
            this.selectModeGroup.Controls.Add(this.execFileModeRadio);
            this.selectModeGroup.Controls.Add(this.recvFileModeRadio);
            this.selectModeGroup.Controls.Add(this.sendFileModeRadio);
            resources.ApplyResources(this.selectModeGroup, "selectModeGroup");
            this.selectModeGroup.Name = "selectModeGroup";
            this.selectModeGroup.TabStop = false;
            // 
            // execFileModeRadio
            // 
            resources.ApplyResources(this.execFileModeRadio, "execFileModeRadio");
            this.execFileModeRadio.Name = "execFileModeRadio";
            this.execFileModeRadio.UseVisualStyleBackColor = true;
            this.execFileModeRadio.CheckedChanged += new System.EventHandler(this.sendFileModeRadio_CheckedChanged);
            // 
            // recvFileModeRadio
            // 
            resources.ApplyResources(this.recvFileModeRadio, "recvFileModeRadio");
            this.recvFileModeRadio.Name = "recvFileModeRadio";
            this.recvFileModeRadio.UseVisualStyleBackColor = true;
            this.recvFileModeRadio.CheckedChanged += new System.EventHandler(this.sendFileModeRadio_CheckedChanged);
            // 
            // makerLabel
            // 
            resources.ApplyResources(this.makerLabel, "makerLabel");
            this.makerLabel.Name = "makerLabel";
            // 
            // makerCombo
            // 
            this.makerCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.makerCombo.FormattingEnabled = true;
            resources.ApplyResources(this.makerCombo, "makerCombo");
            this.makerCombo.Name = "makerCombo";
            this.makerCombo.SelectedIndexChanged += new System.EventHandler(this.makerCombo_SelectedIndexChanged);
            // 
            // modelCombo
            // 
            this.modelCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.modelCombo.FormattingEnabled = true;
            resources.ApplyResources(this.modelCombo, "modelCombo");
            this.modelCombo.Name = "modelCombo";
            this.modelCombo.SelectedIndexChanged += new System.EventHandler(this.modelCombo_SelectedIndexChanged);
            // 
            // modelLabel
            // 
            resources.ApplyResources(this.modelLabel, "modelLabel");
            this.modelLabel.Name = "modelLabel";
            // 
            // srcFileEdit
            // 
            resources.ApplyResources(this.srcFileEdit, "srcFileEdit");
            this.srcFileEdit.Name = "srcFileEdit";
            // 
            // srcFileButton
            // 
            resources.ApplyResources(this.srcFileButton, "srcFileButton");
            this.srcFileButton.Name = "srcFileButton";
            this.srcFileButton.UseVisualStyleBackColor = true;
            this.srcFileButton.Click += new System.EventHandler(this.srcFileButton_Click);
            // 
            // srcFileLablel
            // 
            resources.ApplyResources(this.srcFileLablel, "srcFileLablel");
            this.srcFileLablel.Name = "srcFileLablel";
            // 
            // destFileLablel
            // 
            resources.ApplyResources(this.destFileLablel, "destFileLablel");
            this.destFileLablel.Name = "destFileLablel";
            // 
            // destFileEdit
            // 
            resources.ApplyResources(this.destFileEdit, "destFileEdit");
            this.destFileEdit.Name = "destFileEdit";
            // 
            // destFileButton
            // 
            resources.ApplyResources(this.destFileButton, "destFileButton");
            this.destFileButton.Name = "destFileButton";
            this.destFileButton.UseVisualStyleBackColor = true;
            this.destFileButton.Click += new System.EventHandler(this.destFileButton_Click);
            // 
            // exitButton
            // 
            resources.ApplyResources(this.exitButton, "exitButton");
            this.exitButton.Name = "exitButton";
            this.exitButton.UseVisualStyleBackColor = true;
            this.exitButton.Click += new System.EventHandler(this.exitButton_Click);
            // 
            // runButton
            // 
            resources.ApplyResources(this.runButton, "runButton");
            this.runButton.Name = "runButton";
            this.runButton.UseVisualStyleBackColor = true;
            this.runButton.Click += new System.EventHandler(this.runButton_Click);
            // 
            // mainMenu
            // 
            this.mainMenu.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
            this.fileMenuItem,
            this.optionMenuItem,
            this.helpMenuItem});
            // 
            // fileMenuItem
            // 
            this.fileMenuItem.Index = 0;
            this.fileMenuItem.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
            this.fileRunMenuItem,
            this.fileMenuSpalator1,
            this.fileExitMenuItem});
            resources.ApplyResources(this.fileMenuItem, "fileMenuItem");
            // 
            // fileRunMenuItem
            // 
            this.fileRunMenuItem.Index = 0;
            resources.ApplyResources(this.fileRunMenuItem, "fileRunMenuItem");
            this.fileRunMenuItem.Click += new System.EventHandler(this.fileRunMenuItem_Click);
            // 
            // fileMenuSpalator1
            // 
            this.fileMenuSpalator1.Index = 1;
            resources.ApplyResources(this.fileMenuSpalator1, "fileMenuSpalator1");
            // 
            // fileExitMenuItem
            // 
            this.fileExitMenuItem.Index = 2;
            resources.ApplyResources(this.fileExitMenuItem, "fileExitMenuItem");
            this.fileExitMenuItem.Click += new System.EventHandler(this.fileExitMenuItem_Click);
            // 
            // optionMenuItem
            // 
            this.optionMenuItem.Index = 1;
            this.optionMenuItem.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
            this.optionLanguageMenuItem});
            resources.ApplyResources(this.optionMenuItem, "optionMenuItem");
            // 
            // optionLanguageMenuItem
            // 
            this.optionLanguageMenuItem.Index = 0;
            this.optionLanguageMenuItem.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
            this.optionLanguageMenuItem_0,
            this.optionLanguageMenuItem_1});
            resources.ApplyResources(this.optionLanguageMenuItem, "optionLanguageMenuItem");
            // 
            // optionLanguageMenuItem_0
            // 
            this.optionLanguageMenuItem_0.Index = 0;
            this.optionLanguageMenuItem_0.RadioCheck = true;
            resources.ApplyResources(this.optionLanguageMenuItem_0, "optionLanguageMenuItem_0");
            this.optionLanguageMenuItem_0.Click += new System.EventHandler(this.optionLanguageMenuItem_0_Click);
            // 
            // optionLanguageMenuItem_1
            // 
            this.optionLanguageMenuItem_1.Index = 1;
            this.optionLanguageMenuItem_1.RadioCheck = true;
            resources.ApplyResources(this.optionLanguageMenuItem_1, "optionLanguageMenuItem_1");
            this.optionLanguageMenuItem_1.Click += new System.EventHandler(this.optionLanguageMenuItem_1_Click);
            // 
            // helpMenuItem
            // 
            this.helpMenuItem.Index = 2;
            this.helpMenuItem.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
            this.helpAboutMenuItem});
            resources.ApplyResources(this.helpMenuItem, "helpMenuItem");
            // 
            // helpAboutMenuItem
            // 
            this.helpAboutMenuItem.Index = 0;
            resources.ApplyResources(this.helpAboutMenuItem, "helpAboutMenuItem");
            this.helpAboutMenuItem.Click += new System.EventHandler(this.helpAboutMenuItem_Click);
            // 
            // MainForm
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.runButton);
            this.Controls.Add(this.exitButton);
            this.Controls.Add(this.destFileButton);
            this.Controls.Add(this.srcFileButton);
            this.Controls.Add(this.destFileEdit);
            this.Controls.Add(this.srcFileEdit);
            this.Controls.Add(this.modelCombo);
            this.Controls.Add(this.makerCombo);
            this.Controls.Add(this.modelLabel);
            this.Controls.Add(this.destFileLablel);
            this.Controls.Add(this.srcFileLablel);
            this.Controls.Add(this.makerLabel);
            this.Controls.Add(this.selectModeGroup);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.Menu = this.mainMenu;
            this.Name = "MainForm";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.MainForm_FormClosing);
            this.Load += new System.EventHandler(this.MainForm_Load);
            this.selectModeGroup.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion
    }
}
