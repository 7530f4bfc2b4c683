' Draws the game form's board and its overlays, and keeps a table of best times per difficulty
' level. OnPaint repaints a 17-by-21 grid cell by cell. It then adds a pause overlay with the
' localized word, a version strip, or a frame around the saved cell. PauseTimer_Elapsed separately
' moves an image in 2-pixel random steps onto a stored Graphics. CreateHiScoresTable reads
' ListView1's rows into the shared HS record, and GetNameByHardLevelCode turns level codes into
' the button captions the rows hold. Three game-type buttons act as one exclusive choice through
' their DefaultValue flags, which also decide how each is drawn.
Option Strict On
Option Explicit On

Partial Public Class Sapper
    Inherits System.Windows.Forms.Form

#Region "    Объявление структур"
    Private Structure NewGameStructure
        Dim AllMines As Integer
        Dim HardLevel As Byte
        Dim TypeGame As Byte
        Dim ClipTimerEnabled As Boolean
        Dim ClipTime As Integer
        Dim MineWithTimerEnabled As Boolean
    End Structure

    ''' <summary>
    ''' State for the pause animation: Position is the current offset of Image, NextPosition is the
    ''' target it walks toward, and Graphics is the surface PauseTimer_Elapsed draws on.
    ''' </summary>
    Private Structure PauseAnumationStructure
        Dim Position As Point
        Dim NextPosition As Point
        Dim Graphics As Graphics
        Dim AnimationTimer As System.Windows.Forms.Timer
        Dim RND As Random
        Dim Image As Image
    End Structure

    Private Structure LanguageStructure
        Dim ErrorLoadingTableSaveFile As String
        Dim AllMine As String
        Dim TimeToExployed As String
        Dim ClearAllTableRecordsQuestion As String
        Dim IconNotLoad As String
        Dim AboutTitleText As String
        Dim AboutCodeAndDesignText As String
        Dim AboutProgrammVersionText As String
        Dim AboutBuildDateText As String
        Dim AboutLicenseText As String
        Dim Pause As String
        Dim p4Records As String
        Dim p4ChooseLevel As String
        Dim p4GameType As String
    End Structure

    Private Structure TimeStructure
        Dim Hour As Byte
        Dim Minute As Byte
        Dim Second As Byte
        Dim MineTimer As Integer
        Dim IntervalSearghMine As Integer
    End Structure

    ''' <summary>
    ''' Slots 0 to 2 of Time hold the best times for level codes 1 to 3 taken from ListView1, and
    ''' slot 3 holds level code 0. RefPosInTable holds the 1-based ListView1 row of each best time,
    ''' with 0 meaning no row.
    ''' </summary>
    Private Structure HiScoresStructure
        Dim Time() As DateTime
        Dim RefPosInTable() As Byte
    End Structure

#End Region

    ''' <summary>
    ''' Rebuilds HS from ListView1, keeping the fastest time and its row for each level, then
    ''' updates slot 3 from the current game's time in Label5.
    ''' </summary>
    Private Sub CreateHiScoresTable()
        Dim i As Integer
        Dim k As Integer
        Dim Tmp As DateTime
        Dim arrTime() As DateTime
        Dim arrRefPosInTable() As Byte
        If ListView1.Items.Count > 0 Then
            ' Both arrays get four zeroed slots, so a level without rows keeps time Nothing and
            ' row 0, and RefPosInTable slot 3 always stays 0.
            ReDim arrRefPosInTable(3)
            ReDim arrTime(3)
            For k = 0 To 2
                ' The scan runs from the last row to the first and uses <=, so ties go to the
                ' earliest row: level-1 rows at indexes 2 and 0, both at 00:01:00, end with row 1
                ' (index 0 + 1).
                For i = ListView1.Items.Count - 1 To 0 Step -1
                    If GetCodeByHardLevelName(ListView1.Items(i).SubItems(2).Text) = k + 1 Then
                        Tmp = CDate(ListView1.Items(i).SubItems(1).Text)
                        ' 863990000000 ticks is 86,399 seconds, i.e. 23:59:59. It is set at the
                        ' first row of level k+1; later rows are compared with the fastest so far.
                        If arrRefPosInTable(k) = 0 Then arrTime(k) = New DateTime(863990000000)
                        If Tmp <= arrTime(k) Then
                            arrTime(k) = Tmp
                            ' Storing i + 1 keeps 0 free as the "no row yet" mark; with more than
                            ' 255 rows, CByte throws an overflow.
                            arrRefPosInTable(k) = CByte(i + 1)
                        ElseIf Tmp > New DateTime(863990000000) Then
                            Exit Sub
                        End If
                    End If
                Next i
            Next k
            ' Slot 3 is not in the list; its old value is carried over and then updated from
            ' Label5 below.
            arrTime(3) = HS.Time(3)
            HS.Time = arrTime
            HS.RefPosInTable = arrRefPosInTable
        End If
        ' This applies only when the current level is code 0, the level named by Button5. Label5
        ' must hold text that CDate can parse. A time of 00:00:00 (a fresh game at start) is no
        ' record, and an empty slot takes any time.
        If Button5.Text = GetNameByHardLevelCode(NG.HardLevel) Then
            Tmp = CDate(Label5.Text)
            If Tmp <> Nothing AndAlso (HS.Time(3) = Nothing OrElse Tmp <= HS.Time(3)) Then
                HS.Time(3) = Tmp
            End If
        End If
    End Sub

    Private Sub Button2_3_4_5_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Button2.Paint, Button3.Paint, Button4.Paint, Button5.Paint
        Dim whitePen As New Pen(Color.White)
        ' The outline follows the invalidated clip rectangle, not the button's bounds, and starts
        ' one pixel above and left of it, so only its right and bottom edges fall inside the clip
        ' and show.
        e.Graphics.DrawRectangle(whitePen, e.ClipRectangle.Left - 1, e.ClipRectangle.Top - 1, e.ClipRectangle.Width, e.ClipRectangle.Height)
        whitePen.Dispose()
    End Sub

    ''' <summary>
    ''' Maps a level code to the caption of its button; any code of 3 or more gives Button4's
    ''' caption. CreateHiScoresTable compares this name with Button5's caption to decide whether the
    ''' current time counts for slot 3.
    ''' </summary>
    Private Function GetNameByHardLevelCode(ByVal HardLevelCode As Byte) As String
        Select Case HardLevelCode
            Case 0
                Return Button5.Text
            Case 1
                Return Button2.Text
            Case 2
                Return Button3.Text
            Case Else
                Return Button4.Text
        End Select
    End Function

    ''' <summary>
    ''' Codes other than 0, 1 and 2 fall through the Select and return Nothing, the default of a
    ''' String function.
    ''' </summary>
    Private Function GetTypeNameByCode(ByVal Code As Byte) As String
        Select Case Code
            Case 0
                Return Button1.Text
            Case 1
                Return Button8.Text
            Case 2
                Return Button9.Text
        End Select
    End Function

    Private Sub ListView1_BeforeLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.LabelEditEventArgs) Handles ListView1.BeforeLabelEdit
        ' Each start of a label edit rebuilds HS from the rows as they stand.
        CreateHiScoresTable()
    End Sub

    Private Sub Button1_8_9_CustomStyle(ByVal sender As Object, ByVal e As mmvLibrary.Windows.Forms.ButtonCusomStyle) Handles Button1.CustomStyle, Button8.CustomStyle, Button9.CustomStyle
        Dim btn As mmvLibrary.Windows.Forms.Button = CType(sender, mmvLibrary.Windows.Forms.Button)
        Dim ListOfPoint(2) As Point
        ListOfPoint(0) = New Point(5, 5)
        ' Forms a right-pointing triangle 20 pixels wide and centered vertically: a 30-pixel-high
        ' button gives points (5,5), (25,15) and (5,25).
        ListOfPoint(1) = New Point(25, btn.Height \ 2)
        ListOfPoint(2) = New Point(5, btn.Height - 5)

        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        ' Only the button whose DefaultValue is False, the selected type, gets the red fill; all
        ' three keep the gray outline.
        If Not (btn.DefaultValue) Then e.Graphics.FillPolygon(Brushes.Red, ListOfPoint)
        e.Graphics.DrawPolygon(Pens.Gray, ListOfPoint)

        e.ChangeForeColor = True
    End Sub

    Private Sub Button1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button1.MouseDown
        ' Each MouseDown handler sets its own button's DefaultValue to False and the other two to
        ' True, so exactly one of the three is marked selected after any click.
        Button1.DefaultValue = False
        Button8.DefaultValue = True
        Button9.DefaultValue = True
        Sound.Play("SelectGameType", 90)
    End Sub

    Private Sub Button8_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button8.MouseDown
        Button8.DefaultValue = False
        Button1.DefaultValue = True
        Button9.DefaultValue = True
        Sound.Play("SelectGameType", 90)
    End Sub

    Private Sub Button9_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button9.MouseDown
        Button9.DefaultValue = False
        Button1.DefaultValue = True
        Button8.DefaultValue = True
        Sound.Play("SelectGameType", 90)
    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        CheckClipMode()
        Sound.Play("CheckBoxClick")
    End Sub

    Private Sub CheckClipMode()
        ' The clip time field is editable only when the box is checked and Button5's DefaultValue
        ' is False; Label3's color mirrors that state.
        If CheckBox2.Checked AndAlso Button5.DefaultValue = False Then
            Label3.ForeColor = Color.Blue
            NumericUpDown3.Enabled = True
        Else
            Label3.ForeColor = Color.Gray
            NumericUpDown3.Enabled = False
        End If
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)

        ' While any of the three panels is shown, nothing on the form is painted.
        If Panel4.Visible = True OrElse Panel5.Visible = True OrElse Panel6.Visible = True Then Exit Sub

        ' Covers 21 rows by 17 columns; the check inside the loop stops painting midway once
        ' EmergencyTerminationProgram becomes 1.
        For j As Integer = 0 To 20
            For i As Integer = 0 To 16
                If EmergencyTerminationProgram = 1 Then Exit Sub
                RedrawMatrix(e.Graphics, i, j, False)
            Next i
        Next j

        If GamePause AndAlso GameBlocked = False Then
            Dim Path As New Drawing2D.GraphicsPath
            Dim DrawSize As New RectangleF(38.0!, 190.0!, 292.0!, 102.0!)
            ' The clip is reset so the overlay covers the whole board even when only part of the
            ' form was invalidated.
            e.Graphics.ResetClip()
            e.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(100, Color.Black)), New Rectangle(38, 61, 292, 360))
            ' The word is added as a path and only outlined, in semi-transparent green, placed by
            ' strFormat inside a 292-by-102 area.
            Path.AddString(Lang.Pause, PF.GetFontFamilyByIndex(0), PF.CheckAndCorrectFontFamilyStyle(0), 50.0!, _
                           DrawSize, strFormat)
            e.Graphics.DrawPath(New Pen(Color.FromArgb(200, 0, 255, 0), 2.0!), Path)
        End If

        ' The version strip shows when SplashLabel is 0 or while the pause overlay is up;
        ' otherwise the cursor frame may be drawn instead, never both.
        If SplashLabel = 0 OrElse (GamePause AndAlso GameBlocked = False) Then
            Dim DrawRectangle As New RectangleF(151.0!, 403.0!, 175.0!, 15.0!)
            e.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(220, 100, 200, 100)), DrawRectangle)
            e.Graphics.DrawString("Example Games " & " v" + Application.ProductVersion, New Font("Arial", 10, FontStyle.Bold), New SolidBrush(Color.Blue), DrawRectangle, strFormat)
        ElseIf CBool(Properties1.Items(4).Value) OrElse GameBlocked Then
            ' The frame marks the saved cell on a 17-pixel pitch from origin (40, 63): cell (2, 3)
            ' gives a 16-by-16 box at (74, 114). Its color comes from Properties1 item 5.
            If GlobalTimeIsUp = False Then e.Graphics.DrawRectangle(New Pen(CType(Properties1.Items(5).Value, Color), 2.0!), _
                                                                    SavePosX * 17 + 40, SavePosY * 17 + 63, 16, 16)
        End If

    End Sub

    Private Sub PauseTimer_Elapsed(ByVal sender As Object, ByVal e As EventArgs)

        ' Each axis walks 2 pixels per tick toward its target and picks a new random target on
        ' arrival.
        If PauseAnimation.Position.X = PauseAnimation.NextPosition.X Then
            PauseAnimation.NextPosition.X = PauseAnimation.RND.Next(-144, 145)
            ' Targets are made even (-143 becomes -142, 143 becomes 144) so that 2-pixel steps
            ' from an even Position land exactly on them. If Position starts odd, it never matches
            ' and the target never changes. X stays within -144 to 144.
            If PauseAnimation.NextPosition.X Mod 2 <> 0 Then PauseAnimation.NextPosition.X += 1
        End If

        If PauseAnimation.Position.X < PauseAnimation.NextPosition.X Then
            PauseAnimation.Position.X += 2
        ElseIf PauseAnimation.Position.X > PauseAnimation.NextPosition.X Then
            PauseAnimation.Position.X -= 2
        End If

        If PauseAnimation.NextPosition.Y = PauseAnimation.Position.Y Then
            ' Y targets stay within -50 to 50 after the same evening step, since Next excludes its
            ' upper bound.
            PauseAnimation.NextPosition.Y = PauseAnimation.RND.Next(-50, 51)
            If PauseAnimation.NextPosition.Y Mod 2 <> 0 Then PauseAnimation.NextPosition.Y += 1
        End If

        If PauseAnimation.Position.Y < PauseAnimation.NextPosition.Y Then
            PauseAnimation.Position.Y += 2
        ElseIf PauseAnimation.Position.Y > PauseAnimation.NextPosition.Y Then
            PauseAnimation.Position.Y -= 2
        End If

        ' With X from -144 to 144, the image's left edge ranges from -252 to 36; it is scaled to
        ' 584 by 204 on every tick.
        PauseAnimation.Graphics.DrawImage(PauseAnimation.Image, -108 + PauseAnimation.Position.X, _
                                          139 + PauseAnimation.Position.Y, 584, 204)

    End Sub

End Class
