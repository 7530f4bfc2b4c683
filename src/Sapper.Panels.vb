' Builds the localized text of the form's panels, properties list, tooltips and record-table
' headers, switches between the three option panels, pauses the game, reacts to property edits,
' and loads, saves or clears the record table file. LanguageSet reads every string from the
' language file chosen by the stored "Language" setting, and it runs again whenever that property
' is changed. Opening a panel or deactivating the form during a running game calls PutPlayOnPause,
' whose animation draws only inside the outline of the localized pause word.
' TableRecordsFileOptions converts ListView1 rows to a binary file and back. It uses
' GetCodeByHardLevelName and GetBackcolorItemByTableRecords to map level names to codes 1 to 3 and
' those codes to the colors held in property items 9 to 11.
Imports System.Drawing.Drawing2D
Imports System.Text
Imports System.IO
Imports mmvLibrary
Imports mmvLibrary.Windows.Forms
Imports mmvLibrary.HelperClasses
Imports mmvLibrary.Dialogs


Partial Public Class Sapper
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The order of the Properties1.Items.Add calls fixes the indices that Properties1_ChangeValue
    ''' and GetBackcolorItemByTableRecords switch on. For example, the background colors are items 9
    ''' to 11, the volume is item 23 and the sound toggle is item 24, so inserting an item shifts
    ''' every later index.
    ''' </summary>
    Private Sub LanguageSet()
        Dim i As Integer
        Dim PropertiesStrings() As String
        Dim BackColorPrefix As String

        'load languages file list
        With Res
            ' The scan collects the .txt files in the Language folder, and the stored "Language"
            ' setting is an index into that list.
            .DirPath = Application.StartupPath + "/Language"
            .ExtensionFile = ".txt"
            .Seargh()
        End With

        ReDim PropertiesStrings(7)
        ' The stored index defaults to 0, the first language file found. It selects the resource
        ' file and is also the initial choice of property item 0.
        i = XMLres.GetValue(Properties_Namespace, "Language", 0)
        Res.LinkResourceFile = Res.GetAllLanguageNames(i)

         'set Properties labels
        PropertiesStrings(0) = Res.GetString("1", "PROPERTIES_STRINGS")
        PropertiesStrings(1) = Res.GetString("2")
        PropertiesStrings(2) = Res.GetString("3")
        PropertiesStrings(3) = Res.GetString("4")
        PropertiesStrings(4) = Res.GetString("5")
        PropertiesStrings(5) = Res.GetString("6")
        PropertiesStrings(6) = Res.GetString("7")
        PropertiesStrings(7) = Res.GetString("8")
        ' This prefix is joined to the three level names below to label the background color items
        ' 9 to 11.
        BackColorPrefix = Res.GetString("18")

        With Properties1
            ' BeginUpdate and EndUpdate wrap the full rebuild so the list is redrawn once, after
            ' every item is in place.
            .BeginUpdate()
            .Items.Clear()
            ' Item 0 is a choice list holding the current index i, the names of all languages and
            ' the default 0.
            .Items.Add(Res.GetString("5"), i, Res.GetAllLanguageNames, 0)
            ' Boolean items take the stored value and then a default, which here is True.
            .Items.Add(Res.GetString("9"), _
                       XMLres.GetValue(Properties_Namespace, "UseQZ", True), True)
            .Items.Add(Res.GetString("11"), _
                       XMLres.GetValue(Properties_Namespace, "ColoredNumerials", True), True)
            .Items.Add(Res.GetString("13"), _
                       XMLres.GetValue(Properties_Namespace, "ShowHelp", True), True)
            .Items.Add(Res.GetString("10"), _
                       XMLres.GetValue(Properties_Namespace, "DrawCursor", True), True)
            .Items.Add(Res.GetString("12"), _
                       XMLres.GetValue(Properties_Namespace, "Color3", Color.Yellow), _
                       Color.Yellow)
            .Items.Add(Res.GetString("14"), _
                       XMLres.GetValue(Properties_Namespace, "Color4", Color.Gray), Color.Gray)
            .Items.Add(Res.GetString("15"), _
                       XMLres.GetValue(Properties_Namespace, "Color5", Color.WhiteSmoke), _
                       Color.WhiteSmoke)
            .Items.Add(Res.GetString("16"), XMLres.GetValue(Properties_Namespace, "Name", Res.GetString("17")), Res.GetString("17"))
            .Items.Add(BackColorPrefix + Res.GetString("1", "GLOBAL_STRINGS"), _
                       XMLres.GetValue(Properties_Namespace, "bkColor1", Color.FromArgb(192, 255, 192)), _
                       Color.FromArgb(192, 255, 192))
            .Items.Add(BackColorPrefix + Res.GetString("2"), _
                       XMLres.GetValue(Properties_Namespace, "bkColor2", Color.FromArgb(192, 192, 255)), _
                       Color.FromArgb(192, 192, 255))
            .Items.Add(BackColorPrefix + Res.GetString("3"), _
                       XMLres.GetValue(Properties_Namespace, "bkColor3", Color.FromArgb(255, 192, 192)), _
                       Color.FromArgb(255, 192, 192))
            .Items.Add(Res.GetString("19", "PROPERTIES_STRINGS"), _
                       XMLres.GetValue(Properties_Namespace, "Color6", Color.Blue), _
                       Color.Blue)
            .Items.Add(Res.GetString("20"), _
                       XMLres.GetValue(Properties_Namespace, "Color7", Color.WhiteSmoke), _
                       Color.WhiteSmoke)
            .Items.Add(Res.GetString("21"), _
                       XMLres.GetValue(Properties_Namespace, "Color8", Color.Blue), _
                       Color.Blue)
            .Items.Add(Res.GetString("22"), _
                       XMLres.GetValue(Properties_Namespace, "cDigit1", Color.Blue), _
                       Color.Blue)
            .Items.Add(Res.GetString("23"), _
                       XMLres.GetValue(Properties_Namespace, "cDigit2", Color.Green), _
                       Color.Green)
            .Items.Add(Res.GetString("24"), _
                       XMLres.GetValue(Properties_Namespace, "cDigit3", Color.DeepSkyBlue), _
                       Color.DeepSkyBlue)
            .Items.Add(Res.GetString("25"), _
                       XMLres.GetValue(Properties_Namespace, "cDigit4", Color.Red), _
                       Color.Red)
            .Items.Add(Res.GetString("26"), _
                       XMLres.GetValue(Properties_Namespace, "cDigit5", Color.Magenta), _
                       Color.Magenta)
            .Items.Add(Res.GetString("27"), _
                       XMLres.GetValue(Properties_Namespace, "cDigit6", Color.Olive), _
                       Color.Olive)
            .Items.Add(Res.GetString("28"), _
                       XMLres.GetValue(Properties_Namespace, "cDigit7", Color.Gray), _
                       Color.Gray)
            .Items.Add(Res.GetString("29"), _
                       XMLres.GetValue(Properties_Namespace, "cDigit8", Color.Black), _
                       Color.Black)
            ' The numeric item holds the stored volume, a range of 0 to 100 and a default of 80.
            .Items.Add(Res.GetString("30"), _
                                        XMLres.GetValue(Properties_Namespace, "VolumeSound", 80), 0, 100, 80)
            .Items.Add(Res.GetString("31"), _
                                        XMLres.GetValue(Properties_Namespace, "UseSound", True), True)
            ' These are the eight strings read at the start of this method, handed to the control
            ' for its own labels.
            .LanguageStrings = PropertiesStrings
            .EndUpdate()
        End With

        ' Columns 2 and 3 of the records table store the level and type by their displayed names,
        ' and GetCodeByHardLevelName compares them with the button texts set here, so the rows
        ' are renamed with the buttons below.
        Dim OldNames() As String = {Button2.Text, Button3.Text, Button4.Text, Button5.Text, Button1.Text, Button8.Text, Button9.Text}

        'Properties.bmp
        Button2.Text = Res.GetString("1", "GLOBAL_STRINGS")
        Button3.Text = Res.GetString("2")
        Button4.Text = Res.GetString("3")
        Button5.Text = Res.GetString("4")
        CheckBox1.Text = Res.GetString("5")
        CheckBox2.Text = Res.GetString("26")

        'Properties_NewGame.bmp
        Button6.Text = Res.GetString("11")

        'Properties_Help.bmp
        ImageButton1.Text = Res.GetString("17")
        ImageButton2.Text = Res.GetString("16")
        ImageButton3.Text = Res.GetString("18")
        Button7.Text = Res.GetString("19")
        Label1.Text = Res.GetString("14")
        Label2.Text = Res.GetString("15")

        'Properties_AboutTR.bmp
        Button1.Text = Res.GetString("24")    'This is application string
        Button8.Text = Res.GetString("23")
        Button9.Text = Res.GetString("22")
        Label3.Text = Res.GetString("27")
        ' Each row is renamed by position: a cell that matched OldNames(k) receives NewNames(k).
        ' If column 2 held the old Button3 text, IndexOf returns 1 and the cell gets the new
        ' Button3 text. Cells that match no old name are left as they are. The loop reuses i, so i
        ' no longer holds the language index afterwards.
        Dim NewNames() As String = {Button2.Text, Button3.Text, Button4.Text, Button5.Text, Button1.Text, Button8.Text, Button9.Text}
        For Each Row As ListViewItem In ListView1.Items
            For k As Integer = 2 To 3
                i = Array.IndexOf(OldNames, Row.SubItems(k).Text)
                If i >= 0 Then Row.SubItems(k).Text = NewNames(i)
            Next
        Next

        'statistic Constants
        Lang.p4GameType = Res.GetString("10")
        Lang.AllMine = Res.GetString("33")
        Lang.TimeToExployed = Res.GetString("34")

        Lang.ErrorLoadingTableSaveFile = Res.GetString("25")
        Lang.ClearAllTableRecordsQuestion = Res.GetString("20")
        Lang.IconNotLoad = Res.GetString("6")
        Lang.Pause = Res.GetString("21")

        Lang.AboutTitleText = Res.GetString("53")
        Lang.p4Records = Res.GetString("16")
        Lang.p4ChooseLevel = Res.GetString("12")
        Lang.AboutCodeAndDesignText = Res.GetString("1", "ABOUT_STRINGS")
        Lang.AboutProgrammVersionText = Res.GetString("2")
        Lang.AboutBuildDateText = Res.GetString("3")
        Lang.AboutLicenseText = Res.GetString("4")

        'table records column headers
        With ListView1.Columns
            .Item(0).Text = Res.GetString("8", "GLOBAL_STRINGS")
            .Item(1).Text = Res.GetString("9")
            .Item(2).Text = Lang.p4ChooseLevel
            .Item(3).Text = Lang.p4GameType
            .Item(4).Text = Res.GetString("13")
        End With

        'ToolTips
        With ToolTip1
            .SetToolTip(Button2, Res.GetString("1", "TOOLTIP_STRINGS"))
            .SetToolTip(Button3, Res.GetString("2"))
            .SetToolTip(Button4, Res.GetString("3"))
            .SetToolTip(Button5, Res.GetString("4"))
            .SetToolTip(Button7, Res.GetString("5"))
            .SetToolTip(Button6, Res.GetString("6"))
            .SetToolTip(ImageButton5, Res.GetString("7"))
            .SetToolTip(ImageButton6, Res.GetString("8"))
            .SetToolTip(ImageButton7, Res.GetString("8"))
            .SetToolTip(ImageButton4, Res.GetString("9"))
            .SetToolTip(Label4, Res.GetString("10"))
            .SetToolTip(Label5, Res.GetString("11"))
            .SetToolTip(Label6, Res.GetString("12"))
            .SetToolTip(Label7, Res.GetString("13"))
        End With

        ' Panel6 is repainted so that it shows the texts that were just replaced.
        Panel6.Refresh()
    End Sub

    ''' <summary>
    ''' Marks the game as paused, stops Timer1 and restores the arrow cursor. It then prepares
    ''' PauseAnimation with a new Graphics, a random generator, one of three button images chosen at
    ''' random, and a clip set to the pause word laid out at size 50 inside the rectangle (38, 190,
    ''' 292, 102). Finally it starts the animation timer. Properties1_ChangeValue rebuilds the same
    ''' clip and must keep the same font, size and rectangle.
    ''' </summary>
    Private Sub PutPlayOnPause()
        GamePause = True
        Timer1.Enabled = False
        Me.Cursor = Cursors.Arrow
        With PauseAnimation
            ' The Graphics is bound to the form surface, so the animation draws directly on the
            ' window. The previous pause's Graphics is released first.
            If .Graphics IsNot Nothing Then .Graphics.Dispose()
            .Graphics = Me.CreateGraphics()
            ' The seed is the current second, 0 to 59, so at most 60 different random sequences
            ' occur.
            .RND = New System.Random(Now.Second)
            Dim GPath As New GraphicsPath
            With GPath
                .AddString(Lang.Pause, PF.GetFontFamilyByIndex(0, Nothing), _
                           PF.CheckAndCorrectFontFamilyStyle(0, 0), _
                           50, New RectangleF(38, 190, 292, 102), strFormat)
            End With
            Select Case .RND.Next(3)
                Case 0 : .Image = ImageButton4.Image
                Case 1 : .Image = ImageButton5.Image
                Case 2 : .Image = ImageButton6.Image
            End Select
            ' A new Graphics has no clip limit, so Intersect leaves exactly the text outline. The
            ' clip holds its own region, so the path can be disposed on the next line.
            .Graphics.SetClip(GPath, CombineMode.Intersect)
            GPath.Dispose()
            .AnimationTimer.Enabled = True
        End With
    End Sub

    ''' <summary>
    ''' Pauses only a game that is running and not already paused, and only while
    ''' EmergencyTerminationProgram is 0. It then repaints the form and plays the pause sound at
    ''' volume 80.
    ''' </summary>
    Private Sub Sapper_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        If Not (GamePause) AndAlso GameExecute AndAlso EmergencyTerminationProgram = 0 Then

            PutPlayOnPause()

            Me.Invalidate()

            Sound.Play("Pause", 80)
        End If
    End Sub

    ''' <summary>
    ''' e.Index is the position of the edited item in the Add order used by LanguageSet. Items
    ''' without a Case here are read from Properties1 elsewhere.
    ''' </summary>
    Private Sub Properties1_ChangeValue(ByVal sender As Object, ByVal e As PropertiesButtonEvent) Handles Properties1.ChangeValue

        Dim Row As ListViewItem


        Select Case e.Index
            Case 0
                ' The chosen language index is stored as text, and LanguageSet then reads it back
                ' and reloads every string.
                XMLres.SetValue(Properties_Namespace, "Language", Convert.ToString(e.SelectedItem.Value))
                LanguageSet()

                'if pause - change resource and update form
                If PauseAnimation.AnimationTimer.Enabled Then
                    PauseAnimation.Graphics.ResetClip()

                    Dim GPath As New GraphicsPath
                    With GPath
                        .AddString(Lang.Pause, PF.GetFontFamilyByIndex(0, Nothing), _
                                   PF.CheckAndCorrectFontFamilyStyle(0, 0), 50, _
                                   New RectangleF(38, 190, 292, 102), strFormat)
                    End With
                    PauseAnimation.Graphics.SetClip(GPath, CombineMode.Intersect)
                End If
            ' Item 3 is the help toggle and switches all tooltips on or off.
            Case 3 : ToolTip1.Active = e.SelectedItem.Value
            Case 7 : ListView1.BackColor = e.SelectedItem.Value
            ' Each row's level name in column 2 is mapped back to code 1, 2 or 3, and the row is
            ' recolored from the background color items that were just edited.
            Case 9, 10, 11
                'After transition from natural to an unnatural color (brightness) ListViewItem will be unavailable
                For Each Row In ListView1.Items
                    Row.BackColor = GetBackcolorItemByTableRecords(GetCodeByHardLevelName(Row.SubItems(2).Text))
                Next
            Case 12 : ListView1.ForeColor = e.SelectedItem.Value
            Case 13 : Properties1.BackColor = e.SelectedItem.Value
            ' Item 14 sets one text color that is shared by Label4 through Label7.
            Case 14
                Label4.ForeColor = e.SelectedItem.Value
                Label5.ForeColor = Label4.ForeColor
                Label6.ForeColor = Label4.ForeColor
                Label7.ForeColor = Label4.ForeColor
            ' The volume is read from item 23 itself rather than from the event argument.
            Case 23 : Sound.GlobalVolume = Properties1.Items(23).Value
            Case 24
                Sound.Enabled = e.SelectedItem.Value
                Sound.Play("SelectGameType") 'No XMLres(VolumeSound) !!
        End Select
    End Sub

    ''' <summary>
    ''' Opens a modeless About window with localized captions, the author details, the application's
    ''' product version and DateBuilding, then plays the opening sound at volume 80.
    ''' </summary>
    Private Sub ImageButton4_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ImageButton4.MouseUp


        With New About(Lang.AboutCodeAndDesignText, Lang.AboutProgrammVersionText, _
        Lang.AboutBuildDateText, "Petr Sidorov", _
        Application.ProductVersion, DateBuilding, _
        Lang.AboutLicenseText, "author@mail.example")
            .Show()
        End With

        Sound.Play("AboutOpen", 80)
    End Sub

    Private Sub Sapper_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown

        ' A left press inside the top strip (y below 24, x below 270) starts a drag. FormMove is
        ' set, the start positions are saved for the move code, and the cursor is clipped so the
        ' form stays inside the work area. With the work area at 0 and 1920 wide, a form at Left
        ' 100 and Width 400, and a press 50 px into the form, the clip spans x 51 to 1569. That
        ' keeps the form's left edge between 1 and 1519.
        If e.Button = MouseButtons.Left AndAlso e.Y < 24 AndAlso e.X < 270 Then
            Me.Cursor = Cursors.SizeAll
            FormMove = 1
            Dim rect As Rectangle = New Rectangle(MousePosition.X - Me.Left + 1, _
                                                MousePosition.Y - Me.Top + 1, _
                                                Screen.PrimaryScreen.WorkingArea.Width - Me.Width - 1, _
                                                Screen.PrimaryScreen.WorkingArea.Height - Me.Height - 1)
            Cursor.Clip = rect

            MoveCurX = e.X
            MoveCurY = e.Y
            CurLeft = Me.Left
            CurTop = Me.Top

            DrawMovedBorder()
        Else
            'pause stop
            PauseAnimation.AnimationTimer.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' This and the two handlers after it act as tabs. Exactly one of ImageButton1 to ImageButton3
    ''' is held pushed, the other two panels are hidden, and the chosen panel is shown. A running
    ''' game is paused and the panel sound plays at volume 90.
    ''' </summary>
    Private Sub ImageButton1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ImageButton1.MouseDown

        ImageButton1.ByForcePushButton = True
        ImageButton2.ByForcePushButton = False
        ImageButton3.ByForcePushButton = False

        Panel5.Visible = False
        Panel6.Visible = False

        ShowPanel(Panel4)

        If Not GamePause AndAlso GameExecute Then PutPlayOnPause()
        Sound.Play("PanelOpen", 90)
    End Sub

    ''' <summary>
    ''' This is the same tab logic as ImageButton1, for Panel5.
    ''' </summary>
    Private Sub ImageButton2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ImageButton2.MouseDown

        ImageButton1.ByForcePushButton = False
        ImageButton2.ByForcePushButton = True
        ImageButton3.ByForcePushButton = False

        Panel4.Visible = False
        Panel6.Visible = False

        ShowPanel(Panel5)

        If Not GamePause AndAlso GameExecute Then PutPlayOnPause()
        Sound.Play("PanelOpen", 90)
    End Sub

    ''' <summary>
    ''' This is the same tab logic as ImageButton1, for Panel6, which holds Properties1.
    ''' </summary>
    Private Sub ImageButton3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ImageButton3.MouseDown
        ImageButton1.ByForcePushButton = False
        ImageButton2.ByForcePushButton = False
        ImageButton3.ByForcePushButton = True

        Panel4.Visible = False
        Panel5.Visible = False

        ShowPanel(Panel6)

        If Not GamePause AndAlso GameExecute Then PutPlayOnPause()
        Sound.Play("PanelOpen", 90)
    End Sub

    Private Sub ImageButton3_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ImageButton3.MouseUp
        ' Gives keyboard focus to the properties list once its panel is shown, so it accepts keys
        ' at once.
        Properties1.Select()
    End Sub

    ''' <summary>
    ''' ImageButton7 is the close button placed by ShowPanel. It undoes ShowPanel by hiding all
    ''' three panels, releasing the tab buttons and showing Label4 to Label7 again. It does not
    ''' resume the game.
    ''' </summary>
    Private Sub ImageButton7_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ImageButton7.MouseUp
        Panel4.Visible = False
        Panel5.Visible = False
        Panel6.Visible = False

        ImageButton1.ByForcePushButton = False
        ImageButton2.ByForcePushButton = False
        ImageButton3.ByForcePushButton = False

        Label4.Visible = True
        Label5.Visible = True
        Label6.Visible = True
        Label7.Visible = True
    End Sub

    ''' <summary>
    ''' Hides the four labels and moves ImageButton7 into the panel being shown. Adding a control to
    ''' another container removes it from its previous parent, so one close button serves all three
    ''' panels. It is placed 25 px from the panel's right edge, so a panel 300 px wide puts it at
    ''' Left 275.
    ''' </summary>
    Private Sub ShowPanel(ByVal Panel As System.Windows.Forms.Panel)
        Label4.Visible = False
        Label5.Visible = False
        Label6.Visible = False
        Label7.Visible = False

        Panel.Controls.Add(ImageButton7)
        ImageButton7.Left = Panel.Width - 25
        ImageButton7.Top = 3
        Panel.Visible = True
    End Sub

    ''' <summary>
    ''' A label whose back color equals the system control color gets a texture computed from the
    ''' form's background image so that it blends in. Any other color clears the image so the plain
    ''' color shows.
    ''' </summary>
    Private Sub Label_4_5_6_7_BackColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label4.BackColorChanged, Label5.BackColorChanged, Label6.BackColorChanged, Label7.BackColorChanged
        Dim tmp As Label = sender
        If tmp.BackColor.Equals(SystemColors.Control) Then
            Helper.CalculateBackgroundTexture(tmp, Me.BackgroundImage)
        Else
            tmp.BackgroundImage = Nothing
        End If
    End Sub


    'Работа с архивом рекордов в табличке
    Private Sub TableRecordsFileOptions(ByVal TableRecordsFileOptionsEnum As Byte)
        ' Mode 0 loads the file into ListView1, mode 1 rewrites the file from ListView1, and mode
        ' 2 asks, then deletes the file and clears the table. The file holds one count byte. Each
        ' row then stores an Int32 byte length and the UTF-16 name, hour, minute and second bytes,
        ' a level code byte, a type code byte, an Int32 click count (or -1) and one tenths byte. A
        ' three-byte time follows the rows only when the count is above 0. A row named "abc" takes
        ' 4+6+3+1+1+4+1 = 20 bytes.
        Dim i, TimerSeconds As Integer
        Dim Unicode As New System.Text.UnicodeEncoding
        Dim ArrByteBuffer() As Byte
        Dim Row As ListViewItem
        Dim marker As FileInfo
        Dim strTime As String
        Dim RowsInFile, Code As Byte

        ' The row count is taken before the file is touched. It is written as one byte, so the
        ' format holds 0 to 255 rows.
        Dim CountItemInTableRecords As Integer = ListView1.Items.Count

        Dim file As String = Application.StartupPath & "/TableRecords.dat"
        marker = New FileInfo(file)

        ' Mode 1 deletes the old file so that the stream starts empty. Otherwise OpenOrCreate
        ' would write over the start of the file and leave the old tail after shorter new content.
        If TableRecordsFileOptionsEnum = 1 AndAlso marker.Exists Then marker.Delete()   'We are going to write a new file!

        ' The stream is opened in every mode. When the file is missing, OpenOrCreate creates it
        ' empty, and reading its first byte in mode 0 then raises EndOfStreamException, which is
        ' an IOException, so the load error message is shown.
        Dim StmReadWrite As New FileStream(file, FileMode.OpenOrCreate, FileAccess.ReadWrite)

        Select Case TableRecordsFileOptionsEnum
            Case 0  'Peredachi Tablicu Rekordov from Files in ListView1
                Try
                    Button2.Enabled = True

                    Dim BWReader As New BinaryReader(StmReadWrite)
                    RowsInFile = BWReader.ReadByte
                    If RowsInFile > 0 Then
                        For i = 0 To RowsInFile - 1
                            ' The name is stored length-first, and the bytes are decoded with the
                            ' same UTF-16 encoding the writer uses.
                            ArrByteBuffer = BWReader.ReadBytes(BWReader.ReadInt32)
                            Row = ListView1.Items.Add(Unicode.GetString(ArrByteBuffer))
                            Row.Font = New Font("Arial", 8)
                            ' The three bytes become two-digit fields, so 0, 5 and 7 give
                            ' "00:05:07".
                            strTime = Format(BWReader.ReadByte, "00") & ":" & Format(BWReader.ReadByte, "00") & ":" & Format(BWReader.ReadByte, "00")
                            Row.SubItems.Add(strTime)
                            Code = BWReader.ReadByte   'It is necessary to colour item in ListView1.Items
                            ' The level code is turned into the current localized name, and the
                            ' same code colors the row.
                            Row.SubItems.Add(GetNameByHardLevelCode(Code))
                            Row.BackColor = GetBackcolorItemByTableRecords(Code)
                            Row.SubItems.Add(GetTypeNameByCode(BWReader.ReadByte))
                            TimerSeconds = BWReader.ReadInt32
                            ' A count of -1 shows "---.-". Its tenths byte is still present in the
                            ' file and is read only to keep the position. Otherwise 7 and 4 give
                            ' "007.4".
                            If TimerSeconds = -1 Then
                                strTime = "---.-"
                                Code = BWReader.ReadByte  'To skip a byte
                            Else
                                strTime = Format(TimerSeconds, "000") & "." & BWReader.ReadByte
                            End If
                            Row.SubItems.Add(strTime)
                        Next

                        ' The trailer bytes are added to the existing HS.Time(3) as hours, minutes
                        ' and seconds.
                        HS.Time(3) = HS.Time(3).AddHours(BWReader.ReadByte)
                        HS.Time(3) = HS.Time(3).AddMinutes(BWReader.ReadByte)
                        HS.Time(3) = HS.Time(3).AddSeconds(BWReader.ReadByte)
                    End If

                Catch IOex As IOException
                    MsgBox(Lang.ErrorLoadingTableSaveFile, vbExclamation)
                Finally
                    If Not StmReadWrite Is Nothing Then StmReadWrite.Close()
                End Try
            Case 1  'Recording of records in the Table to another file
                Try
                    Dim BWWrite As New BinaryWriter(StmReadWrite)
                    ' The write order must mirror the reader in mode 0 field for field, or every
                    ' later row would be misread.
                    BWWrite.Write(CByte(CountItemInTableRecords))

                    If CountItemInTableRecords > 0 Then
                        For Each Row In ListView1.Items
                            ArrByteBuffer = Unicode.GetBytes(Row.SubItems(0).Text)	'Name of player
                            BWWrite.Write(ArrByteBuffer.Length)
                            BWWrite.Write(ArrByteBuffer)
                            strTime = Row.SubItems(1).Text     'Time of passage
                            ' The time cell must look like "hh:mm:ss", so "01:02:03" yields the
                            ' bytes 1, 2 and 3.
                            BWWrite.Write(CByte(Strings.Left(strTime, 2)))
                            BWWrite.Write(CByte(Mid(strTime, 4, 2)))
                            BWWrite.Write(CByte(Strings.Right(strTime, 2)))

                            BWWrite.Write(GetCodeByHardLevelName(Row.SubItems(2).Text))    'hardlevel
                            ' The type name is compared with the localized names for codes 0 and
                            ' 1, and any other text is stored as 2.
                            Select Case Row.SubItems(3).Text   'GameType
                                Case GetTypeNameByCode(0) : Code = 0
                                Case GetTypeNameByCode(1) : Code = 1
                                Case Else : Code = 2
                            End Select
                            BWWrite.Write(Code)
                            strTime = Row.SubItems(4).Text     'Click
                            If strTime = "---.-" Then
                                BWWrite.Write(CInt(-1))
                                BWWrite.Write(CByte(0))     'To preserve the structure of the file
                            Else
                                ' The click cell is read as three digits and one tenths digit, so
                                ' "045.6" is written as 45 and 6.
                                BWWrite.Write(CInt(Strings.Left(strTime, 3)))
                                BWWrite.Write(CByte(Strings.Right(strTime, 1)))
                            End If
                        Next

                        ' The trailer is written only when rows exist, which matches the reader,
                        ' which reads it only after a count above 0.
                        BWWrite.Write(CByte(HS.Time(3).Hour))
                        BWWrite.Write(CByte(HS.Time(3).Minute))
                        BWWrite.Write(CByte(HS.Time(3).Second))
                    End If
                Catch IOex As IOException
                    MsgBox(IOex.Message)
                Finally
                    If Not StmReadWrite Is Nothing Then StmReadWrite.Close()    'If an exception was thrown ClientStream.Dispose( )
                End Try
            Case 2      'Remove Table Records
                Try
                    ' The stream is closed before the question so that the file can be deleted. On
                    ' No the file stays, created empty if it did not exist.
                    If Not StmReadWrite Is Nothing Then StmReadWrite.Close()
                    If MsgBox(Lang.ClearAllTableRecordsQuestion, vbQuestion + vbYesNo) = vbYes Then
                        marker.Delete()     'We have already closed StmReadWrite
                        ListView1.Items.Clear()
                        ' HS arrays are reset to four default elements, indices 0 to 3.
                        HS.RefPosInTable = New Byte(3) {}
                        HS.Time = New DateTime(3) {}

                        Button7.Enabled = False
                    End If
                Catch IOex As IOException
                    MsgBox(IOex.Message)
                End Try
        End Select
    End Sub

    ''' <summary>
    ''' Matches a displayed level name against the current texts of Button2 to Button4 and returns 1
    ''' to 3. Any other text falls through and returns 0. It relies on LanguageSet renaming the rows
    ''' whenever the buttons are renamed.
    ''' </summary>
    Private Function GetCodeByHardLevelName(ByVal HardLevelName As String) As Byte
        Select Case HardLevelName
            Case Button2.Text : Return 1
            Case Button3.Text : Return 2
            Case Button4.Text : Return 3
        End Select
    End Function
    ''' <summary>
    ''' Maps level codes 1 to 3 to the colors of property items 9 to 11. Any other code falls
    ''' through and returns an empty Color.
    ''' </summary>
    Private Function GetBackcolorItemByTableRecords(ByVal HardLevel As Byte) As System.Drawing.Color
        Select Case HardLevel
            'Begin
            Case 1 : Return Properties1.Items(9).Value
            'Average
            Case 2 : Return Properties1.Items(10).Value
            'Outstanding
            Case 3 : Return Properties1.Items(11).Value
        End Select
    End Function

End Class
