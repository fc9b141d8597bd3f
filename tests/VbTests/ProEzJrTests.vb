Imports Xunit

Public Class ProEzJrTests

    ''' <summary>
    ''' Searches every nested container and takes the first match, so a missing name throws instead
    ''' of returning Nothing.
    ''' </summary>
    Private Shared Function Find(form As Form, name As String) As Control
        Return form.Controls.Find(name, True)(0)
    End Function

    <Fact>
    Public Sub WriteTabPutsEachBoxIntoItsSlotAndReadTabReadsItBack()
        ' box, write button, read button, value
        Dim slots = {
            {"Bit", "WriteBit", "ReadBit", "1"},
            {"16", "Write16", "Read16", "-1234"},
            {"32", "Write32", "Read32", "123456789"},
            {"Float", "WriteFloat", "ReadFloat", "3.25"},
            {"Double", "WriteDouble", "ReadDouble", "2.718281828"},
            {"Str", "WriteString", "ReadStr", "Hello GP"}}
        Using form As New ProEzJr.Form1()
            form.Show()
            ' All writes finish before any read, so each read button must return its own slot's
            ' value and not the last one written.
            For i = 0 To slots.GetLength(0) - 1
                Find(form, "WBuf_" & slots(i, 0)).Text = slots(i, 3)
                CType(Find(form, slots(i, 1)), Button).PerformClick()
            Next
            ' The read phase runs with TabPage1 selected, because PerformClick ignores buttons on
            ' a hidden tab.
            CType(Find(form, "TabControl1"), TabControl).SelectedTab = CType(Find(form, "TabPage1"), TabPage)
            For i = 0 To slots.GetLength(0) - 1
                CType(Find(form, slots(i, 2)), Button).PerformClick()
                ' The text must match exactly, so the float and double values have to round-trip
                ' with no change in their digits.
                Assert.Equal(slots(i, 3), Find(form, "Buf_" & slots(i, 0)).Text)
            Next
        End Using
    End Sub

End Class
