''' <summary>
''' Writes a records file in the game's binary layout before Start, then reads ListView1's rows and
''' the best times held by HS through reflection, after wins, restarts and clears. Restarts use
''' kept:=True, so the file the form left behind is read rather than rewritten. BestTimes gives
''' three level best times, each with a 1-based row number (0 when the level has no row), then the
''' custom level's best time alone.
''' </summary>
Public Class RecordsTests
    ' A records file: rows of (name, "hh:mm:ss", level code, type code, timed-mine seconds or -1),
    ' then the custom level's best time.
    Private Shared Function RecordsData(ByVal custom As TimeSpan, ParamArray rows As Object()()) As Byte()
        ' The leading byte is the row count. Each row holds a 4-byte little-endian name length,
        ' the UTF-16 name, three time bytes, level and type bytes, a 4-byte seconds value and a
        ' zero byte.
        Dim stream As New MemoryStream, w As New BinaryWriter(stream)
        w.Write(CByte(rows.Length))
        For Each row In rows
            Dim name = Text.Encoding.Unicode.GetBytes(CStr(row(0)))
            w.Write(name.Length) : w.Write(name)
            Dim t = TimeSpan.Parse(CStr(row(1)))
            w.Write(CByte(t.Hours)) : w.Write(CByte(t.Minutes)) : w.Write(CByte(t.Seconds))
            w.Write(CByte(row(2))) : w.Write(CByte(row(3))) : w.Write(CInt(row(4))) : w.Write(CByte(0))
        Next
        ' With no rows the custom time is left out, which matches the single zero byte Start
        ' writes by default.
        If rows.Length > 0 Then w.Write(CByte(custom.Hours)) : w.Write(CByte(custom.Minutes)) : w.Write(CByte(custom.Seconds))
        Return stream.ToArray()
    End Function

    Private Shared Function Rows(ByVal form As Sapper.Sapper) As String()
        Return Ctl(Of ListView)(form, "ListView1").Items.Cast(Of ListViewItem).Select(Function(i) String.Join(",", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))).ToArray()
    End Function

    Private Shared Function BestTimes(ByVal form As Sapper.Sapper) As String()
        Dim hs = Field(form, "HS")
        Dim times = DirectCast(hs.GetType().GetField("Time").GetValue(hs), Date())
        Dim refs = DirectCast(hs.GetType().GetField("RefPosInTable").GetValue(hs), Byte())
        ' For example, in the first test Bob (level 1) stands at row 2 and Ann (level 2) at row 1.
        ' That gives "00:00:03#2" and "00:00:05#1", then "#0" for the level with no row.
        Return Enumerable.Range(0, 4).Select(Function(i) times(i).ToString("HH:mm:ss") & If(i < 3, "#" & refs(i), "")).ToArray()
    End Function

    <Fact>
    Public Sub WinEntersItsRowInPlaceWithTheEditedNameAndTheTableIsKept()
        Dim form = Start(records:=RecordsData(TimeSpan.Zero, {"Ann", "00:00:05", 2, 1, -1}, {"Bob", "00:00:03", 1, 0, 42}))
        ' Level codes 1 and 2 and type codes 0 and 1 show as these words; -1 seconds shows as
        ' "---.-" and 42 as "042.0".
        Assert.Equal({"Ann,00:00:05,Amateur,Counter of found mines,---.-", "Bob,00:00:03,Beginner,Classic: counter of flags,042.0"}, Rows(form))
        Assert.Equal({"00:00:03#2", "00:00:05#1", "00:00:00#0", "00:00:00"}, BestTimes(form))
        DismissSplash(form)
        OpenSafeCells(form)
        Assert.True(Ctl(Of Panel)(form, "Panel5").Visible)
        Dim list = Ctl(Of ListView)(form, "ListView1")
        ' No Tick runs, so the win takes 00:00:00 and its Beginner row goes in at index 1, ahead
        ' of Bob's slower row. It is highlighted green and its name is open for editing.
        Assert.Equal({"Ann,00:00:05,Amateur,Counter of found mines,---.-", "Player,00:00:00,Beginner,Classic: counter of flags,---.-", "Bob,00:00:03,Beginner,Classic: counter of flags,042.0"}, Rows(form))
        Assert.Equal(Color.FromArgb(192, 255, 192), list.Items(1).BackColor)
        Assert.True(list.LabelEdit)
        ' A 300-character name is cut to 254 characters.
        Run(list, "OnAfterLabelEdit", New LabelEditEventArgs(1, New String("n"c, 300)))
        Assert.Equal(254, list.Items(1).Text.Length)
        Finish(form)

        form = Start(kept:=True)
        Assert.Equal(New String("n"c, 254) & ",00:00:00,Beginner,Classic: counter of flags,---.-", Rows(form)(1))
        Assert.Equal(Color.FromArgb(192, 255, 192), Ctl(Of ListView)(form, "ListView1").Items(1).BackColor)
        ' Bob now stands at row 3, so the level-1 best time refers to the new row 2.
        Assert.Equal({"00:00:00#2", "00:00:05#1", "00:00:00#0", "00:00:00"}, BestTimes(form))
        Finish(form)
    End Sub

    <Fact>
    Public Sub BestTimeIsTheFastestRowOfItsLevelWhereverItStands()
        ' The fastest Beginner time sits in the middle row, so the best time is found by time, not
        ' by position.
        Dim form = Start(records:=RecordsData(TimeSpan.Zero, {"Cy", "00:00:09", 1, 0, -1}, {"Bob", "00:00:03", 1, 0, -1}, {"Dan", "00:00:07", 1, 0, -1}))
        Assert.Equal("00:00:03#2", BestTimes(form)(0))
        Finish(form)
    End Sub

    <Fact>
    Public Sub FullTableDropsItsLastRowForABetterTime()
        ' Builds 22 Beginner rows timed 00:01:01 to 00:01:22. A win at 00:00:00 goes first and P22
        ' is dropped, so the table stays at 22 rows with P21 last.
        Dim full = Enumerable.Range(1, 22).Select(Function(i) New Object() {"P" & i, "00:01:" & Format(i, "00"), 1, 0, -1}).ToArray()
        Dim form = Start(records:=RecordsData(TimeSpan.Zero, full))
        DismissSplash(form)
        OpenSafeCells(form)
        Assert.Equal(22, Rows(form).Length)
        Assert.StartsWith("Player,00:00:00", Rows(form)(0))
        Assert.StartsWith("P21,", Rows(form)(21))
        Finish(form)
    End Sub

    <Fact>
    Public Sub CustomWinsKeepTheirBestTimeAcrossStartsAndEnterNoRow()
        Dim form = Start(records:=RecordsData(New TimeSpan(0, 5, 0), {"Bob", "00:00:03", 1, 0, -1}))
        ' Button5 chooses the custom level, which the config keeps for the next start.
        Press(Ctl(Of Control)(form, "Button5"))
        Finish(form)
        form = Start(kept:=True)
        Assert.Equal("00:05:00", BestTimes(form)(3))
        DismissSplash(form)
        ' 18 calls to Timer1_Tick make the win read 00:00:02, beating the kept 00:05:00, yet the
        ' table still holds only Bob's row.
        Tick(form, 18)
        OpenSafeCells(form)
        Assert.Equal("00:00:02", BestTimes(form)(3))
        Assert.Single(Rows(form))
        Finish(form)
    End Sub

    <Fact>
    Public Sub DamagedFileShowsTheLoadMessageAndTheGameStarts()
        Dim form As Sapper.Sapper = Nothing
        ' Start runs inside Answer, so the message box the form shows while loading is answered OK
        ' and its text returned. The game must then start with its usual counter.
        Dim message = Answer(DialogResult.OK, Sub() form = Start(records:={3, 9}))
        Assert.Contains("The records table could not be loaded.", message)
        Assert.Equal("020 \ 020", Ctl(Of Label)(form, "Label4").Text)
        Finish(form)
    End Sub

    <Fact>
    Public Sub ClearAsksAndEmptiesTheTableOnlyOnYes()
        Dim form = Start(records:=RecordsData(TimeSpan.Zero, {"Bob", "00:00:03", 1, 0, -1}))
        Dim clear = Ctl(Of Control)(form, "Button7")
        ' Answering No leaves the row and the file in place; Yes empties the table, deletes the
        ' file and disables the button.
        Assert.Contains("Clear the whole records table?", Answer(DialogResult.No, Sub() Press(clear, "OnMouseUp")))
        Assert.Single(Rows(form))
        Assert.True(File.Exists(RecordsFile))
        Answer(DialogResult.Yes, Sub() Press(clear, "OnMouseUp"))
        Assert.Empty(Rows(form))
        Assert.False(File.Exists(RecordsFile))
        Assert.False(clear.Enabled)
        Finish(form)
    End Sub
End Class
