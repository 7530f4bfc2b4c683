''' <summary>
''' Opens the main window and checks its starting state: the two labels' texts, the Beginner button
''' text, and exactly 20 cells in Mines above 9.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub MainWindowShowsLevelOneBoard()
        Dim form = Start()
        Assert.Equal("020 \ 020", Ctl(Of Label)(form, "Label4").Text)
        Assert.Equal("00:00:00", Ctl(Of Label)(form, "Label5").Text)
        Assert.Equal("Beginner", Ctl(Of Control)(form, "Button2").Text)
        Dim count = 0
        For Each cell As Byte In Mines(form)
            If cell > 9 Then count += 1
        Next
        Assert.Equal(20, count)
        Finish(form)
    End Sub
End Class
