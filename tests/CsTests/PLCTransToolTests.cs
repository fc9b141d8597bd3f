/*
 * Drives the PLC transfer tool through its main form, its registry-saved environment, its file
 * transfer processor and its XML maker list. Start configures the shared Program.Environment
 * before building MainForm, and the form tests then read the controls that were filled from it.
 * Setting a language changes the thread's UI culture, so the class records the culture when it is
 * constructed and Dispose restores it after each test.
 */
using System;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using PLCTransTool;
using PLCTransTool.Processors;
using PLCTransTool.Properties;
using Xunit;

public class PLCTransToolTests : IDisposable
{
    readonly CultureInfo culture = Thread.CurrentThread.CurrentUICulture;

    public void Dispose()
    {
        Thread.CurrentThread.CurrentUICulture = culture;
    }

    static Control Find(Form form, string name)
    {
        // The search covers child controls at every depth and takes the first match; a missing
        // name throws IndexOutOfRangeException.
        return form.Controls.Find(name, true)[0];
    }

    static MainForm Start(int makerIndex)
    {
        // The form shows these shared settings, so they are set before the form is created.
        EnvironmentInfo env = Program.Environment;
        env.Language = EnvironmentInfo.LANGUAGE_EN;
        env.MakerIndex = makerIndex;
        env.ModelIndex = 0;
        env.SetDestFilename(ProcessMode.ExecFile, "/tmp/plc");
        MainForm form = new MainForm();
        form.Show();
        return form;
    }

    [Fact]
    public void StartListsTheExecMakersSetsTheTitleAndRestoresTheSettings()
    {
        using (MainForm form = Start(1))
        {
            ComboBox maker = (ComboBox)Find(form, "makerCombo");
            Assert.Equal("PLC & HMI Transfer Tool", form.Text);
            // The combo lists YASKAWA then TOSHIBA, so maker index 1 selects TOSHIBA and model
            // index 0 gives TC200.
            Assert.Equal(new[] { "YASKAWA", "TOSHIBA" }, maker.Items.Cast<object>().Select(item => item.ToString()));
            Assert.Equal("TOSHIBA", maker.Text);
            Assert.Equal("TC200", Find(form, "modelCombo").Text);
            Assert.Equal("/tmp/plc", Find(form, "destFileEdit").Text);
            Assert.Equal("Destination folder", Find(form, "destFileLablel").Text);
            // The source box is hidden here, yet the next test shows that it still tracks the
            // chosen model.
            Assert.False(Find(form, "srcFileEdit").Visible);
        }
    }

    [Fact]
    public void ChoosingAMakerListsItsModelsAndTheSourceFolderFollows()
    {
        using (MainForm form = Start(1))
        {
            // The source folder is the protocol subfolder of the chosen model under the startup
            // path.
            Assert.Equal(Path.Combine(Application.StartupPath, "protocol\\TSMTC200\\"), Find(form, "srcFileEdit").Text);
            ((ComboBox)Find(form, "makerCombo")).SelectedIndex = 0;
            // After maker 0 is chosen, the model list reloads showing its first model, and the
            // source folder moves along with it.
            Assert.Equal("MP2000 series", Find(form, "modelCombo").Text);
            Assert.Equal(Path.Combine(Application.StartupPath, "protocol\\YAS_MPEE\\"), Find(form, "srcFileEdit").Text);
        }
    }

    [Fact]
    public void EnvironmentIsSavedToTheRegistryAndLanguageSetsTheResources()
    {
        EnvironmentInfo env = new EnvironmentInfo();
        env.Language = EnvironmentInfo.LANGUAGE_JA;
        // Setting Language switches the resource strings at once, with no new object needed.
        Assert.Equal("処理に成功しました", Resources.MSG_ProcessCompleted);
        env.Mode = ProcessMode.ExecFile;
        env.MakerIndex = 1;
        env.ModelIndex = 2;
        env.SetSrcFilename(ProcessMode.Send, "/tmp/src");
        env.SetDestFilename(ProcessMode.ExecFile, "/tmp/dest");
        // Mode, indexes, language and the per-mode file names are saved to the registry so that
        // the new instance below can load them.
        env.SaveToReg();

        env.Language = EnvironmentInfo.LANGUAGE_EN;
        Assert.Equal("The process completed.", Resources.MSG_ProcessCompleted);
        EnvironmentInfo loaded = new EnvironmentInfo();
        // The loaded instance applies its saved Japanese setting, which sets the UI culture back
        // to ja.
        Assert.Equal(EnvironmentInfo.LANGUAGE_JA, loaded.Language);
        Assert.Equal("ja", Thread.CurrentThread.CurrentUICulture.Name);
        Assert.Equal(ProcessMode.ExecFile, loaded.Mode);
        Assert.Equal(1, loaded.MakerIndex);
        Assert.Equal(2, loaded.ModelIndex);
        Assert.Equal("/tmp/src", loaded.GetSrcFilename(ProcessMode.Send));
        Assert.Equal("/tmp/dest", loaded.GetDestFilename(ProcessMode.ExecFile));
        // A mode with no saved file name reads as an empty string.
        Assert.Equal("", loaded.GetDestFilename(ProcessMode.Send));
    }

    [Fact]
    public void ExecuteTransCopiesFolderFilesOverwritingOrAFileAndRefusesCompression()
    {
        string src = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
        string dest = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
        Directory.CreateDirectory(src);
        Directory.CreateDirectory(dest);
        File.WriteAllText(Path.Combine(src, "module.bin"), "new");
        File.WriteAllText(Path.Combine(dest, "module.bin"), "old");
        string[] none = new string[0];
        Processor processor = new Processor(Application.StartupPath);

        // In ExecFile mode the source and destination are folders, and an existing file of the
        // same name is overwritten.
        processor.ExecuteTrans(ProcessMode.ExecFile, new Model("copy", none, none, none, none, none, none, ProcessType.CopyOnly), src, dest);
        Assert.Equal("new", File.ReadAllText(Path.Combine(dest, "module.bin")));
        // In Send mode the paths are single files, so the copy can take a new name.
        processor.ExecuteTrans(ProcessMode.Send, new Model("copy", none, none, none, none, new[] { "bin" }, new[] { "bin" }, ProcessType.CopyOnly),
            Path.Combine(src, "module.bin"), Path.Combine(dest, "copy.bin"));
        Assert.Equal("new", File.ReadAllText(Path.Combine(dest, "copy.bin")));
        // ZipCompress fails with NotSupportedException from ExecuteTrans.
        Assert.Throws<NotSupportedException>(() => processor.ExecuteTrans(ProcessMode.Send,
            new Model("zip", none, none, none, none, none, none, ProcessType.ZipCompress), src, dest));
    }

    [Fact]
    public void TransInfoReadsTheMakersOfALanguageAndVersionInfoItsFile()
    {
        TransInfo info = new TransInfo();
        // The language picks which makers are read; for ja the file gives one maker whose three
        // models use the copy, LHA and ZIP process types.
        info.LoadFromXml(Path.Combine(Application.StartupPath, "TransInfo.xml"), "ja");
        Assert.Equal("サンプルメーカー", info.Makers.Single().Name);
        Assert.Equal(new[] { ProcessType.CopyOnly, ProcessType.LhaCompress, ProcessType.ZipCompress },
            info.Makers[0].Models.Select(model => model.ProcessType).ToArray());
        Assert.Equal(new[] { "lzh" }, info.Makers[0].Models[1].GetDestExtentions(ProcessMode.Send));
        // A language that the file lacks throws PLCTransToolException.
        Assert.Throws<PLCTransToolException>(() => info.LoadFromXml(Path.Combine(Application.StartupPath, "TransInfo.xml"), "de"));

        Assert.Equal("1.0.0.0", new XmlVersionInfo().GetVersionString());
    }
}
