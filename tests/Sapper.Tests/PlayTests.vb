''' <summary>
''' Plays whole games on the real form through the Game and Board helpers. Each test starts a fresh
''' form, dismisses the splash with a first click, then uses the mine matrix and the display matrix
''' to pick cells. In the mine matrix, codes above 9 are mines and lower codes count mined
''' neighbours. In the display matrix, 12 is closed, a first right-click shows 13, a second shows
''' 14, and an opened cell shows its mine code. Each test checks fields read by reflection and the
''' Label4 counter and colour, and Finish closes every form before the next Start.
''' </summary>
Public Class PlayTests
    <Fact>
    Public Sub LeftClickOpensAreaRightClickCyclesMarksMineLoses()
        Dim form = Start()
        DismissSplash(form)
        ' Find returns (-1,-1) when no cell passes, so X + 1 = 0 proves every cell is still closed
        ' after the splash click.
        Assert.Equal(0, Find(form, Function(m, g) g <> 12).X + 1)
        ' A cell with mine code 0 has no mined neighbour, so one click must open its whole 3×3
        ' block, each cell showing its own count.
        Dim zero = Find(form, Function(m, g) m = 0)
        ClickCell(form, zero.X, zero.Y)
        Dim m0 = Mines(form), g0 = Shown(form)
        For x = Math.Max(0, zero.X - 1) To Math.Min(16, zero.X + 1)
            For y = Math.Max(0, zero.Y - 1) To Math.Min(20, zero.Y + 1)
                Assert.Equal(m0(x, y), g0(x, y))
            Next
        Next

        Dim safe = Find(form, Function(m, g) m < 10 AndAlso g = 12)
        Dim label4 = Ctl(Of Label)(form, "Label4")
        ' With 20 mines, a flag lowers the counter to 019, a question mark returns it to 020, and
        ' a third right-click closes the cell again. The fourth leaves a flag on a cell without a
        ' mine for the loss check below.
        ClickCell(form, safe.X, safe.Y, MouseButtons.Right)
        Assert.Equal(13, Shown(form)(safe.X, safe.Y))
        Assert.Equal("019 \ 020", label4.Text)
        ClickCell(form, safe.X, safe.Y, MouseButtons.Right)
        Assert.Equal(14, Shown(form)(safe.X, safe.Y))
        Assert.Equal("020 \ 020", label4.Text)
        ClickCell(form, safe.X, safe.Y, MouseButtons.Right)
        Assert.Equal(12, Shown(form)(safe.X, safe.Y))
        ClickCell(form, safe.X, safe.Y, MouseButtons.Right)

        Dim mine = Find(form, Function(m, g) m > 9)
        ' After the explosion, the wrongly flagged cell shows 15 and SavePosX/SavePosY hold the
        ' exploded cell. The mine shows its own code, and right-clicks no longer change marks.
        ClickCell(form, mine.X, mine.Y)
        Assert.True(CBool(Field(form, "GameOver")))
        Assert.Equal(Color.LightPink, label4.BackColor)
        Assert.Equal(15, Shown(form)(safe.X, safe.Y))
        Assert.Equal(mine.X, CInt(Field(form, "SavePosX")))
        Assert.Equal(mine.Y, CInt(Field(form, "SavePosY")))
        Assert.Equal(Mines(form)(mine.X, mine.Y), Shown(form)(mine.X, mine.Y))
        ClickCell(form, safe.X, safe.Y, MouseButtons.Right)
        Assert.Equal(15, Shown(form)(safe.X, safe.Y))
        Finish(form)
    End Sub

    <Fact>
    Public Sub OpeningEverySafeCellWins()
        Dim form = Start()
        DismissSplash(form)
        ' OpenSafeCells stops clicking once GameBlocked is set, so the win must block the game
        ' without setting GameOver.
        OpenSafeCells(form)
        Assert.True(CBool(Field(form, "GameBlocked")))
        Assert.False(CBool(Field(form, "GameOver")))
        Assert.Equal(Color.LightGreen, Ctl(Of Label)(form, "Label4").BackColor)
        Finish(form)
    End Sub

    <Fact>
    Public Sub GameTypeButtonsChooseOneTypeAndFoundCounterCounts()
        Dim form = Start()
        Dim types = {Ctl(Of mmvLibrary.Windows.Forms.Button)(form, "Button1"), Ctl(Of mmvLibrary.Windows.Forms.Button)(form, "Button8"), Ctl(Of mmvLibrary.Windows.Forms.Button)(form, "Button9")}
        ' The chosen type button is the one whose DefaultValue is False; pressing another button
        ' moves that state to it.
        Press(types(1))
        Assert.Equal({True, False, True}, types.Select(Function(b) b.DefaultValue).ToArray())
        Press(types(0))
        Assert.Equal({False, True, True}, types.Select(Function(b) b.DefaultValue).ToArray())
        Press(types(1))
        ' Button6 is driven through OnClick, not the OnMouseDown that Press uses by default.
        Press(Ctl(Of Control)(form, "Button6"), "OnClick")
        DismissSplash(form)
        OpenSafeCells(form)
        Assert.Equal(Color.LightGreen, Ctl(Of Label)(form, "Label4").BackColor)
        Finish(form)

        form = Start()
        Press(Ctl(Of Control)(form, "Button8"))
        Press(Ctl(Of Control)(form, "Button6"), "OnClick")
        DismissSplash(form)
        ' A mine whose neighbours are all opened counts as found.
        Dim lone = MineCells(form)(0)
        OpenAround(form, lone)
        Dim found = MineCells(form).Where(Function(p) Surrounded(form, p)).Count()
        Assert.True(found > 0)
        Assert.Equal(Format(20 - found, "000") & " \ 020", Ctl(Of Label)(form, "Label4").Text)
        Finish(form)
    End Sub

    <Fact>
    Public Sub DetectorWinsByClickingFoundMinesAndLosesOnAnEarlyMine()
        Dim form = Start()
        Press(Ctl(Of Control)(form, "Button9"))
        Press(Ctl(Of Control)(form, "Button6"), "OnClick")
        DismissSplash(form)
        ' The first mine in reading order, clicked while every cell is still closed, ends the game
        ' in this type.
        Dim first = Find(form, Function(m, g) m > 9)
        ClickCell(form, first.X, first.Y)
        Assert.True(CBool(Field(form, "GameOver")))
        Finish(form)

        form = Start()
        Press(Ctl(Of Control)(form, "Button9"))
        Press(Ctl(Of Control)(form, "Button6"), "OnClick")
        DismissSplash(form)
        OpenSafeCells(form)
        ' Here the win is checked only after every mine has been right-clicked and then
        ' left-clicked, and none of those clicks may end the game.
        For Each p In MineCells(form)
            ClickCell(form, p.X, p.Y, MouseButtons.Right)
        Next
        For Each p In MineCells(form)
            ClickCell(form, p.X, p.Y)
        Next
        Assert.False(CBool(Field(form, "GameOver")))
        Assert.Equal(Color.LightGreen, Ctl(Of Label)(form, "Label4").BackColor)
        Finish(form)
    End Sub
End Class
