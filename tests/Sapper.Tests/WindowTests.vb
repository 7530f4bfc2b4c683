Imports mmvLibrary.Dialogs

Public Class WindowTests
    <Fact>
    Public Sub AboutButtonShowsAuthorVersionBuildDateLicenceAndEmail()
        Dim form = Start()
        Press(Ctl(Of Control)(form, "ImageButton4"), "OnMouseUp")
        ' Single makes the test fail unless exactly one About form is open after the press.
        Dim about = Application.OpenForms.OfType(Of About)().Single()
        ' The texts of all the dialog's controls are joined with "|", so each Contains below
        ' matches whichever control holds the text.
        Dim texts = String.Join("|", about.Controls.Cast(Of Control).Select(Function(c) c.Text))
        Assert.Contains("Code and design: Petr Sidorov", texts)
        Assert.Contains("Version: " & Application.ProductVersion, texts)
        Assert.Contains("Build date: 07.12.2004", texts)
        Assert.Contains("without warranty", texts)
        Assert.Contains("author@mail.example", texts)
        ' Clicking the dialog's only button must take it out of OpenForms, as the next check
        ' requires.
        about.Controls.OfType(Of System.Windows.Forms.Button)().Single().PerformClick()
        Assert.Empty(Application.OpenForms.OfType(Of About)())
        Finish(form)
    End Sub

    <Fact>
    Public Sub MinimizeAndCloseButtonsWorkAndClosingSaves()
        Dim form = Start()
        form.Location = New Point(30, 20)
        Press(Ctl(Of Control)(form, "ImageButton5"), "OnMouseUp")
        ' With no window manager under Xvfb, Mono's WindowState reads the X window back as
        ' Normal; the state the form asked for is kept in its window_state field.
        Dim asked = GetType(Form).GetField("window_state", BindingFlags.NonPublic Or BindingFlags.Instance)
        ' If the private field is absent, the public WindowState is checked instead.
        Assert.Equal(FormWindowState.Minimized, If(asked Is Nothing, form.WindowState, asked.GetValue(form)))
        Press(Ctl(Of Control)(form, "ImageButton6"), "OnMouseUp")
        Assert.True(form.IsDisposed)
        Assert.True(File.Exists(ConfigFile))
        ' Closing must dispose the form and write both files, the records file holding exactly one
        ' zero byte.
        Assert.Equal({CByte(0)}, File.ReadAllBytes(RecordsFile))
    End Sub

    <Fact>
    Public Sub DraggingTheTopStripMovesTheWindow()
        Dim form = Start()
        form.Location = New Point(100, 100)
        ' Each grab drags 50 right and 30 down, yet the expected end (150, 130) is only one such
        ' step from (100, 100), so the grab 100 pixels down must leave the form in place.
        For Each grab In {New Point(100, 10), New Point(100, 100)}
            ' The cursor is set to the screen point that matches the event's client coordinates,
            ' offset by the form's current Left and Top.
            Cursor.Position = New Point(form.Left + grab.X, form.Top + grab.Y)
            Run(form, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, grab.X, grab.Y, 0))
            Cursor.Position = New Point(form.Left + grab.X + 50, form.Top + grab.Y + 30)
            Run(form, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, grab.X + 50, grab.Y + 30, 0))
            Run(form, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, grab.X + 50, grab.Y + 30, 0))
        Next
        Assert.Equal(New Point(150, 130), form.Location)
        Finish(form)
    End Sub
End Class
