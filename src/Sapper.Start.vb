' Runs the start-up side of a minesweeper-style game form. The constructor creates the sound, font
' and image helpers. The Load handler reads saved options from an XML config, applies the saved
' level and game type by calling the same MouseDown handlers the buttons use, loads textures and
' icons, and then calls NewGame. NewGame builds the 17 by 21 matrix mMatrix, in which values above
' 9 mark mines and 0 to 8 hold neighbour counts, and resets labels, timers and game flags. The
' level handlers write the mine count, mine timer and clip values into the NumericUpDown controls
' that NewGame reads later, so a level must be chosen before a board is built.
Imports mmvLibrary.VBUtils
Imports mmvLibrary.HelperClasses
Imports mmvLibrary.HelperClasses.Memory
Imports mmvLibrary.HelperClasses.Struct
Imports mmvLibrary.User_Interface

Partial Public Class Sapper
    Inherits Form

#Region "Declarations"

    ''' <summary>
    ''' Indices run 0 to 16 and 0 to 20, so the array has 17 by 21 cells. Value 10 marks a mine and
    ''' 11 marks the timed mine. NewGame writes the neighbour counts into the other cells and
    ''' replaces the whole array for each game.
    ''' </summary>
    Dim mMatrix(16, 20) As Byte 'маточная матрица
    ''' <summary>
    ''' Holds one value per board cell; NewGame sets every cell to 12 before any mines are placed.
    ''' </summary>
    Dim gMatrix(16, 20) As Byte 'графическая матрица
    Dim TypeGameTimer As Byte
    Dim XMLres As New XMLResource
    'звуки
    'Приватные шрифты
    'впомогательные классы
    Dim ToolTip1 As New ToolTip
    ''' <summary>
    ''' Load centres this field in both directions. The Panel paint handler declares locals with the
    ''' same name, so its alignment changes never reach this field.
    ''' </summary>
    Dim strFormat As New StringFormat

    'структуры

#End Region

    Public Sub New()
        MyBase.New()

        'Этот вызов является обязательным для конструктора форм Windows Form Designer.
        InitializeComponent()
        Me.AutoScale = False

        'Добавьте все инициализирующие действия после вызова InitializeComponent().
        ImageList = New ImageList
        Sound = New DXSound(Me, True, Application.StartupPath + "/Sounds")
        PF = New PrivateFonts(Application.StartupPath + "/Fonts")
        'Аниманционные циклы
        PauseAnimation.AnimationTimer = New Timer()
    End Sub

    'Рамка окна при переносе
    Private Sub DrawMovedBorder()
        Dim rc As Drawing.Rectangle
        ' The rectangle starts one pixel outside CurLeft and CurTop and is three pixels larger
        ' than the form, so the thick frame surrounds the window.
        rc = New Drawing.Rectangle(CurLeft - 1, CurTop - 1, Me.Width + 3, Me.Height + 3)
        ' The reversible frame is drawn by inverting screen pixels, so drawing the same rectangle
        ' a second time erases it. MouseMove relies on this to move the outline.
        ControlPaint.DrawReversibleFrame(rc, Color.Black, FrameStyle.Thick)
    End Sub

    'Свернуть форм
    Private Sub ImageButton5_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ImageButton5.MouseUp
        Me.WindowState = FormWindowState.Minimized
    End Sub

    'Закрыть форм
    Private Sub ImageButton6_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ImageButton6.MouseUp
        Me.Close()
    End Sub

    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As New CreateParams
            ' A new CreateParams replaces the base one, so the window is created with exactly
            ' this style, caption and position and none of the base class settings. Mono reads
            ' them again after Load, so the position restored there must be carried here.
            cp.Style = &H20A0000
            cp.Caption = Me.Text
            cp.X = Me.Left : cp.Y = Me.Top
            Return cp
        End Get
    End Property

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.ResizeRedraw, True)
        SetStyle(ControlStyles.DoubleBuffer, True)

        Me.Width = 338
        Me.Height = 429

        Sound.LayersEnabled = True

        With ToolTip1
            .AutomaticDelay = 500
            .AutoPopDelay = 5000
            .InitialDelay = 500
            .ReshowDelay = 100
            .ShowAlways = False
        End With

        ' New Date(3) creates four entries, indexed 0 to 3, one for each of the four rows that the
        ' Panel4 paint handler draws.
        HS.Time = New Date(3) {}
        HS.RefPosInTable = New Byte(3) {}

        ' With the width of 338 set above, these place the three buttons at x = 315, 294 and 268.
        ImageButton6.Left = Me.Width - 23
        ImageButton5.Left = Me.Width - 44
        ImageButton4.Left = Me.Width - 70

        ' ImageButton2 and ImageButton3 take ImageButton1's images, so the three buttons look the
        ' same.
        ImageButton7.NormalBackgroundImage = ImageButton6.NormalBackgroundImage
        ImageButton2.NormalBackgroundImage = ImageButton1.NormalBackgroundImage
        ImageButton3.NormalBackgroundImage = ImageButton1.NormalBackgroundImage
        ImageButton2.PushBackgroundImage = ImageButton1.PushBackgroundImage
        ImageButton3.PushBackgroundImage = ImageButton1.PushBackgroundImage

        Res = New Resource
        ' The config is searched for, created and made active before LanguageSet and before any
        ' GetValue, so every later read goes to the "Config" resource.
        XMLres = New XMLResource(Application.StartupPath)
        XMLres.Seargh()
        XMLres.AutoSave = False
        XMLres.Create("Config", "Sapper_ConfigFile", "This file is necessary for preservation of your options, do not delete it!", False)

        XMLres.ActiveResourceName = "Config"
        Me.LanguageSet()

        CheckBox1.Checked = CType(XMLres.GetValue(Options_Namespace, "MineWithTimer", False), Boolean)
        CheckBox2.Checked = CType(XMLres.GetValue(Options_Namespace, "ClipTimerEnabled", False), Boolean)
        Me.Left = CType(XMLres.GetValue("Form", "Left", 0), Integer)
        Me.Top = CType(XMLres.GetValue("Form", "Top", 0), Integer)
        Properties1.SplitterPos = CType(XMLres.GetValue(Properties_Namespace, "SplitterPos", 218), Integer)

        ' Levels 1 to 3 are the presets and 4 is the custom level. Any other value matches no Case
        ' and leaves the level controls as the designer set them.
        Dim level As Integer = CType(XMLres.GetValue(Options_Namespace, "Level", 1), Integer)
        Panel4.Top = 25
        Panel5.Top = 25
        Panel6.Top = 25
        Panel4.Left = 34
        Panel5.Left = 34
        Panel6.Left = 34

        ' The handlers are called with Nothing for sender and e; they never read either argument,
        ' so this applies the same settings a click would.
        Select Case level
            Case 1
                Me.Button2_MouseDown(Nothing, Nothing)
                Button2.DefaultValue = False
            Case 2
                Me.Button3_MouseDown(Nothing, Nothing)
                Button3.DefaultValue = False
            Case 3
                Me.Button4_MouseDown(Nothing, Nothing)
                Button4.DefaultValue = False
            Case 4
                Me.Button5_MouseDown(Nothing, Nothing)
                Button5.DefaultValue = False
                ' Button5_MouseDown does not set these values, so the custom level starts at 10
                ' mines and a timer value of 300. Each string is converted implicitly to the
                ' Decimal Value.
                NumericUpDown1.Value = "10"
                NumericUpDown2.Value = "300"
        End Select

        Dim path As String = Application.StartupPath + "/Images/"

        ' Image.FromFile throws FileNotFoundException for a missing file, and that type derives
        ' from IOException, so it is caught here. End then stops the whole program at once.
        Try
            Panel4.BackgroundImage = Image.FromFile(path & "MenuTexture.jpg")
            Me.BackgroundImage = Image.FromFile(path & "GameTexture.jpg")
            ImageButton4.Image = Image.FromFile(path & "PauseTexture1.jpg")
            ImageButton5.Image = Image.FromFile(path & "PauseTexture2.jpg")
            ImageButton6.Image = Image.FromFile(path & "PauseTexture3.jpg")
        Catch f As IO.IOException
            MsgBox(Lang.IconNotLoad, MsgBoxStyle.Critical)
            End
        End Try

        Panel5.BackgroundImage = Panel4.BackgroundImage
        Panel6.BackgroundImage = Panel4.BackgroundImage

        ' These calls must come after the textures are loaded, because they read
        ' Panel4.BackgroundImage and Me.BackgroundImage.
        Helper.CalculateBackgroundTexture(Button2, Panel4.BackgroundImage)
        Helper.CalculateBackgroundTexture(Button3, Panel4.BackgroundImage)
        Helper.CalculateBackgroundTexture(Button4, Panel4.BackgroundImage)
        Helper.CalculateBackgroundTexture(Button5, Panel4.BackgroundImage)
        Helper.CalculateBackgroundTexture(CheckBox1, Panel4.BackgroundImage)
        Helper.CalculateBackgroundTexture(CheckBox2, Panel4.BackgroundImage)
        Helper.CalculateBackgroundTexture(Label1, Panel4.BackgroundImage)
        Helper.CalculateBackgroundTexture(Label2, Panel4.BackgroundImage)
        Helper.CalculateBackgroundTexture(Label3, Panel4.BackgroundImage)
        Helper.CalculateBackgroundTexture(Button1, Panel4.BackgroundImage)
        Helper.CalculateBackgroundTexture(Button8, Panel4.BackgroundImage)
        Helper.CalculateBackgroundTexture(Button9, Panel4.BackgroundImage)
        Helper.CalculateBackgroundTexture(Label4, Me.BackgroundImage)
        Helper.CalculateBackgroundTexture(Label5, Me.BackgroundImage)
        Helper.CalculateBackgroundTexture(Label6, Me.BackgroundImage)
        Helper.CalculateBackgroundTexture(Label7, Me.BackgroundImage)

        ' Values 0 to 2 select Button1, Button8 or Button9 through their handlers. Any other value
        ' leaves the selection to whatever the controls already hold.
        Dim TypeGameIndex As Integer = CType(XMLres.GetValue(Options_Namespace, "TypeGame", 0), Integer)

        Select Case TypeGameIndex
            Case 0
                Me.Button1_MouseDown(Nothing, Nothing)
            Case 1
                Me.Button8_MouseDown(Nothing, Nothing)
            Case 2
                Me.Button9_MouseDown(Nothing, Nothing)
        End Select

        Dim i As Integer
        Try
            ' The icons 1.ico to 6.ico are added in order, so they take image indices 0 to 5.
            For i = 1 To 6
                ImageList.Images.Add(Image.FromFile(Application.StartupPath + "/Images/" & i.ToString + ".ico"))
            Next
        Catch g As IO.IOException
            MsgBox(Lang.IconNotLoad, MsgBoxStyle.Critical)
            End
        End Try

        Properties1.InitializeAllItems()
        Me.TableRecordsFileOptions(0)
        strFormat.Alignment = StringAlignment.Center
        strFormat.LineAlignment = StringAlignment.Center

        'Аниманционные циклы
        PauseAnimation.AnimationTimer.Interval = 100
        ' Each 100 ms tick runs PauseTimer_Elapsed while the timer is enabled. NewGame disables
        ' it.
        AddHandler PauseAnimation.AnimationTimer.Tick, AddressOf PauseTimer_Elapsed

        ' Button7 starts disabled when the list view has no rows after TableRecordsFileOptions(0)
        ' has run.
        If ListView1.Items.Count = 0 Then
            Button7.Enabled = False
        End If

        ' The searches run near the end of Load, just before NewGame builds the first board.
        Sound.Seargh()
        PF.Seargh()

        ' NewGame runs last so that it reads the NumericUpDown and checkbox values set by the
        ' level and config steps above.
        NewGame()
        CreateHiScoresTable()
    End Sub

    Private Sub Form1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        ' While a drag is in progress, only the outline moves. It is erased at its old place,
        ' CurLeft and CurTop are moved by the grab offset, and it is drawn again at the new place.
        If FormMove = 1 Then
            DrawMovedBorder()
            CurLeft = Control.MousePosition.X - MoveCurX
            CurTop = Control.MousePosition.Y - MoveCurY
            DrawMovedBorder()
        Else
            If SplashLabel = 0 Then
                Me.Cursor = Cursors.Arrow
            Else
                If Not GameBlocked AndAlso Not GamePause AndAlso CBool(Properties1.Items(4).Value) Then
                    Dim G As Graphics = Me.CreateGraphics
                    ' These are the cursor's screen coordinates minus the window's outer left and
                    ' top edges.
                    Dim CursorX As Integer = Control.MousePosition.X - Me.Left
                    Dim CursorY As Integer = Control.MousePosition.Y - Me.Top

                    ' Each cell is 17 pixels wide. For example, CursorX = 100 gives (100 - 39) \
                    ' 17 = 3.
                    Dim PosX As Integer = (CursorX - 39) \ 17
                    Dim PosY As Integer = (CursorY - 62) \ 17

                    ' The bounds allow CursorX 39 to 327 and CursorY 62 to 418, which give PosX 0
                    ' to 16 and PosY 0 to 20, the same ranges as the matrix.
                    If CursorX > 38 AndAlso CursorX < 328 AndAlso CursorY > 61 AndAlso CursorY < 419 Then
                        ' The previously framed cell is redrawn first to remove its highlight, and
                        ' only then is the new position saved. The frame itself is redrawn on
                        ' every move inside the board.
                        If SavePosX <> PosX OrElse SavePosY <> PosY Then
                            RedrawMatrix(G, SavePosX, SavePosY, True)
                            SavePosX = PosX
                            SavePosY = PosY
                        End If
                        Dim FramePen As New Pen(DirectCast(Properties1.Items(5).Value, Color), 2)
                        ' The frame starts one pixel inside the cell; for PosX = 3 it is drawn at
                        ' x = 3 * 17 + 40 = 91.
                        G.DrawRectangle(FramePen, PosX * 17 + 40, PosY * 17 + 63, 16, 16)
                        FramePen.Dispose()
                    End If
                    G.Dispose()
                End If

                ' The cursor shows as a hand only when CheckCurXY returns False and the game is
                ' not blocked.
                If Me.CheckCurXY() OrElse GameBlocked Then
                    Me.Cursor = Cursors.Arrow
                Else
                    Me.Cursor = Cursors.Hand
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' This preset sets 20 mines and a mine-timer value of 100. It also unchecks and disables
    ''' CheckBox2, so NewGame turns the clip timer off for this level.
    ''' </summary>
    Private Sub Button2_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button2.MouseDown
        Button3.DefaultValue = True
        Button4.DefaultValue = True
        Button5.DefaultValue = True
        Button2.DefaultValue = False
        NumericUpDown1.Enabled = False
        NumericUpDown2.Enabled = False
        NumericUpDown2.Value = "100"
        NumericUpDown1.Value = "20"
        CheckBox2.Checked = False
        CheckBox2.Enabled = False
        CheckClipMode()
        AllLabelsDisabled()

        ' Only the selected level button is forced to show its focus border.
        Button2.Border.ForceShowBorderByFocus = True
        Button3.Border.ForceShowBorderByFocus = False
        Button4.Border.ForceShowBorderByFocus = False
        Button5.Border.ForceShowBorderByFocus = False
    End Sub

    ''' <summary>
    ''' This preset sets 30 mines, a mine-timer value of 200 and a clip value of 100, and allows the
    ''' clip checkbox.
    ''' </summary>
    Private Sub Button3_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button3.MouseDown
        Button2.DefaultValue = True
        Button4.DefaultValue = True
        Button5.DefaultValue = True
        Button3.DefaultValue = False
        NumericUpDown2.Enabled = False
        NumericUpDown2.Value = "200"
        NumericUpDown1.Value = "30"
        NumericUpDown1.Enabled = False
        NumericUpDown3.Value = "100"
        CheckBox2.Enabled = True
        CheckClipMode()
        AllLabelsDisabled()

        Button2.Border.ForceShowBorderByFocus = False
        Button3.Border.ForceShowBorderByFocus = True
        Button4.Border.ForceShowBorderByFocus = False
        Button5.Border.ForceShowBorderByFocus = False
    End Sub

    ''' <summary>
    ''' This preset sets 40 mines, a mine-timer value of 400 and a clip value of 50.
    ''' </summary>
    Private Sub Button4_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button4.MouseDown
        Button2.DefaultValue = True
        Button3.DefaultValue = True
        Button5.DefaultValue = True
        Button4.DefaultValue = False
        NumericUpDown2.Enabled = False
        NumericUpDown2.Value = "400"
        NumericUpDown1.Value = "40"
        NumericUpDown1.Enabled = False
        NumericUpDown3.Value = "50"
        CheckBox2.Enabled = True
        CheckClipMode()
        AllLabelsDisabled()

        Button2.Border.ForceShowBorderByFocus = False
        Button3.Border.ForceShowBorderByFocus = False
        Button4.Border.ForceShowBorderByFocus = True
        Button5.Border.ForceShowBorderByFocus = False
    End Sub

    ''' <summary>
    ''' The custom level keeps the current values. The mine count becomes editable, and the timer
    ''' value is editable only while CheckBox1 is checked.
    ''' </summary>
    Private Sub Button5_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button5.MouseDown
        Button2.DefaultValue = True
        Button3.DefaultValue = True
        Button4.DefaultValue = True
        Button5.DefaultValue = False
        If CheckBox1.Checked = True Then
            NumericUpDown2.Enabled = True
        End If

        Label1.ForeColor = Color.Blue
        NumericUpDown1.Enabled = True
        CheckBox2.Enabled = True
        Label2.ForeColor = Color.Blue
        CheckClipMode()
        Sound.Play("SelectLevel", 90)

        Button2.Border.ForceShowBorderByFocus = False
        Button3.Border.ForceShowBorderByFocus = False
        Button4.Border.ForceShowBorderByFocus = False
        Button5.Border.ForceShowBorderByFocus = True
    End Sub

    ''' <summary>
    ''' The three presets share this method, so each plays the sound once. Button5 colours Label1
    ''' blue instead of calling it.
    ''' </summary>
    Private Sub AllLabelsDisabled()
        Label1.ForeColor = Color.Gray
        Sound.Play("SelectLevel", 90)
    End Sub

    Private Sub Panel4_5_6_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel4.Paint, Panel5.Paint, Panel6.Paint

        Dim Panel As Panel = CType(sender, Panel)
        Dim ResText As String

        If Panel Is Panel4 Then
            ResText = ImageButton1.Text
        ElseIf Panel Is Panel5 Then
            ResText = ImageButton2.Text
        Else
            ResText = ImageButton3.Text
        End If

        ' Draws a 2-pixel frame inset by one pixel around the panel.
        e.Graphics.DrawRectangle(New Pen(Color.Indigo, 2), 1, 1, Panel.Width - 2, Panel.Height - 2)
        e.Graphics.DrawString(ResText, New Font("Arial", 12.0!, FontStyle.Bold), New SolidBrush(Color.DarkGreen), 20, 2)

        If sender Is Panel5 Then
            Dim NumberColumn As Rectangle

            NumberColumn = New Rectangle(3, 25, 19, 352)
            Dim Pen, lPen As Pen
            Dim FontBrush As SolidBrush
            Dim rec As RectangleF
            Dim strFormat As New StringFormat
            Dim i As Integer

            Pen = New Pen(Color.Black)
            FontBrush = New SolidBrush(ListView1.ForeColor)
            lPen = New Pen(Color.PaleGoldenrod)

            strFormat.Alignment = StringAlignment.Far
            strFormat.LineAlignment = StringAlignment.Center

            e.Graphics.FillRectangle(New SolidBrush(ListView1.BackColor), NumberColumn)
            ControlPaint.DrawButton(e.Graphics, 3, 25, 20, 18, ButtonState.Flat Or ButtonState.Inactive)
            e.Graphics.DrawRectangle(Pen, NumberColumn)

            e.Graphics.DrawString("№", ListView1.Font, New SolidBrush(Color.Black), 6, 28)
            e.Graphics.DrawLine(lPen, 6, 43, 23, 43)

            ' Rows start at y = i * 15 + 30, so row 1 is at y = 45. Numbers 1 to 21 are drawn, and
            ' the 22nd pass draws only the closing line.
            For i = 1 To 22
                rec = New RectangleF(5, i * 15 + 30, 18, 15)
                If i < 22 Then e.Graphics.DrawString(i.ToString, ListView1.Font, FontBrush, rec, strFormat)
                e.Graphics.DrawLine(lPen, 6, 30 + i * 15, 23, 30 + i * 15)
            Next

        End If

        If Panel Is Panel4 Then
            Dim FontBrush As SolidBrush = New SolidBrush(Color.Blue)
            Dim strFormat As New StringFormat
            Dim SmallFont As Font = New Font("Arial", 9.0!, FontStyle.Bold)
            Dim Pen As Pen = New Pen(Color.Black)

            strFormat.Alignment = StringAlignment.Center
            strFormat.LineAlignment = StringAlignment.Center

            e.Graphics.DrawString(Lang.p4Records, SmallFont, FontBrush, New RectangleF(23, 31, 104, 13), strFormat)
            e.Graphics.DrawString(Lang.p4ChooseLevel, SmallFont, FontBrush, New RectangleF(134, 31, 142, 13), strFormat)

            Pen.DashStyle = Drawing2D.DashStyle.Dot
            e.Graphics.DrawLine(Pen, 25, 72, 127, 72)
            e.Graphics.DrawLine(Pen, 25, 95, 127, 95)
            e.Graphics.DrawLine(Pen, 25, 118, 127, 118)

            e.Graphics.DrawString(Lang.p4GameType, SmallFont, FontBrush, New RectangleF(13, 242, 274, 12), strFormat)
            e.Graphics.DrawLine(Pen, 55, 51, 55, 140)

            'Таблица рекордов
            Dim c As Integer
            Dim Index As Integer
            Dim HSColor As Color
            Dim ReferColor As Color
            Dim Refer As String

            ' c takes the values 52, 75, 98 and 121, giving four rows for Index 0 to 3.
            For c = 52 To 135 Step 23
                ' A time of 00:00:00 is drawn gray, as an empty slot.
                If HS.Time(Index).Second = 0 AndAlso HS.Time(Index).Minute = 0 AndAlso HS.Time(Index).Hour = 0 Then
                    HSColor = Color.Gray
                    ReferColor = Color.Gray
                Else
                    HSColor = Color.Green
                    ReferColor = Color.Blue
                End If

                e.Graphics.DrawString(Format(HS.Time(Index), "HH:mm:ss"), New Font("Arial", 12.0!, FontStyle.Bold), New SolidBrush(HSColor), 57, c)
                ' RefPosInTable is read only for indices 0 to 2, so the fourth row shows "---".
                If Index < 3 Then
                    Refer = Format(HS.RefPosInTable(Index), "00")
                Else
                    Refer = "---"
                End If
                e.Graphics.DrawString(Refer, New Font("Arial", 12.0!, FontStyle.Bold), New SolidBrush(ReferColor), 28, c)
                Index += 1
            Next
        End If
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        ' NumericUpDown2 follows the checkbox only while the custom level is selected; the presets
        ' keep it disabled.
        If Button5.GetValue = False Then NumericUpDown2.Enabled = CheckBox1.Checked

        If CheckBox1.Checked Then
            Label2.ForeColor = Color.Blue
        Else : Label2.ForeColor = Color.Gray
        End If
        Sound.Play("CheckBoxClick")
    End Sub

    Private Sub NewGame()
        Timer1.Enabled = False
        NG.MineWithTimerEnabled = CheckBox1.Checked
        NG.AllMines = CType(NumericUpDown1.Value, Integer)
        ' A fresh array starts every cell at 0, so no mines or counts carry over from the previous
        ' game.
        mMatrix = New Byte(16, 20) {}

        ' Each array holds one byte per mine and is filled by placement index c. With zero mines,
        ' New Byte(-1) gives empty arrays.
        SavePosXMine = New Byte(NG.AllMines - 1) {}
        SavePosYMine = New Byte(NG.AllMines - 1) {}
        Label4Set(CType(NumericUpDown1.Value, Integer))

        Label5.Text = "00:00:00"
        Label4.BackColor = SystemColors.Control
        Label6.BackColor = SystemColors.Control
        Label5.BackColor = SystemColors.Control
        SaveMineSeargh = 0
        PauseAnimation.AnimationTimer.Enabled = False
        FlagCount = NG.AllMines
        NG.TypeGame = CByte(GetTypeGameIndex())

        Time.Hour = 0
        Time.IntervalSearghMine = 0
        Time.Minute = 0
        Time.Second = 0

        ' The first preset whose GetValue is False sets the level. Otherwise the custom level is
        ' stored as 0.
        If Button2.GetValue = False Then
            NG.HardLevel = 1
        ElseIf Button3.GetValue = False Then
            NG.HardLevel = 2
        ElseIf Button4.GetValue = False Then
            NG.HardLevel = 3
        Else
            NG.HardLevel = 0
        End If

        Dim MinesAround As Byte
        Dim a As Integer, b As Integer, j As Integer, k As Integer
        Dim c As Integer, l As Integer, m As Integer
        Dim MineNumber As Integer

        If CheckBox1.Checked Then
            ' Label6 shows the timer value padded to three digits followed by ".9"; for example,
            ' 100 is shown as "100.9".
            Label6.Text = Format(CType(NumericUpDown2.Value, Integer), "000") & ".9"

            Time.MineTimer = CType(NumericUpDown2.Value, Integer)
            Label6.ForeColor = DirectCast(Properties1.Items(14).Value, Color)
            Randomize()
            ' Picks the placement index c whose mine becomes the timed one (code 11). With 20
            ' mines and Rnd() = 0.5 this gives Int(0.5 * 20) = 10; it stays within 0 to 19.
            MineNumber = Int(Rnd() * CType(NumericUpDown1.Value, Integer))
        Else
            Label6.Text = "000.0"
            Label6.ForeColor = Color.Gray
            MineNumber = -1
        End If

        For a = 0 To 16
            For b = 0 To 20
                gMatrix(a, b) = 12
            Next
        Next

        For c = 0 To CType(NumericUpDown1.Value, Integer) - 1
            ' Assigning Rnd() * 16 to an Integer rounds the result, so a ranges from 0 to 16 and b
            ' from 0 to 20. The loop keeps drawing until it finds a cell that is not already a
            ' mine.
            Do
                Randomize()
                a = Rnd() * 16
                b = Rnd() * 20
            Loop Until mMatrix(a, b) < 10

            If MineNumber = c Then
                mMatrix(a, b) = 11
                SavePosXMineWithTimer = CByte(a)
                SavePosYMineWithTimer = CByte(b)
            Else : mMatrix(a, b) = 10
            End If

            SavePosXMine(c) = CByte(a)
            SavePosYMine(c) = CByte(b)

            ' After each mine is placed, every non-mine cell in the 3 by 3 block around it is
            ' counted again, clipped to the board edges. For example, after a single mine at
            ' (0,0), cell (0,1) checks rows 0 to 1 and columns 0 to 2 and gets a count of 1.
            For j = a - 1 To a + 1
                For k = b - 1 To b + 1
                    If j >= 0 And j < 17 And k >= 0 And k < 21 Then

                        If mMatrix(j, k) < 10 Then
                            MinesAround = 0
                            For l = j - 1 To j + 1
                                For m = k - 1 To k + 1
                                    If l >= 0 And l < 17 And m >= 0 And m < 21 Then
                                        ' Any value above 9 counts as a mine, so the timed mine
                                        ' (11) adds to the counts like an ordinary mine (10).
                                        If (mMatrix(l, m)) > 9 Then MinesAround += 1
                                    End If
                                Next
                            Next
                            mMatrix(j, k) = MinesAround
                        End If
                    End If
                Next
            Next
        Next

        If CheckBox2.Checked Then
            Label7.ForeColor = Color.Blue
            Label7.Text = Format(CType(NumericUpDown3.Value, Integer), "000") & ".9"
        Else
            Label7.ForeColor = Color.Gray
            Label7.Text = "000.0"
        End If

        Label7.BackColor = SystemColors.Control

        NG.ClipTimerEnabled = CheckBox2.Checked
        NG.ClipTime = CType(NumericUpDown3.Value, Integer)
        ' This replaces the 0 stored in Time.IntervalSearghMine earlier in NewGame with the clip
        ' value.
        Time.IntervalSearghMine = NG.ClipTime

        ' The flags are cleared only after the board is built. Invalidate then repaints the form
        ' with the new state.
        GameOver = False
        GameBlocked = False
        GamePause = False
        GameExecute = False
        GlobalTimeIsUp = False
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' When none of the three buttons matches, the function reaches End Function without a Return
    ''' and yields the Integer default, 0.
    ''' </summary>
    Private Function GetTypeGameIndex() As Integer
        If Button1.DefaultValue = False Then Return 0
        If Button8.DefaultValue = False Then Return 1
        If Button9.DefaultValue = False Then Return 2
    End Function

    ''' <summary>
    ''' ImageButton7_MouseUp runs before NewGame builds the new board, and the sound plays last.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        ImageButton7_MouseUp(Nothing, Nothing)
        Me.NewGame()
        Sound.Play("NewGame")
    End Sub
End Class
