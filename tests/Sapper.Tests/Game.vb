' Starts the real form in the test's output folder and plays it as a player does.
Public Module Game
    Public ReadOnly ConfigFile As String = Path.Combine(Application.StartupPath, "Sapper_ConfigFile.xml")
    Public ReadOnly RecordsFile As String = Path.Combine(Application.StartupPath, "TableRecords.dat")
    Private Const Hidden As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    ' A first start: no options kept and the given (else an empty) records table, unless kept.
    Public Function Start(Optional ByVal kept As Boolean = False, Optional ByVal records As Byte() = Nothing) As Sapper.Sapper
        If Not kept Then
            File.Delete(ConfigFile)
            File.WriteAllBytes(RecordsFile, If(records, {CByte(0)}))
        End If
        Dim form As New Sapper.Sapper
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    ' Runs the action and gives the message box it shows this answer; returns the box's text.
    Public Function Answer(ByVal result As DialogResult, ByVal action As Action) As String
        Dim text As String = Nothing
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   For Each box As Form In Application.OpenForms
                                       If box.GetType().Name = "MessageBoxForm" Then
                                           text = String.Join("|", box.GetType().GetFields(Hidden).Select(Function(f) TryCast(f.GetValue(box), String)))
                                           timer.Stop()
                                           box.DialogResult = result
                                           Exit For
                                       End If
                                   Next
                               End Sub
        timer.Start()
        action()
        timer.Dispose()
        Return text
    End Function

    ' Closes the form as the player does, and stops its pause animation, which the form leaves
    ' running on a timer of its own after it is closed.
    Public Sub Finish(ByVal form As Sapper.Sapper)
        form.Close()
        Dim animation = Field(form, "PauseAnimation")
        DirectCast(animation.GetType().GetField("AnimationTimer").GetValue(animation), Timer).Enabled = False
    End Sub

    Public Function Ctl(Of T As Control)(ByVal form As Form, ByVal name As String) As T
        Return DirectCast(form.Controls.Find(name, True)(0), T)
    End Function

    Public Function Field(ByVal form As Sapper.Sapper, ByVal name As String) As Object
        Return GetType(Sapper.Sapper).GetField(name, Hidden).GetValue(form)
    End Function

    Public Sub SetField(ByVal form As Sapper.Sapper, ByVal name As String, ByVal value As Object)
        GetType(Sapper.Sapper).GetField(name, Hidden).SetValue(form, value)
    End Sub

    Public Function Run(ByVal target As Object, ByVal name As String, ParamArray args As Object()) As Object
        Return target.GetType().GetMethod(name, Hidden).Invoke(target, args)
    End Function

    ' Mine matrix and display matrix, indexed (column, row).
    Public Function Mines(ByVal form As Sapper.Sapper) As Byte(,)
        Return DirectCast(Field(form, "mMatrix"), Byte(,))
    End Function

    Public Function Shown(ByVal form As Sapper.Sapper) As Byte(,)
        Return DirectCast(Field(form, "gMatrix"), Byte(,))
    End Function

    ' Places the pointer over a cell and releases a mouse button on the form.
    Public Sub ClickCell(ByVal form As Sapper.Sapper, ByVal x As Integer, ByVal y As Integer, Optional ByVal button As MouseButtons = MouseButtons.Left)
        Cursor.Position = New Point(form.Left + 40 + x * 17 + 8, form.Top + 63 + y * 17 + 8)
        Run(form, "OnMouseUp", New MouseEventArgs(button, 1, 40 + x * 17 + 8, 63 + y * 17 + 8, 0))
    End Sub

    ' The first click only dismisses the splash.
    Public Sub DismissSplash(ByVal form As Sapper.Sapper)
        ClickCell(form, 0, 0)
    End Sub

    Public Sub Press(ByVal control As Control, Optional ByVal name As String = "OnMouseDown")
        Run(control, name, New MouseEventArgs(MouseButtons.Left, 1, 2, 2, 0))
    End Sub
End Module

Public Module Board
    ' The first cell, in reading order, whose mine code and display code pass the test.
    Public Function Find(ByVal form As Sapper.Sapper, ByVal test As Func(Of Byte, Byte, Boolean)) As Point
        Dim m = Mines(form), g = Shown(form)
        For y = 0 To 20
            For x = 0 To 16
                If test(m(x, y), g(x, y)) Then Return New Point(x, y)
            Next
        Next
        Return New Point(-1, -1)
    End Function

    ' Left-clicks every closed cell without a mine.
    Public Sub OpenSafeCells(ByVal form As Sapper.Sapper)
        Dim m = Mines(form), g = Shown(form)
        For y = 0 To 20
            For x = 0 To 16
                If m(x, y) < 10 AndAlso g(x, y) = 12 AndAlso Not CBool(Field(form, "GameBlocked")) Then ClickCell(form, x, y)
            Next
        Next
    End Sub

    ' The mines in the order the game placed them.
    Public Function MineCells(ByVal form As Sapper.Sapper) As List(Of Point)
        Dim xs = DirectCast(Field(form, "SavePosXMine"), Byte()), ys = DirectCast(Field(form, "SavePosYMine"), Byte())
        Return Enumerable.Range(0, xs.Length).Select(Function(i) New Point(xs(i), ys(i))).ToList()
    End Function

    ' Left-clicks every neighbour of the cell that has no mine.
    Public Sub OpenAround(ByVal form As Sapper.Sapper, ByVal cell As Point)
        Dim m = Mines(form)
        For x = Math.Max(0, cell.X - 1) To Math.Min(16, cell.X + 1)
            For y = Math.Max(0, cell.Y - 1) To Math.Min(20, cell.Y + 1)
                If m(x, y) < 10 Then ClickCell(form, x, y)
            Next
        Next
    End Sub

    ' True when every neighbour of the cell is a mine or opened.
    Public Function Surrounded(ByVal form As Sapper.Sapper, ByVal cell As Point) As Boolean
        Dim m = Mines(form), g = Shown(form)
        For x = Math.Max(0, cell.X - 1) To Math.Min(16, cell.X + 1)
            For y = Math.Max(0, cell.Y - 1) To Math.Min(20, cell.Y + 1)
                If m(x, y) < 10 AndAlso g(x, y) >= 10 Then Return False
            Next
        Next
        Return True
    End Function

    Public Sub Tick(ByVal form As Sapper.Sapper, ByVal count As Integer)
        For i = 1 To count
            Run(form, "Timer1_Tick", form, EventArgs.Empty)
        Next
    End Sub
End Module
