Imports mmvLibrary.Windows.Forms
Imports mmvLibrary.HelperClasses

Public Class PropertiesTests
    ' The editor of Properties item i, as the user finds it on the Properties panel.
    Private Shared Function Editor(Of T As Control)(ByVal form As Sapper.Sapper, ByVal i As Integer) As T
        Return Ctl(Of Properties)(form, "Properties1").Controls.OfType(Of T).First(Function(c) Equals(c.Tag, i))
    End Function

    ''' <summary>
    ''' Expected state after the edits below: texts of language 1, tooltips off, item 7's colour on
    ''' ListView1, item 14's colour on Label5, item 8's text, and item 23's number as the sound
    ''' volume with sound off.
    ''' </summary>
    Private Shared Sub CheckSettings(ByVal form As Sapper.Sapper)
        Assert.Equal("Новичок", Ctl(Of Control)(form, "Button2").Text)
        Assert.Equal("Игра", Ctl(Of Control)(form, "ImageButton1").Text)
        Assert.Equal("Имя", Ctl(Of ListView)(form, "ListView1").Columns(0).Text)
        Assert.Equal("Язык", Ctl(Of Properties)(form, "Properties1").Items(0).Text)
        Assert.False(DirectCast(Field(form, "ToolTip1"), ToolTip).Active)
        Assert.Equal(Color.Red, Ctl(Of ListView)(form, "ListView1").BackColor)
        Assert.Equal(Color.Green, Ctl(Of Label)(form, "Label5").ForeColor)
        Assert.Equal("Eve", Ctl(Of Properties)(form, "Properties1").Items(8).Value)
        Dim sound = DirectCast(Field(form, "Sound"), DXSound)
        Assert.Equal(30, sound.GlobalVolume)
        Assert.False(sound.Enabled)
    End Sub

    <Fact>
    Public Sub EveryKindOfEditorTakesEffectAtOnceAndAfterRestart()
        Dim form = Start()
        ' There are 25 items, so every index from 0 to 24 used below exists.
        Assert.Equal(25, Ctl(Of Properties)(form, "Properties1").Items.Count)
        Press(Ctl(Of Control)(form, "ImageButton3"))
        ' Setting an editor after the panel is built goes through the stub's Edited, which raises
        ' ChangeValue; changes made while Rebuild runs are ignored. For a yes/no item, index 1 is
        ' "No", so the value becomes False.
        Editor(Of ComboBox)(form, 0).SelectedIndex = 1
        Editor(Of ComboBox)(form, 4).SelectedIndex = 1
        ' Tooltips are still active after item 4 changes; they must turn off only once item 3
        ' changes on the next line.
        Assert.True(DirectCast(Field(form, "ToolTip1"), ToolTip).Active)
        Editor(Of ComboBox)(form, 3).SelectedIndex = 1
        Editor(Of Label)(form, 7).BackColor = Color.Red
        Editor(Of TextBox)(form, 8).Text = "Eve"
        Editor(Of Label)(form, 14).BackColor = Color.Green
        Editor(Of System.Windows.Forms.NumericUpDown)(form, 23).Value = 30
        Editor(Of ComboBox)(form, 24).SelectedIndex = 1
        CheckSettings(form)
        Finish(form)
        ' kept:=True skips deleting the config file, so the restarted form must read every setting
        ' back.
        form = Start(kept:=True)
        CheckSettings(form)
        Finish(form)
    End Sub

    <Fact>
    Public Sub LanguageSwitchesDuringPauseAndRowsTakeNewColoursAndNames()
        Dim form = Start()
        DismissSplash(form)
        ' Releasing the mouse on Label4 during play pauses the game. The language is then switched
        ' while GamePause is set, and the pause text must already be that of language 1.
        Run(Ctl(Of Label)(form, "Label4"), "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 2, 2, 0))
        Assert.True(CBool(Field(form, "GamePause")))
        Editor(Of ComboBox)(form, 0).SelectedIndex = 1
        Assert.Equal("ПАУЗА", Field(form, "Lang").GetType().GetField("Pause").GetValue(Field(form, "Lang")))
        Finish(form)

        ' The row from this file must take item 9's colour at once. After the language switch and
        ' a restart, its level and type columns must read like Button2 and Button1 in the new
        ' language.
        form = Start(records:={1, 2, 0, 0, 0, 65, 0, 0, 0, 9, 1, 0, 255, 255, 255, 255, 0, 0, 0, 0})
        Editor(Of Label)(form, 9).BackColor = Color.Yellow
        Assert.Equal(Color.Yellow, Ctl(Of ListView)(form, "ListView1").Items(0).BackColor)
        Editor(Of ComboBox)(form, 0).SelectedIndex = 1
        Finish(form)
        form = Start(kept:=True)
        Dim row = Ctl(Of ListView)(form, "ListView1").Items(0)
        Assert.Equal({Ctl(Of Control)(form, "Button2").Text, Ctl(Of Control)(form, "Button1").Text}, {row.SubItems(2).Text, row.SubItems(3).Text})
        Finish(form)
    End Sub

    <Fact>
    Public Sub QuestionMarksOffLeaveFlagAndClosedInTheCycle()
        Dim form = Start()
        ' With item 1 at index 1, a second right-click takes a flag straight back to closed (12),
        ' skipping the question mark.
        Editor(Of ComboBox)(form, 1).SelectedIndex = 1
        DismissSplash(form)
        Dim cell = MineCells(form)(0)
        ClickCell(form, cell.X, cell.Y, MouseButtons.Right)
        Assert.Equal(13, Shown(form)(cell.X, cell.Y))
        ClickCell(form, cell.X, cell.Y, MouseButtons.Right)
        Assert.Equal(12, Shown(form)(cell.X, cell.Y))
        Finish(form)
    End Sub

    <Fact>
    Public Sub OptionsAreKeptInTheConfigFile()
        Dim form = Start()
        Press(Ctl(Of Control)(form, "Button4"))
        Press(Ctl(Of Control)(form, "Button9"))
        ' The stub's OnClick toggles Checked only while the box is enabled.
        Run(Ctl(Of CheckBox)(form, "CheckBox1"), "OnClick", EventArgs.Empty)
        Run(Ctl(Of CheckBox)(form, "CheckBox2"), "OnClick", EventArgs.Empty)
        form.Location = New Point(50, 40)
        Ctl(Of Properties)(form, "Properties1").SplitterPos = 200
        Finish(form)
        form = Start(kept:=True)
        ' Button4 and Button9 keep their chosen state (DefaultValue False). Button4 also keeps its
        ' focus border, and its level shows 40 mines on the counter.
        Assert.False(Ctl(Of Button)(form, "Button4").DefaultValue)
        Assert.True(Ctl(Of Button)(form, "Button4").Border.ForceShowBorderByFocus)
        Assert.False(Ctl(Of Button)(form, "Button9").DefaultValue)
        Assert.True(Ctl(Of CheckBox)(form, "CheckBox1").Checked)
        Assert.True(Ctl(Of CheckBox)(form, "CheckBox2").Checked)
        Assert.Equal(New Point(50, 40), form.Location)
        Assert.Equal(200, Ctl(Of Properties)(form, "Properties1").SplitterPos)
        Assert.Equal("040 \ 040", Ctl(Of Label)(form, "Label4").Text)

        Press(Ctl(Of Control)(form, "Button5"))
        ' The stub keeps a Value set from code without clamping it, so the 10 read after the
        ' restart comes from the form's own handling of the 50. NumericUpDown2, never touched
        ' here, reads 300.
        Ctl(Of NumericUpDown)(form, "NumericUpDown1").Value = "50"
        Finish(form)
        form = Start(kept:=True)
        Assert.Equal("10", Ctl(Of NumericUpDown)(form, "NumericUpDown1").Value)
        Assert.Equal("300", Ctl(Of NumericUpDown)(form, "NumericUpDown2").Value)
        Finish(form)
    End Sub
End Class
