/*
 * Tests the EasyCalcDialog parts that need no loaded project: the FunctionSelector mode buttons,
 * theApp's counted disabling of the main form and its typed views of it, and the registry-backed
 * install folder and application state. It also covers the node type rules and the error code
 * conversion. The selector and form tests show real forms, so they need a Windows Forms
 * environment.
 */
using System;
using System.Windows.Forms;
using EasyCalcDialog.Control;
using EasyCalcDialog.Data;
using EasyCalcDialog.Define;
using EasyCalcDialog.UnManaged;
using Microsoft.Win32;
using Xunit;

public class EasyCalcDialogTests
{
    /// <summary>
    /// Implementing SaveNPJFrame lets SaveMainForm cast the main form; the form is no other frame
    /// type, so OpenMainForm's cast fails.
    /// </summary>
    class SaveForm : Form, SaveNPJFrame
    {
        public bool Save(bool NewFile, bool IsHistoryDialogShow) { return true; }
    }

    [Fact]
    public void FunctionSelectorSwitchesModeAndRaisesModeChangedOnlyOnAChange()
    {
        using (Form form = new Form())
        {
            FunctionSelector selector = new FunctionSelector();
            form.Controls.Add(selector);
            form.Show();
            // Buttons are looked up by control name, and an unknown name returns null.
            Button calc = (Button)selector.Controls["btnCalcMode"];
            Button symbol = (Button)selector.Controls["btnSymbolSelectMode"];
            Assert.NotNull(calc.Image);
            Assert.NotNull(symbol.Image);
            int changes = 0;
            selector.ModeChanged += delegate { changes++; };

            // The selector starts in calc mode, so clicking calc raises nothing; ModeChanged fires
            // only when the mode actually changes.
            calc.PerformClick();
            Assert.Equal(0, changes);
            symbol.PerformClick();
            Assert.Equal(FunctionSelector.FunctionMode.SymbolSelectMode, selector.Mode);
            // The active mode's button is drawn flat and the other one standard.
            Assert.Equal(FlatStyle.Flat, symbol.FlatStyle);
            Assert.Equal(FlatStyle.Standard, calc.FlatStyle);
            symbol.PerformClick();
            Assert.Equal(1, changes);
            calc.PerformClick();
            Assert.Equal(FunctionSelector.FunctionMode.CalcMode, selector.Mode);
            Assert.Equal(2, changes);
        }
    }

    [Fact]
    public void TheAppEnablesTheMainFormOnlyAfterEveryDisableAndCastsTheFrame()
    {
        using (SaveForm form = new SaveForm())
        {
            theApp.MainForm = form;
            // Disables are counted: after two, one Enable leaves the form disabled and the second
            // Enable re-enables it.
            theApp.Disable();
            theApp.Disable();
            theApp.Enable();
            Assert.False(form.Enabled);
            theApp.Enable();
            Assert.True(form.Enabled);
            // An Enable with no Disable pending is not banked, so the next single Disable still
            // disables the form.
            theApp.Enable();
            theApp.Disable();
            Assert.False(form.Enabled);
            theApp.Enable();
            Assert.True(form.Enabled);

            Assert.Same(form, theApp.SaveMainForm);
            // The getter throws because SaveForm is not of the type that OpenMainForm casts to.
            Assert.Throws<InvalidCastException>(() => theApp.OpenMainForm);
            theApp.MainForm = null;
            // With no main form, the device monitor view is null rather than an exception.
            Assert.Null(theApp.DeviceMonitorForm);
        }
    }

    [Fact]
    public void ApplicationInfoReadsTheInstallFolderFromTheRegistryAndKeepsTheState()
    {
        // Passing false keeps the delete silent when the key is absent, so the test starts with no
        // install folder.
        Registry.LocalMachine.DeleteSubKeyTree(APSTApplicationInfo.sRegKeyTargetDir, false);
        // A missing key gives an empty path, not null.
        Assert.Equal("", APSTApplicationInfo.GetStartUpPath());
        using (RegistryKey key = Registry.LocalMachine.CreateSubKey(APSTApplicationInfo.sRegKeyTargetDir))
        {
            key.SetValue(APSTApplicationInfo.sRegNameTargetDir, "/opt/proserver/");
        }
        // The value comes back verbatim, trailing slash included.
        Assert.Equal("/opt/proserver/", APSTApplicationInfo.GetStartUpPath());
        Registry.LocalMachine.DeleteSubKeyTree(APSTApplicationInfo.sRegKeyTargetDir);

        Assert.False(APSTApplicationInfo.IsAppOperation());
        APSTApplicationInfo.SetApplicationState(ApplicationState.Operation);
        Assert.True(APSTApplicationInfo.IsAppOperation());
        Assert.Equal(ApplicationState.Operation, APSTApplicationInfo.GetApplicationState());
    }

    [Fact]
    public void NodeTypeRulesKeepListedPanelsAndMaskTheRest()
    {
        // Node type 0x23 is normalized to EX_PC_HMI, listed types pass through unchanged, and
        // ERROR is reduced to 0x0F.
        Assert.Equal(NodeTypeNumberEx.EX_PC_HMI, NodeTypeExUtl.RegularNodeTypeNumberEx((NodeTypeNumberEx)0x23));
        Assert.Equal(NodeTypeNumberEx.EX_GP4000, NodeTypeExUtl.RegularNodeTypeNumberEx(NodeTypeNumberEx.EX_GP4000));
        Assert.Equal((NodeTypeNumberEx)0x0F, NodeTypeExUtl.RegularNodeTypeNumberEx(NodeTypeNumberEx.ERROR));

        Assert.True(NodeTypeExUtl.IsAGP(NodeTypeNumberEx.EX_LT));
        Assert.True(NodeTypeExUtl.IsAGP((NodeTypeNumberEx)0x11));
        Assert.False(NodeTypeExUtl.IsAGP(NodeTypeNumberEx.EX_GP));
        Assert.False(NodeTypeExUtl.IsAGP(NodeTypeNumberEx.EX_ProServerEX));

        Assert.True(NodeTypeExUtl.CanUseTag(NodeTypeNumberEx.EX_SP5000));
        Assert.True(NodeTypeExUtl.CanUseTag((NodeTypeNumberEx)0x13));
        Assert.False(NodeTypeExUtl.CanUseTag(NodeTypeNumberEx.EX_LT));
        Assert.False(NodeTypeExUtl.CanUseTag(NodeTypeNumberEx.EX_GP3000));
    }

    [Fact]
    public void ConvertErrCodeKeepsTheBitsOfTheNativeCode()
    {
        // The int's bits are reread as unsigned: -1 gives all ones, and a negative native code
        // keeps its hex value.
        Assert.Equal(0xFFFFFFFFu, ProEasyLib.ConvertErrCode(-1));
        Assert.Equal(0xC0B00067u, ProEasyLib.ConvertErrCode(unchecked((int)0xC0B00067)));
        Assert.Equal(5u, ProEasyLib.ConvertErrCode(5));
    }
}
