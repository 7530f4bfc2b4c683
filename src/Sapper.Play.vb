Imports mmvLibrary.HelperClasses

Partial Public Class Sapper

    Inherits System.Windows.Forms.Form

#Region " Private members "

    'пространства имён, используемые в XML-файле

    'переменные для отрисовки псевдокурсора мыши

    'координаты последней взорванной мины
    'положение мины после перемещения по диагонали в конец игры

    'количество флажков сверх используемое при детекции мин

    '(побитовая) маскирующая матрица
    '(побитовая) матрица оптического отображения (обработки) на лету

    'счетчик секунд для корректировки реального тактового таймера

    'Переменные, используемые для блокировки функционала при аварийном завершении программы

    'класс анимации изменения размера заглавной строки при Pause

#End Region

#Region " Form routines "

    '-------------------------------------------------------------------------------------------------
    'Процедура перерисовки элемента матрицы
    '-------------------------------------------------------------------------------------------------
    Private Sub RedrawMatrix(ByVal G As Graphics, ByVal X As Integer, ByVal Y As Integer, ByVal Clear As Boolean)

        ' A cell is 17 pixels square, and the top-left cell starts at (40, 63). Example: X = 2, Y
        ' = 1 draws at (74, 80). The 18-pixel rectangle starting one pixel up and left also covers
        ' the grid lines.
        Dim XX As Integer = X * 17 + 40
        Dim YY As Integer = Y * 17 + 63
        Dim Rect2 As New Rectangle(XX - 1, YY - 1, 18, 18)
        With Rect2
            If Clear Then
                G.DrawImage(Me.BackgroundImage, Rect2, Rect2, GraphicsUnit.Pixel)
            End If
            'нарисуем и сетку 17й строкой
            Dim GridPen As New Pen(CType(Properties1.Items.Item(6).Value, Color))
            G.DrawRectangle(GridPen, XX - 1, YY - 1, 17, 17)
            GridPen.Dispose()
            ' The cell of the last exploded mine is filled red, except when the game ended by
            ' time.
            If X = SavePosX AndAlso Y = SavePosY Then
                If GameOver AndAlso Not GlobalTimeIsUp Then
                    G.FillRectangle(New SolidBrush(Color.Red), SavePosX * 17 + 39, SavePosY * 17 + 62, 17, 17)
                End If
            End If

            ' Codes 1 to 8 draw digits and 10 to 15 draw images. Code 0 and other values get only
            ' the background and grid.
            Select Case gMatrix(X, Y)
                Case 1 To 8   'для фигуры цифры мины
                    Dim cDigit As Color

                    If Properties1.Items.Item(2).Value Then
                        Select Case gMatrix(X, Y)
                            Case 1 : cDigit = CType(Properties1.Items.Item(15).Value, Color)
                            Case 2 : cDigit = CType(Properties1.Items.Item(16).Value, Color)
                            Case 3 : cDigit = CType(Properties1.Items.Item(17).Value, Color)
                            Case 4 : cDigit = CType(Properties1.Items.Item(18).Value, Color)
                            Case 5 : cDigit = CType(Properties1.Items.Item(19).Value, Color)
                            Case 6 : cDigit = CType(Properties1.Items.Item(20).Value, Color)
                            Case 7 : cDigit = CType(Properties1.Items.Item(21).Value, Color)
                            Case 8 : cDigit = CType(Properties1.Items.Item(22).Value, Color)
                        End Select
                    Else
                        cDigit = Color.Blue
                    End If

                    Dim DigitFont As New Font("Arial", 10, FontStyle.Bold), DigitBrush As New SolidBrush(cDigit)
                    G.DrawString(gMatrix(X, Y).ToString, DigitFont, DigitBrush, XX + 2, YY)
                    DigitFont.Dispose() : DigitBrush.Dispose()
                Case 10 'флаг мина
                    G.DrawImage(ImageList.Images.Item(0), XX, YY)
                Case 11 'флажок без мины
                    G.DrawImage(ImageList.Images.Item(5), XX, YY)
                Case 12 'знак вопроса
                    G.DrawImage(ImageList.Images.Item(1), XX, YY)
                Case 13 'мина
                    G.DrawImage(ImageList.Images.Item(4), XX, YY)
                Case 14 'мина, взорванная
                    G.DrawImage(ImageList.Images.Item(3), XX, YY)
                Case 15 'серый флажок
                    G.DrawImage(ImageList.Images.Item(2), XX, YY)
            End Select
        End With
    End Sub
    '-------------------------------------------------------------------------------------------------

    '-------------------------------------------------------------------------------------------------
    'Реакция на событие отпускания кнопки мыши
    '-------------------------------------------------------------------------------------------------
    Private Sub Form1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp

        Dim V As Short
        Dim i As Short
        Dim j As Short
        Dim l As Short
        Dim xx As Short
        Dim yy As Short
        Dim MinesFlagged As Short
        Dim MinesFound As Short

        If FormMove = 1 Then  'нужно похерить любые изменения и убрать бегунок
            DrawMovedBorder()
            Me.Cursor = Cursors.Default
            Me.Left = CurLeft : Me.Top = CurTop
            FormMove = 0
            'чтобы мышка не выходила за пределы экрана
            Cursor.Clip = Screen.PrimaryScreen.Bounds
            'выйдем из этой процедуры не проверяя матрицы
            Exit Sub
        End If

        'игра заблокирована - ничего не делаем
        If GameBlocked Then Exit Sub

        Dim G As Graphics = Me.CreateGraphics  'поверхность для рисования

        Dim X As Integer = GetCurXY.X
        Dim Y As Integer = GetCurXY.Y

        GameExecute = True

        If CheckCurXY() Then Exit Sub

        ' The very first click after start only dismisses the splash screen and is not played.
        If SplashLabel = 0 Then
            SplashLabel = 1
            Me.Invalidate()
            Exit Sub   'считаем этот щелчёк первым SplashScrin-м
        End If

        ' The click that starts the timer is also played; a click that only ends a pause is not.
        If Not Timer1.Enabled Then   'первый щелчёк
            Timer1.Enabled = True
            Me.Cursor = Cursors.Hand
            Me.Invalidate()
            If GamePause Then GamePause = False : Exit Sub 'начнем всё с начала
        End If

        ' The state before this click decides which branch acts.
        Dim tmp As Integer = gMatrix(X, Y)   'копируем высветившуюся цифру на экране

        'ловим щелчёк левой кнопкой
        If e.Button = System.Windows.Forms.MouseButtons.Left Then

            'знак вопроса и взорванную мину обрабатываем всегда, флажок - только в режиме детектор
            If tmp = 12 OrElse tmp = 14 OrElse (NG.TypeGame = 2 AndAlso tmp = 13) Then

                ' In the first two game types a mine under a closed or question-marked cell loses
                ' at once. In detector mode the mine is handled further down.
                If NG.TypeGame < 2 AndAlso mMatrix(X, Y) > 9 Then
                    GameOverNow(X, Y)
                    Exit Sub
                End If

                If mMatrix(X, Y) = 0 Then  'быстро отображаем нажатую точку
                    If mMatrix(X, Y) < 10 AndAlso gMatrix(X, Y) > 11 Then   '(не мина и непомеченая клетка)
                        'при первом попадании на ноль отображаем всё поле
                        gMatrix(X, Y) = 0 'Set constant 0
                        If mMatrix(X, Y) = 0 Then
                            gMatrix(X, Y) = mMatrix(X, Y)
                            RedrawMatrix(G, X, Y, True) 'sinc
                            'проверяем, если первая проверка успешна, начинаем всесторонний поиск
                            For l = 0 To 2   'всего 3 прохода по полю
                                ' This is a flood reveal without recursion. A closed cell (code
                                ' 12) opens when any cell of its 3 by 3 block shows 0. A forward
                                ' sweep followed by a backward sweep lets openings spread in both
                                ' directions, and the pair is repeated three times. Flagged and
                                ' question-marked cells are never opened here.
                                For i = 0 To 20
                                    For j = 0 To 16
                                        V = 0
                                        For yy = i - 1 To i + 1
                                            For xx = j - 1 To j + 1
                                                If xx >= 0 AndAlso xx <= 16 AndAlso yy >= 0 AndAlso yy <= 20 Then
                                                    If gMatrix(xx, yy) = 0 Then
                                                        V = 1 : Exit For
                                                    End If
                                                End If
                                                If V = 1 Then Exit For
                                            Next xx
                                        Next yy
                                        If V = 1 Then
                                            If gMatrix(j, i) <> 13 AndAlso _
                                               gMatrix(j, i) = 12 Then
                                                'вскрываем
                                                gMatrix(j, i) = mMatrix(j, i)
                                                RedrawMatrix(G, j, i, True)
                                            End If
                                        End If
                                    Next j   'X
                                Next i   'y
                                For i = 20 To 0 Step -1
                                    For j = 16 To 0 Step -1
                                        V = 0
                                        For yy = i - 1 To i + 1
                                            For xx = j - 1 To j + 1
                                                If xx >= 0 And xx <= 16 And yy >= 0 And yy <= 20 Then
                                                    If gMatrix(xx, yy) = 0 Then V = 1 : Exit For
                                                End If
                                                If V = 1 Then Exit For
                                            Next xx
                                        Next yy
                                        If V = 1 Then
                                            If gMatrix(j, i) <> 13 AndAlso _
                                               gMatrix(j, i) = 12 Then
                                                'вскрываем
                                                gMatrix(j, i) = mMatrix(j, i)
                                                RedrawMatrix(G, j, i, True)
                                            End If
                                        End If
                                    Next j   'X
                                Next i   'y
                            Next l
                        End If
                    End If
                Else
                    '-----------------------------------------------------------------------------------------------------
                    'при попадании затрагиваем строки только рядом стоящие (Детектор)
                    '-----------------------------------------------------------------------------------------------------
                    If NG.TypeGame = 2 AndAlso e.Button = System.Windows.Forms.MouseButtons.Left Then

                        'только при детекторе на мины
                        If mMatrix(X, Y) > 9 Then

                            ' l still holds 0 here, because the sweep loop that reuses it runs
                            ' only in the other branch of this click.
                            For j = Y - 1 To Y + 1
                                For i = X - 1 To X + 1
                                    If i <> X Or j <> Y Then
                                        If i >= 0 AndAlso i <= 16 AndAlso j >= 0 AndAlso j <= 20 Then
                                            'подсчитываем количество мин и флагов вокруг
                                            If gMatrix(i, j) < 12 OrElse _
                                                (gMatrix(i, j) = 13 AndAlso _
                                                 mMatrix(i, j) > 9) Then
                                                l += 1
                                            End If
                                        End If
                                    End If
                                Next i
                            Next j

                            ' A mine counts as detected only when every neighbour is either opened
                            ' or a flagged mine. CheckCount wants 8 such neighbours inside the
                            ' field, 5 on an edge and 3 in a corner. Clicking a mine before that
                            ' ends the game.
                            If CheckCount(l, X, Y) Then  'количество флажков сравнялось с количеством мин
                                ' The detector counter falls by one for each detected mine, and
                                ' the game is won when it reaches zero.
                                FlagCount -= 1 : Label4Set(FlagCount)  'уменьшаем счётчик флажков

                                If NG.ClipTimerEnabled Then Time.IntervalSearghMine = NG.ClipTime

                                If NG.MineWithTimerEnabled AndAlso X = SavePosXMineWithTimer AndAlso Y = SavePosYMineWithTimer Then
                                    NG.MineWithTimerEnabled = False
                                    Label6.BackColor = Color.LightGreen
                                    Sound.Play("FoundedMineWithTimer", 70)
                                End If

                                If FlagCount = 0 Then GameWinNow()
                            Else
                                GameOverNow(X, Y)
                            End If

                        End If  'попадании на мину в режиме детектор
                    End If  'при попадании в режиме детектор
                    '-----------------------------------------------------------------------------------------------------

                    gMatrix(X, Y) = mMatrix(X, Y)
                    RedrawMatrix(G, X, Y, True) 'sinc
                End If

            End If
        End If

        'ловим щелчёк правой кнопкой
        If e.Button = System.Windows.Forms.MouseButtons.Right And tmp > 11 Then
            Dim Question As Byte
            If Properties1.Items.Item(1).Value Then
                Question = 14
            Else
                Question = 13
            End If
            ' FlagCount follows the state before the increment below: leaving 12 places a flag,
            ' leaving 13 removes one. Detector mode does not count flags this way.
            If NG.TypeGame < 2 Then  'не при поиске мин
                If gMatrix(X, Y) = 12 Then
                    FlagCount -= 1
                ElseIf gMatrix(X, Y) = 13 Then
                    FlagCount += 1
                End If
                If NG.TypeGame = 0 Then  'при поиске несколькими мышами количество флагов не виидно
                    Label4Set(FlagCount)
                End If
            End If
            'время перейдет на счётчик обратного отсчёта
            If NG.TypeGame < 2 Then
                ' This is checked before the increment, so the clip timer reloads only when a flag
                ' is being placed.
                If gMatrix(X, Y) = 12 Then
                    If NG.ClipTimerEnabled Then Time.IntervalSearghMine = NG.ClipTime
                End If
            End If

            ' Right-click cycles 12 (closed) to 13 (flag) to 14 (question mark, only when the
            ' question option is on) and back to 12.
            gMatrix(X, Y) += 1
            If gMatrix(X, Y) > Question Then gMatrix(X, Y) = 12

            RedrawMatrix(G, X, Y, True)
            Sound.Play("SetFlagOrLabel", 70)
        End If

        If NG.TypeGame < 2 Then  'не делаем проверки при детектив мышах и одной мыши

            For l = 0 To NG.AllMines - 1
                Dim CountFlags As Short = 0
                'считаем количество взорванных мин
                For j = SavePosYMine(l) - 1 To SavePosYMine(l) + 1
                    For i = SavePosXMine(l) - 1 To SavePosXMine(l) + 1
                        If i >= 0 And i <= 16 And j >= 0 And j <= 20 Then
                            'подсчитываем количества потенциальных мин, найденных мин...
                            'плюс мина с таймером взрыва
                            If gMatrix(i, j) < 10 OrElse _
                              (gMatrix(i, j) = 13 AndAlso mMatrix(i, j) > 9) OrElse _
                                 (mMatrix(i, j) > 9 AndAlso gMatrix(i, j) = 12) Then
                                ' The block includes the mine itself, which counts while it is
                                ' closed (12) or flagged (13); the caller subtracts that one
                                ' before CheckCount. Example: an inner mine, still closed, with
                                ' all eight neighbours opened gives 9, and 9 - 1 = 8 marks it
                                ' found. A neighbouring mine counts while closed or flagged, but
                                ' not while it carries a question mark.
                                CountFlags += 1
                            End If
                        End If
                    Next i
                Next j

                If CheckCount(CountFlags - 1, SavePosXMine(l), SavePosYMine(l)) Then
                    ' MinesFound counts this mine before the comparison, so the clip timer is
                    ' reloaded whenever this sweep goes beyond the number found in an earlier
                    ' click, the first mine found included. Example: with 3 stored, the fourth
                    ' mine found sees MinesFound = 4 and resets the timer.
                    MinesFound += 1
                    If SaveMineSeargh < MinesFound Then

                        SaveMineSeargh = CByte(MinesFound)

                        If NG.ClipTimerEnabled Then Time.IntervalSearghMine = NG.ClipTime
                    End If
                    'и проверяем, если мина и флаг, то увеличиваем счётчик флагов
                    If mMatrix(SavePosXMine(l), SavePosYMine(l)) > 9 AndAlso gMatrix(SavePosXMine(l), SavePosYMine(l)) = 13 Then MinesFlagged += 1

                    If NG.MineWithTimerEnabled AndAlso SavePosXMine(l) = SavePosXMineWithTimer AndAlso SavePosYMine(l) = SavePosYMineWithTimer Then
                        NG.MineWithTimerEnabled = False
                        Label6.BackColor = Color.LightGreen
                        Sound.Play("FoundedMineWithTimer", 70)
                    End If

                End If
            Next l

            If NG.TypeGame = 1 Then
                Label4Set(NG.AllMines - MinesFound)
            End If

            'проверяем на применимость к завершению игры
            If MinesFound = NG.AllMines AndAlso NG.AllMines - MinesFlagged = FlagCount Then

                ' Reached only when every mine is found and the flag counter equals the number of
                ' unflagged mines. A flag on a mine lowers both sides by one, while a flag on a
                ' plain cell lowers only FlagCount, so the sides differ while such a flag stays.
                Label4Set(0)

                GameWinNow()
            End If

        End If

    End Sub
    '-------------------------------------------------------------------------------------------------

    '-------------------------------------------------------------------------------------------------
    'Выясняем координаты курсора
    '-------------------------------------------------------------------------------------------------
    Private Function GetCurXY() As Point
        ' Offsets 39 and 62 are one pixel less than the drawing origin, matching the grid line
        ' drawn at XX - 1. Example: a pointer 100 pixels right of the form's left edge gives (100
        ' - 39) \ 17 = 3. The result is valid only after CheckCurXY accepts the position.
        Dim X As Integer = (MousePosition.X - Me.Left - 39) \ 17
        Dim Y As Integer = (MousePosition.Y - Me.Top - 62) \ 17
        GetCurXY = New Point(X, Y)
    End Function
    '-------------------------------------------------------------------------------------------------

    '-------------------------------------------------------------------------------------------------
    'Проверка на допустимый предел
    '-------------------------------------------------------------------------------------------------
    Private Function CheckCurXY() As Boolean

        ' Subtracting an extra 16 before dividing matters because \ truncates toward zero. An
        ' offset of -5 pixels gives -5 \ 17 = 0 in GetCurXY, but (-5 - 16) \ 17 = -1 here, so it
        ' is rejected. The accepted offsets are 0 to 287 horizontally and 0 to 355 vertically,
        ' which GetCurXY maps exactly to columns 0 to 16 and rows 0 to 20.
        Dim X As Integer = (MousePosition.X - Me.Left - 39 - 16) \ 17
        Dim Y As Integer = (MousePosition.Y - Me.Top - 62 - 16) \ 17

        ' True means the pointer is outside the 17 by 21 grid, and the caller must not index the
        ' matrices with it.
        If X < 0 Or X > 15 Or Y < 0 Or Y > 19 Then Return True
        Return False
    End Function
    '-------------------------------------------------------------------------------------------------

    '-------------------------------------------------------------------------------------------------
    'Вывод счётчика мин
    '-------------------------------------------------------------------------------------------------
    Private Sub Label4Set(ByVal SearghMine As Integer)

        ' Powder blue warns that more flags are placed than mines exist. It follows FlagCount, not
        ' the argument.
        If FlagCount < 0 Then
            Label4.BackColor = Color.PowderBlue
        Else
            Label4.BackColor = SystemColors.Control
        End If

        ' Example: 7 of 99 mines reads "007 \ 099".
        Label4.Text = Format(SearghMine, "000") & " \ " & Format(NG.AllMines, "000")
    End Sub
    '-------------------------------------------------------------------------------------------------

    '-------------------------------------------------------------------------------------------------
    'Тактовый сигнал таймера
    '-------------------------------------------------------------------------------------------------
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        If NG.MineWithTimerEnabled Then Label6.Text = Format(Time.MineTimer, "000") & "." & 9 - TimeCorrect
        If NG.ClipTimerEnabled Then Label7.Text = Format(Time.IntervalSearghMine, "000") & "." & 9 - TimeCorrect

        ' Nine ticks make one counted second. The digit after the point shows 9 - TimeCorrect
        ' before the increment, so it runs from 9 down to 1. Example: TimeCorrect = 3 shows ".6".
        TimeCorrect += 1
        If TimeCorrect < 9 Then Exit Sub
        TimeCorrect = 0

        If NG.ClipTimerEnabled Then
            Time.IntervalSearghMine -= 1
            ' This ends the game without advancing the mine timer or the clock. GlobalTimeIsUp is
            ' set first, so GameOverNow keeps the last blast position and RedrawMatrix draws no
            ' red cell.
            If Time.IntervalSearghMine < 0 Then
                GlobalTimeIsUp = True
                Label7.BackColor = Color.LightPink
                Label7.Text = "000.0"
                '--окончание игры

                GameOverNow(0, 0)

                Exit Sub
            End If
        End If

        If NG.MineWithTimerEnabled Then
            Time.MineTimer -= 1
            ' The timed mine explodes at its own position, which GameOverNow stores for the red
            ' cell.
            If Time.MineTimer < 0 Then Label6.Text = "000.0" : GameOverNow(SavePosXMineWithTimer, SavePosYMineWithTimer)
        End If

        ' The clock stops at 23:59:59 and treats reaching it as time up.
        If Time.Hour = 23 AndAlso Time.Minute = 59 AndAlso Time.Second = 59 Then   'время вышло!!!

            GlobalTimeIsUp = True

            Label5.BackColor = Color.LightPink

            GameOverNow(0, 0)

        Else

            Time.Second += 1
            If Time.Second > 59 Then
                Time.Second = 0
                Time.Minute += 1
                If Time.Minute > 59 Then
                    Time.Minute = 0
                    Time.Hour += 1
                End If
            End If

            Label5.Text = Format(Time.Hour, "00") & ":" & _
                            Format(Time.Minute, "00") & ":" & _
                            Format(Time.Second, "00")
        End If

    End Sub
    '-------------------------------------------------------------------------------------------------

    '-------------------------------------------------------------------------------------------------
    'Окончание игры при поражении
    '-------------------------------------------------------------------------------------------------
    Private Sub GameOverNow(ByVal X As Integer, ByVal Y As Integer)

        ' Blocking first makes later clicks return at once in Form1_MouseUp.
        GameBlocked = True : Timer1.Enabled = False : GameExecute = False : GameOver = True

        Dim i, j As Integer
        For j = 0 To 20
            For i = 0 To 16
                ' This reveals the whole field. In the first game type, a flag on a cell without a
                ' mine becomes code 15, the grey flag.
                If NG.TypeGame = 0 AndAlso _
                   mMatrix(i, j) < 10 AndAlso _
                   gMatrix(i, j) = 13 Then
                    gMatrix(i, j) = 15
                Else
                    gMatrix(i, j) = mMatrix(i, j)
                End If
            Next i
        Next j

        ' When time ran out, X and Y are 0,0 and carry no mine, so the previous position is kept.
        If Not GlobalTimeIsUp Then  'сохраняем позицию последней взорванной мины
            SavePosX = X
            SavePosY = Y
            Label4.BackColor = Color.LightPink
        End If

        Me.Invalidate()

        If NG.MineWithTimerEnabled Then Label6.BackColor = Color.LightPink

        Sound.Play("Blast", 80)
    End Sub
    '-------------------------------------------------------------------------------------------------

    '-------------------------------------------------------------------------------------------------
    'Окончание игры при выигрыше
    '-------------------------------------------------------------------------------------------------
    Private Sub GameWinNow()

        Timer1.Enabled = False : GameExecute = False : GameBlocked = True


        CreateHiScoresTable()


        Dim G As Graphics = Me.CreateGraphics
        For Y As Integer = 0 To 20
            For X As Integer = 0 To 16

                ' Mines are shown as flags (13), except in detector mode, where mMatrix values are
                ' shown as they are.
                If mMatrix(X, Y) > 9 And _
                   NG.TypeGame < 2 Then  'преобразуем при детекторе только мины!!!
                    gMatrix(X, Y) = 13
                Else
                    gMatrix(X, Y) = mMatrix(X, Y)
                End If

                RedrawMatrix(G, X, Y, True)  'sinc
            Next X
        Next Y
        G.Dispose()

        Label4.BackColor = Color.LightGreen

        If NG.MineWithTimerEnabled Then Label6.BackColor = Color.LightGreen

        'если сюда попали не из меню не вставляем список тек. результатов, т.к. Level = 0
        If NG.HardLevel = 0 Then Exit Sub

        ' With fewer than 22 rows, the result goes at the end when it beats nothing. With 22 rows,
        ' it is stored only if it beats a row.
        Dim index As Integer = -1
        If ListView1.Items.Count < 22 Then
            index = ListView1.Items.Count
        End If


        'ищем подходящий уровень
        Dim i As Integer
        Dim vit As ListViewItem  'view item
        For i = 0 To ListView1.Items.Count - 1
            vit = ListView1.Items(i)
            ' Rows are kept ordered by level code, higher first, and by time within a level,
            ' shorter first. A new result goes before the first row of its level with an equal or
            ' longer time, or before the first row of a lower level. CDate compares the hh:mm:ss
            ' texts as times.
            If vit.SubItems(2).Text = GetNameByHardLevelCode(NG.HardLevel) Then

                'сравниваем время с Label5.Text
                If CDate(Label5.Text) <= CDate(vit.SubItems(1).Text) Then

                    index = i
                    Exit For
                End If
            ElseIf GetCodeByHardLevelName(GetNameByHardLevelCode(NG.HardLevel)) > _
             GetCodeByHardLevelName(vit.SubItems(2).Text) Then

                index = i
                Exit For
            End If
        Next

        'если не нашли, сюда не вставляем
        If index = -1 Then Exit Sub

        'вставляем в определённое по таблице рекордов место
        vit = ListView1.Items.Insert(index, CStr(Properties1.Items.Item(8).Value))
        vit.Font = New Font("Arial", 8)

        ListView1.LabelEdit = True

        'берём время из таймера
        With vit.SubItems
            .Add(Label5.Text)
            'берём текстовое название уровня сложности
            .Add(GetNameByHardLevelCode(NG.HardLevel))
            .Add(GetTypeNameByCode(NG.TypeGame))
        End With

        vit.BackColor = GetBackcolorItemByTableRecords(NG.HardLevel)

        'показываем результат
        If Label6.ForeColor.ToArgb = Color.Gray.ToArgb Then
            ' A grey Label6 marks a game without the timed mine, so no timer value is stored.
            vit.SubItems.Add("---.-")
        Else
            vit.SubItems.Add(Label6.Text)
        End If

        ' index is at most 21, so removing row 22 never drops the row just inserted, and the
        ' BeginEdit below still finds it.
        If ListView1.Items.Count > 22 Then 'трунируем данные по установленному лимиту таблиц
            ListView1.Items.RemoveAt(22)
        End If

        Button7.Enabled = True

        'при последующих записях - ошибка!!!
        'paint black and white around strings, but new records are correct working
        ListView1.Scrollable = False
        ListView1.Scrollable = True

        ImageButton2_MouseDown(Nothing, Nothing)

        ListView1.Items(index).BeginEdit()  'put label in edit mode
    End Sub
    '-------------------------------------------------------------------------------------------------

    '-------------------------------------------------------------------------------------------------
    'Реакция на щелчёк кнопки мыши по обеим заголовкам
    '-------------------------------------------------------------------------------------------------
    Private Sub LabelS_MouseUp_NewGame(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
    Handles Label4.MouseUp, Label5.MouseUp, Label6.MouseUp, Label7.MouseUp

        ' Clicking any status label pauses or resumes a running game, and otherwise starts a new
        ' one.
        If GameExecute Then
            If GamePause Then
                Timer1.Enabled = True : GamePause = False
                PauseAnimation.AnimationTimer.Enabled = False  'поправляем таймер PauseAnimation на случай, чтобы не доходило отключение
            Else
                PutPlayOnPause()
            End If
            Me.Invalidate()
            Sound.Play("Pause", 80)
        Else
            NewGame()
            Sound.Play("NewGame")
        End If
    End Sub

    '-------------------------------------------------------------------------------------------------
    'Работа с файлом таблицы рекордов
    '-------------------------------------------------------------------------------------------------
    Private Sub Button7_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
                    Handles Button7.MouseUp
        TableRecordsFileOptions(2)
    End Sub

    '-------------------------------------------------------------------------------------------------
    'Проверка на число мин вокруг кликнутого поля
    '-------------------------------------------------------------------------------------------------
    Private Function CheckCount(ByVal Count As Integer, ByVal X As Integer, ByVal Y As Integer) As Boolean
        ' These are neighbour counts for a 17 by 21 field (X 0 to 16, Y 0 to 20): 8 inside, 5 on
        ' an edge, 3 in a corner.
        If (Count = 5 And (X = 0 Or X = 16 Or Y = 0 Or Y = 20)) Or _
           (Count = 8 And (X > 0 And Y > 0 And X < 16 And Y < 20)) Or _
           (Count = 3 And ((X = 0 And Y = 0) Or (X = 16 And Y = 20) Or (X = 16 And Y = 0) Or (X = 0 And Y = 20))) Then
            Return True
        End If
        Return False
    End Function

    '-------------------------------------------------------------------------------------------------
    'Ограничение длины имени в таблице рекордов
    '-------------------------------------------------------------------------------------------------
    Private Sub ListView1_AfterLabelEdit(ByVal sender As Object, ByVal e As LabelEditEventArgs) Handles _
                ListView1.AfterLabelEdit

        ' Names longer than 254 characters are cut to 254. LabelEdit is switched off after any
        ' edit, so the table cannot be renamed later by clicking.
        If Len(e.Label) > 254 Then
            e.CancelEdit = True
            ListView1.Items(e.Item).Text = Strings.Left(e.Label, 254)
        End If
        ListView1.LabelEdit = False

    End Sub

    '-------------------------------------------------------------------------------------------------
    'Закрываем приложение при любом специфичном исходе
    '-------------------------------------------------------------------------------------------------
    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        EmergencyTerminationProgram = 1

        Dim LevelIndex As Integer
        ' LevelIndex 1 to 3 is the first of Button2 to Button4 whose GetValue is False, or 4 when
        ' none is.
        If Button2.GetValue = False Then
            LevelIndex = 1
        ElseIf Button3.GetValue = False Then
            LevelIndex = 2
        ElseIf Button4.GetValue = False Then
            LevelIndex = 3
        Else
            LevelIndex = 4
        End If

        'новые запросы 3-го сентября 2006
        XMLres.SetValue(Options_Namespace, "ClipTimerEnabled", CheckBox2.Checked)  'счётчик обратного отсчёта
        XMLres.SetValue(Options_Namespace, "MineWithTimer", CheckBox1.Checked)

        'запишем установки в XML.
        XMLres.SetValue(Properties_Namespace, "UseQZ", Convert.ToBoolean(Properties1.Items.Item(1).Value)) 'использовать знаки вопроса
        XMLres.SetValue(Properties_Namespace, "ColoredNumerials", Convert.ToBoolean(Properties1.Items.Item(2).Value)) 'все цифры и звёзды разноцветные
        XMLres.SetValue(Properties_Namespace, "ShowHelp", Convert.ToBoolean(Properties1.Items.Item(3).Value)) 'показывать подсказки
        XMLres.SetValue(Properties_Namespace, "DrawCursor", Convert.ToBoolean(Properties1.Items.Item(4).Value)) 'рисовать курсор
        XMLres.SetValue(Properties_Namespace, "Color3", CType(Properties1.Items.Item(5).Value, Color)) 'символ на глобально открытые блоки
        XMLres.SetValue(Properties_Namespace, "Color4", CType(Properties1.Items.Item(6).Value, Color)) 'границы игрового поля

        XMLres.SetValue(Properties_Namespace, "Color5", CType(Properties1.Items.Item(7).Value, Color)) 'знаки вопроса цвет
        XMLres.SetValue(Properties_Namespace, "Name", Convert.ToString(Properties1.Items.Item(8).Value)) 'ваше имя

        XMLres.SetValue(Properties_Namespace, "bkColor1", CType(Properties1.Items.Item(9).Value, Color)) 'цвет фона 1-й (содержимое таблиц рекордов)
        XMLres.SetValue(Properties_Namespace, "bkColor2", CType(Properties1.Items.Item(10).Value, Color)) 'цвет фона 2-й (label содержимое таблиц рекордов)
        XMLres.SetValue(Properties_Namespace, "bkColor3", CType(Properties1.Items.Item(11).Value, Color)) 'цвет фона 3-й (label содержимое таблиц рекордов)

        XMLres.SetValue(Properties_Namespace, "Color6", CType(Properties1.Items.Item(12).Value, Color)) 'цвет меток поля на поверхности
        XMLres.SetValue(Properties_Namespace, "Color7", CType(Properties1.Items.Item(13).Value, Color)) 'цвет поля цели
        XMLres.SetValue(Properties_Namespace, "Color8", CType(Properties1.Items.Item(14).Value, Color)) 'цвет текста в авторской линейке

        XMLres.SetValue(Properties_Namespace, "cDigit1", CType(Properties1.Items.Item(15).Value, Color)) 'цвет одного
        XMLres.SetValue(Properties_Namespace, "cDigit2", CType(Properties1.Items.Item(16).Value, Color)) 'цвет двойки
        XMLres.SetValue(Properties_Namespace, "cDigit3", CType(Properties1.Items.Item(17).Value, Color)) 'цвет тройки
        XMLres.SetValue(Properties_Namespace, "cDigit4", CType(Properties1.Items.Item(18).Value, Color)) 'цвет четвёрки
        XMLres.SetValue(Properties_Namespace, "cDigit5", CType(Properties1.Items.Item(19).Value, Color)) 'цвет пятерки
        XMLres.SetValue(Properties_Namespace, "cDigit6", CType(Properties1.Items.Item(20).Value, Color)) 'цвет шестёрки
        XMLres.SetValue(Properties_Namespace, "cDigit7", CType(Properties1.Items.Item(21).Value, Color)) 'цвет семёрки
        XMLres.SetValue(Properties_Namespace, "cDigit8", CType(Properties1.Items.Item(22).Value, Color)) 'цвет восьмёрки

        XMLres.SetValue(Properties_Namespace, "VolumeSound", Convert.ToInt32(Properties1.Items.Item(23).Value)) 'громкость звука в процентах
        XMLres.SetValue(Properties_Namespace, "UseSound", Convert.ToBoolean(Properties1.Items.Item(24).Value)) 'использовать звук

        XMLres.SetValue(Properties_Namespace, "SplitterPos", Properties1.SplitterPos)

        ' Left and Top of a minimized window are not its normal position, so the last saved one is
        ' kept.
        If Me.WindowState <> FormWindowState.Minimized Then
            XMLres.SetValue("Form", "Left", Me.Left)
            XMLres.SetValue("Form", "Top", Me.Top)
        End If

        'Sets the element/variable with the name elementName inside the namespace namespaceName, previously registed, with the given value.
        XMLres.SetValue(Options_Namespace, "Level", LevelIndex)
        ' The XML settings are saved before the records table is written.
        XMLres.SetValue(Options_Namespace, "TypeGame", GetTypeGameIndex())

        'Saves.
        XMLres.Save()

        'записываем таблицу рекордов
        TableRecordsFileOptions(1)
    End Sub

#End Region

End Class
