Imports System.IO
Imports Handling
Imports Xunit

' The forms of both programs share one display: the tests take turns.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class HandlingTests

    ''' <summary>Starts Handling's form on a runtime answering on port 9800.</summary>
    Private Shared Function Start() As Form1
        ' Each call gets a fresh temporary file, so no test reuses a settings file from an earlier
        ' test.
        Dim settings = Path.GetTempFileName()
        ' These lines hold the values the tests check: start_state 1 reads back as "Online", the
        ' screens list fills CB_DispScreen with 5 selected, and the first number of screen_state
        ' is ScreenState's index 1.
        File.WriteAllLines(settings, {"port 9800", "start_state 1", "screens 1 2 5 10", "screen 5",
            "screen_state 1 100 50 640 480", "file line1.prx", "comment Packing", "created 2026/12/01",
            "updated 2026/12/15", "downloaded 2026/12/16", "hmi_editor 4.09", "control_editor 4.10", "person Yamada"})
        ' The variable applies to the whole process and is set before the form is built, so it
        ' names this test's file during construction.
        Environment.SetEnvironmentVariable("RTCTRLAPI_SETTINGS", settings)
        Dim form As New Form1()
        ' Button.PerformClick does nothing unless the button can be selected, and that needs the
        ' form to be shown.
        form.Show()
        Return form
    End Function

    <Fact>
    Public Sub Status1GetsTheStartStateAndGetsAndSetsTheShownScreen()
        Using form = Start()
            form.Bt_GetStartState.PerformClick()
            Assert.Equal("Online", form.StartState.Text)
            form.GetDispScreen.PerformClick()
            Assert.Equal({1, 2, 5, 10}, form.CB_DispScreen.Items.Cast(Of Integer)())
            Assert.Equal(5, form.CB_DispScreen.SelectedItem)
            form.CB_DispScreen.Text = "10"
            form.SetDispScreen.PerformClick()
            ' Moving the selection away before reading proves that 10 comes back from the runtime
            ' and not from the combo's own state.
            form.CB_DispScreen.SelectedIndex = 0
            form.GetDispScreen.PerformClick()
            Assert.Equal(10, form.CB_DispScreen.SelectedItem)
        End Using
    End Sub

    <Fact>
    Public Sub Status2GetsAndSetsTheScreenState()
        Using form = Start()
            ' A button on a tab page that is not selected is hidden, so PerformClick would ignore
            ' it.
            form.TabControl1.SelectedTab = form.TabPage4
            form.BT_GetScreenState.PerformClick()
            Assert.Equal(1, form.ScreenState.SelectedIndex)
            form.ScreenState.SelectedIndex = 2
            form.PosX.Text = "10"
            form.PosY.Text = "20"
            form.TX_Width.Text = "800"
            form.TX_Height.Text = "600"
            form.BT_SetScreenState.PerformClick()
            ' Resetting to 0 means the next read must bring index 2 back from the runtime.
            form.ScreenState.SelectedIndex = 0
            form.BT_GetScreenState.PerformClick()
            Assert.Equal(2, form.ScreenState.SelectedIndex)
        End Using
    End Sub

    <Fact>
    Public Sub InformationFillsTheProjectBoxesEndsTheRuntimeAndClosingCleansUp()
        ' There is no Using block here because the test closes the form itself and checks the
        ' runtime handle afterwards.
        Dim form = Start()
        form.TabControl1.SelectedTab = form.TabPage3
        form.GetProjectInfo.PerformClick()
        Assert.Equal({"line1.prx", "Packing", "2026/12/01", "2026/12/15", "4.09", "Yamada"},
            {form.Prj_File.Text, form.Prj_Comment.Text, form.Prj_Date.Text, form.Prj_LastDate.Text, form.Prj_HMI.Text, form.Prj_Person.Text})
        form.StopWinGP_Q.PerformClick()
        form.TabControl1.SelectedTab = form.TabPage1
        form.Bt_GetStartState.PerformClick()
        Assert.Equal("Ending", form.StartState.Text)

        ' Closing the form must take the handle for port 9800 from nonzero to zero.
        Assert.NotEqual(0, GetRuntimeHandle(9800))
        form.Close()
        Assert.Equal(0, GetRuntimeHandle(9800))
    End Sub

End Class
