Imports mmvLibrary.Windows.Forms

Partial Public Class Sapper

    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sapper))
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.Label3 = New System.Windows.Forms.Label
        Me.CheckBox2 = New mmvLibrary.Windows.Forms.CheckBox
        Me.NumericUpDown3 = New mmvLibrary.Windows.Forms.NumericUpDown
        Me.Button9 = New mmvLibrary.Windows.Forms.Button
        Me.Button8 = New mmvLibrary.Windows.Forms.Button
        Me.Button1 = New mmvLibrary.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.CheckBox1 = New mmvLibrary.Windows.Forms.CheckBox
        Me.Button6 = New mmvLibrary.Windows.Forms.Button
        Me.Button5 = New mmvLibrary.Windows.Forms.Button
        Me.Button4 = New mmvLibrary.Windows.Forms.Button
        Me.Button3 = New mmvLibrary.Windows.Forms.Button
        Me.Button2 = New mmvLibrary.Windows.Forms.Button
        Me.NumericUpDown1 = New mmvLibrary.Windows.Forms.NumericUpDown
        Me.NumericUpDown2 = New mmvLibrary.Windows.Forms.NumericUpDown
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.NameGamer = New System.Windows.Forms.ColumnHeader
        Me.TimeCount = New System.Windows.Forms.ColumnHeader
        Me.HardLevel = New System.Windows.Forms.ColumnHeader
        Me.TypeGame = New System.Windows.Forms.ColumnHeader
        Me.TimerCount = New System.Windows.Forms.ColumnHeader
        Me.Button7 = New mmvLibrary.Windows.Forms.Button
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.Properties1 = New mmvLibrary.Windows.Forms.Properties
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ImageButton6 = New mmvLibrary.Windows.Forms.ImageButton
        Me.ImageButton5 = New mmvLibrary.Windows.Forms.ImageButton
        Me.ImageButton4 = New mmvLibrary.Windows.Forms.ImageButton
        Me.ImageButton7 = New mmvLibrary.Windows.Forms.ImageButton
        Me.ImageButton1 = New mmvLibrary.Windows.Forms.ImageButton
        Me.ImageButton3 = New mmvLibrary.Windows.Forms.ImageButton
        Me.ImageButton2 = New mmvLibrary.Windows.Forms.ImageButton
        Me.Panel4.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label4
        '
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label4.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Blue
        Me.Label4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label4.Location = New System.Drawing.Point(39, 32)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(83, 20)
        Me.Label4.TabIndex = 6
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label4.UseMnemonic = False
        '
        'Label5
        '
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label5.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Blue
        Me.Label5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label5.Location = New System.Drawing.Point(125, 32)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(86, 20)
        Me.Label5.TabIndex = 7
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label5.UseMnemonic = False
        '
        'Label6
        '
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label6.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Blue
        Me.Label6.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label6.Location = New System.Drawing.Point(214, 32)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(56, 20)
        Me.Label6.TabIndex = 8
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.UseMnemonic = False
        '
        'Label7
        '
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label7.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Blue
        Me.Label7.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label7.Location = New System.Drawing.Point(273, 32)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(56, 20)
        Me.Label7.TabIndex = 9
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label7.UseMnemonic = False
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.SystemColors.Control
        Me.Panel4.Controls.Add(Me.Label3)
        Me.Panel4.Controls.Add(Me.CheckBox2)
        Me.Panel4.Controls.Add(Me.NumericUpDown3)
        Me.Panel4.Controls.Add(Me.Button9)
        Me.Panel4.Controls.Add(Me.Button8)
        Me.Panel4.Controls.Add(Me.Button1)
        Me.Panel4.Controls.Add(Me.Label2)
        Me.Panel4.Controls.Add(Me.Label1)
        Me.Panel4.Controls.Add(Me.CheckBox1)
        Me.Panel4.Controls.Add(Me.Button6)
        Me.Panel4.Controls.Add(Me.Button5)
        Me.Panel4.Controls.Add(Me.Button4)
        Me.Panel4.Controls.Add(Me.Button3)
        Me.Panel4.Controls.Add(Me.Button2)
        Me.Panel4.Controls.Add(Me.NumericUpDown1)
        Me.Panel4.Controls.Add(Me.NumericUpDown2)
        Me.Panel4.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Panel4.Location = New System.Drawing.Point(374, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(300, 401)
        Me.Panel4.TabIndex = 10
        Me.Panel4.Visible = False
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label3.Location = New System.Drawing.Point(12, 354)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(216, 16)
        Me.Label3.TabIndex = 14
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.CheckBox2.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.CheckBox2.Border.Enabled = False
        Me.CheckBox2.DockPadding = System.Windows.Forms.DockStyle.None
        Me.CheckBox2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.CheckBox2.Location = New System.Drawing.Point(12, 330)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(276, 16)
        Me.CheckBox2.TabIndex = 11
        '
        'NumericUpDown3
        '
        Me.NumericUpDown3.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.NumericUpDown3.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.NumericUpDown3.DockPadding = System.Windows.Forms.DockStyle.None
        Me.NumericUpDown3.Location = New System.Drawing.Point(232, 350)
        Me.NumericUpDown3.Max = 999
        Me.NumericUpDown3.MaxLength = 3
        Me.NumericUpDown3.Min = 20
        Me.NumericUpDown3.Name = "NumericUpDown3"
        Me.NumericUpDown3.Size = New System.Drawing.Size(50, 22)
        Me.NumericUpDown3.TabIndex = 12
        Me.NumericUpDown3.TopDown = -3
        Me.NumericUpDown3.Value = "20"
        '
        'Button9
        '
        Me.Button9.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.Button9.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.Button9.Border.Enabled = False
        Me.Button9.ColorOnMode = System.Drawing.Color.Blue
        Me.Button9.DockPadding = System.Windows.Forms.DockStyle.None
        Me.Button9.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Button9.Location = New System.Drawing.Point(12, 298)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(276, 18)
        Me.Button9.Style = mmvLibrary.Windows.Forms.ButtonDrawStyle.Line
        Me.Button9.TabIndex = 10
        '
        'Button8
        '
        Me.Button8.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.Button8.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.Button8.Border.Enabled = False
        Me.Button8.ColorOnMode = System.Drawing.Color.Blue
        Me.Button8.DockPadding = System.Windows.Forms.DockStyle.None
        Me.Button8.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Button8.Location = New System.Drawing.Point(12, 279)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(276, 18)
        Me.Button8.Style = mmvLibrary.Windows.Forms.ButtonDrawStyle.Line
        Me.Button8.TabIndex = 9
        '
        'Button1
        '
        Me.Button1.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.Button1.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.Button1.Border.Enabled = False
        Me.Button1.ColorOnMode = System.Drawing.Color.Blue
        Me.Button1.DefaultValue = False
        Me.Button1.DockPadding = System.Windows.Forms.DockStyle.None
        Me.Button1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Button1.Location = New System.Drawing.Point(12, 260)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(276, 18)
        Me.Button1.Style = mmvLibrary.Windows.Forms.ButtonDrawStyle.Line
        Me.Button1.TabIndex = 8
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 211)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(216, 16)
        Me.Label2.TabIndex = 10
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 158)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(216, 16)
        Me.Label1.TabIndex = 9
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.CheckBox1.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.CheckBox1.Border.Enabled = False
        Me.CheckBox1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CheckBox1.DockPadding = System.Windows.Forms.DockStyle.None
        Me.CheckBox1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.CheckBox1.Location = New System.Drawing.Point(12, 189)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(276, 16)
        Me.CheckBox1.TabIndex = 6
        '
        'Button6
        '
        Me.Button6.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.Button6.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.Button6.ColorOffMode = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Button6.ColorOnMode = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Button6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button6.DockPadding = System.Windows.Forms.DockStyle.None
        Me.Button6.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Button6.ForeColor = System.Drawing.Color.Yellow
        Me.Button6.Location = New System.Drawing.Point(3, 381)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(294, 16)
        Me.Button6.Style = mmvLibrary.Windows.Forms.ButtonDrawStyle.Down
        Me.Button6.TabIndex = 13
        Me.Button6.TextOffset = New System.Drawing.Point(0, -1)
        '
        'Button5
        '
        Me.Button5.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.Button5.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.Button5.Border.Enabled = False
        Me.Button5.ColorOnMode = System.Drawing.Color.Blue
        Me.Button5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button5.DockPadding = System.Windows.Forms.DockStyle.None
        Me.Button5.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Button5.Location = New System.Drawing.Point(134, 118)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(143, 22)
        Me.Button5.Style = mmvLibrary.Windows.Forms.ButtonDrawStyle.Box
        Me.Button5.TabIndex = 4
        Me.Button5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button4
        '
        Me.Button4.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.Button4.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.Button4.Border.Enabled = False
        Me.Button4.ColorOnMode = System.Drawing.Color.Blue
        Me.Button4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button4.DockPadding = System.Windows.Forms.DockStyle.None
        Me.Button4.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Button4.Location = New System.Drawing.Point(134, 95)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(143, 22)
        Me.Button4.Style = mmvLibrary.Windows.Forms.ButtonDrawStyle.Box
        Me.Button4.TabIndex = 3
        Me.Button4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button3
        '
        Me.Button3.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.Button3.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.Button3.Border.Enabled = False
        Me.Button3.ColorOnMode = System.Drawing.Color.Blue
        Me.Button3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button3.DockPadding = System.Windows.Forms.DockStyle.None
        Me.Button3.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Button3.Location = New System.Drawing.Point(134, 72)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(143, 22)
        Me.Button3.Style = mmvLibrary.Windows.Forms.ButtonDrawStyle.Box
        Me.Button3.TabIndex = 2
        Me.Button3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button2
        '
        Me.Button2.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.Button2.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.Button2.Border.Enabled = False
        Me.Button2.ColorOnMode = System.Drawing.Color.Blue
        Me.Button2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button2.DefaultValue = False
        Me.Button2.DockPadding = System.Windows.Forms.DockStyle.None
        Me.Button2.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Button2.Location = New System.Drawing.Point(134, 49)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(143, 22)
        Me.Button2.Style = mmvLibrary.Windows.Forms.ButtonDrawStyle.Box
        Me.Button2.TabIndex = 1
        Me.Button2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.NumericUpDown1.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.NumericUpDown1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.NumericUpDown1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.NumericUpDown1.DockPadding = System.Windows.Forms.DockStyle.None
        Me.NumericUpDown1.Location = New System.Drawing.Point(232, 154)
        Me.NumericUpDown1.Max = 150
        Me.NumericUpDown1.MaxLength = 3
        Me.NumericUpDown1.Min = 10
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(50, 22)
        Me.NumericUpDown1.TabIndex = 5
        Me.NumericUpDown1.TopDown = -3
        Me.NumericUpDown1.Value = "00"
        '
        'NumericUpDown2
        '
        Me.NumericUpDown2.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.NumericUpDown2.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.NumericUpDown2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.NumericUpDown2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.NumericUpDown2.DockPadding = System.Windows.Forms.DockStyle.None
        Me.NumericUpDown2.Location = New System.Drawing.Point(232, 207)
        Me.NumericUpDown2.Max = 999
        Me.NumericUpDown2.MaxLength = 3
        Me.NumericUpDown2.Min = 50
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Size = New System.Drawing.Size(50, 22)
        Me.NumericUpDown2.TabIndex = 7
        Me.NumericUpDown2.TopDown = -3
        Me.NumericUpDown2.Value = "00"
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.SystemColors.Control
        Me.Panel5.Controls.Add(Me.ListView1)
        Me.Panel5.Controls.Add(Me.Button7)
        Me.Panel5.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Panel5.Location = New System.Drawing.Point(686, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(300, 401)
        Me.Panel5.TabIndex = 11
        Me.Panel5.Visible = False
        '
        'ListView1
        '
        Me.ListView1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.NameGamer, Me.TimeCount, Me.HardLevel, Me.TypeGame, Me.TimerCount})
        Me.ListView1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.ListView1.ForeColor = System.Drawing.Color.Blue
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListView1.Location = New System.Drawing.Point(22, 25)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(275, 353)
        Me.ListView1.TabIndex = 10
        Me.ListView1.TabStop = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'NameGamer
        '
        Me.NameGamer.Text = ""
        Me.NameGamer.Width = 140
        '
        'TimeCount
        '
        Me.TimeCount.Text = ""
        Me.TimeCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TimeCount.Width = 135
        '
        'HardLevel
        '
        Me.HardLevel.Text = ""
        Me.HardLevel.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.HardLevel.Width = 130
        '
        'TypeGame
        '
        Me.TypeGame.Text = ""
        Me.TypeGame.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TypeGame.Width = 200
        '
        'TimerCount
        '
        Me.TimerCount.Text = ""
        Me.TimerCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TimerCount.Width = 165
        '
        'Button7
        '
        Me.Button7.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.Button7.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.Button7.ColorOffMode = System.Drawing.Color.Blue
        Me.Button7.ColorOnMode = System.Drawing.Color.Red
        Me.Button7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button7.DockPadding = System.Windows.Forms.DockStyle.None
        Me.Button7.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Button7.ForeColor = System.Drawing.Color.White
        Me.Button7.Location = New System.Drawing.Point(3, 381)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(294, 16)
        Me.Button7.Style = mmvLibrary.Windows.Forms.ButtonDrawStyle.Down
        Me.Button7.TabIndex = 9
        Me.Button7.TabStop = False
        Me.Button7.TextOffset = New System.Drawing.Point(0, -1)
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.SystemColors.Control
        Me.Panel6.Controls.Add(Me.Properties1)
        Me.Panel6.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Panel6.Location = New System.Drawing.Point(686, 422)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(300, 401)
        Me.Panel6.TabIndex = 12
        Me.Panel6.Visible = False
        '
        'Properties1
        '
        Me.Properties1.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.Properties1.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.Properties1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Properties1.DockPadding = System.Windows.Forms.DockStyle.None
        Me.Properties1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Properties1.LanguageStrings = New String() {"ДА", "НЕТ", "(нет)", "Открыть графический файл", "По умолчанию", "Выйти", "Обновить", "Переименовать"}
        Me.Properties1.Location = New System.Drawing.Point(3, 25)
        Me.Properties1.Name = "Properties1"
        Me.Properties1.SelectedItem = Nothing
        Me.Properties1.Size = New System.Drawing.Size(294, 373)
        Me.Properties1.TabIndex = 26
        Me.Properties1.TabStop = False
        Me.Properties1.Tag = ""
        '
        'Timer1
        '
        '
        'ImageButton6
        '
        Me.ImageButton6.AllowCutColorInBackgroundImage = True
        Me.ImageButton6.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.ImageButton6.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.ImageButton6.BackColor = System.Drawing.Color.Empty
        Me.ImageButton6.Border.Color = System.Drawing.Color.White
        Me.ImageButton6.Border.ColorBorderEnabled = False
        Me.ImageButton6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ImageButton6.DockPadding = System.Windows.Forms.DockStyle.None
        Me.ImageButton6.Location = New System.Drawing.Point(304, 3)
        Me.ImageButton6.MouseEnterBackColor = System.Drawing.Color.LightSalmon
        Me.ImageButton6.Name = "ImageButton6"
        Me.ImageButton6.NormalBackColor = System.Drawing.Color.Tomato
        Me.ImageButton6.NormalBackgroundImage = CType(resources.GetObject("ImageButton6.NormalBackgroundImage"), System.Drawing.Image)
        Me.ImageButton6.OffsetBackgroundImageRectangle = New System.Drawing.Rectangle(-1, -1, 1, 1)
        Me.ImageButton6.PushBackColor = System.Drawing.Color.Red
        Me.ImageButton6.ShowImage = False
        Me.ImageButton6.Size = New System.Drawing.Size(19, 18)
        Me.ImageButton6.TabIndex = 25
        Me.ImageButton6.TabStop = False
        '
        'ImageButton5
        '
        Me.ImageButton5.AllowCutColorInBackgroundImage = True
        Me.ImageButton5.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.ImageButton5.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.ImageButton5.BackColor = System.Drawing.Color.Empty
        Me.ImageButton5.Border.Color = System.Drawing.Color.White
        Me.ImageButton5.Border.ColorBorderEnabled = False
        Me.ImageButton5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ImageButton5.DockPadding = System.Windows.Forms.DockStyle.None
        Me.ImageButton5.Location = New System.Drawing.Point(274, 3)
        Me.ImageButton5.MouseEnterBackColor = System.Drawing.Color.LightSkyBlue
        Me.ImageButton5.Name = "ImageButton5"
        Me.ImageButton5.NormalBackColor = System.Drawing.Color.DodgerBlue
        Me.ImageButton5.NormalBackgroundImage = CType(resources.GetObject("ImageButton5.NormalBackgroundImage"), System.Drawing.Image)
        Me.ImageButton5.OffsetBackgroundImageRectangle = New System.Drawing.Rectangle(-1, -2, 0, 0)
        Me.ImageButton5.PushBackColor = System.Drawing.Color.Blue
        Me.ImageButton5.ShowImage = False
        Me.ImageButton5.Size = New System.Drawing.Size(19, 18)
        Me.ImageButton5.TabIndex = 24
        Me.ImageButton5.TabStop = False
        '
        'ImageButton4
        '
        Me.ImageButton4.AllowCutColorInBackgroundImage = True
        Me.ImageButton4.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.ImageButton4.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.ImageButton4.BackColor = System.Drawing.Color.Empty
        Me.ImageButton4.Border.Color = System.Drawing.Color.White
        Me.ImageButton4.Border.ColorBorderEnabled = False
        Me.ImageButton4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ImageButton4.DockPadding = System.Windows.Forms.DockStyle.None
        Me.ImageButton4.Location = New System.Drawing.Point(246, 3)
        Me.ImageButton4.MouseEnterBackColor = System.Drawing.Color.LightSkyBlue
        Me.ImageButton4.Name = "ImageButton4"
        Me.ImageButton4.NormalBackColor = System.Drawing.Color.DodgerBlue
        Me.ImageButton4.NormalBackgroundImage = CType(resources.GetObject("ImageButton4.NormalBackgroundImage"), System.Drawing.Image)
        Me.ImageButton4.OffsetBackgroundImageRectangle = New System.Drawing.Rectangle(-1, -1, 1, 0)
        Me.ImageButton4.PushBackColor = System.Drawing.Color.Blue
        Me.ImageButton4.ShowImage = False
        Me.ImageButton4.Size = New System.Drawing.Size(19, 18)
        Me.ImageButton4.TabIndex = 23
        Me.ImageButton4.TabStop = False
        '
        'ImageButton7
        '
        Me.ImageButton7.AllowCutColorInBackgroundImage = True
        Me.ImageButton7.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.ImageButton7.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.ImageButton7.BackColor = System.Drawing.Color.Empty
        Me.ImageButton7.Border.Color = System.Drawing.Color.White
        Me.ImageButton7.Border.ColorBorderEnabled = False
        Me.ImageButton7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ImageButton7.DockPadding = System.Windows.Forms.DockStyle.None
        Me.ImageButton7.Location = New System.Drawing.Point(348, 30)
        Me.ImageButton7.MouseEnterBackColor = System.Drawing.Color.LightSalmon
        Me.ImageButton7.Name = "ImageButton7"
        Me.ImageButton7.NormalBackColor = System.Drawing.Color.Tomato
        Me.ImageButton7.OffsetBackgroundImageRectangle = New System.Drawing.Rectangle(-1, -1, 1, 1)
        Me.ImageButton7.PushBackColor = System.Drawing.Color.Red
        Me.ImageButton7.Size = New System.Drawing.Size(18, 17)
        Me.ImageButton7.TabIndex = 26
        Me.ImageButton7.TabStop = False
        '
        'ImageButton1
        '
        Me.ImageButton1.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.ImageButton1.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.ImageButton1.BackColor = System.Drawing.Color.Empty
        Me.ImageButton1.BackgroundImageRotateCanvas = mmvLibrary.Windows.Forms.Rotate.Right
        Me.ImageButton1.Border.ColorBorderEnabled = False
        Me.ImageButton1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ImageButton1.DockPadding = System.Windows.Forms.DockStyle.None
        Me.ImageButton1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.ImageButton1.Image = CType(resources.GetObject("ImageButton1.Image"), System.Drawing.Image)
        Me.ImageButton1.ImageRectangle = New System.Drawing.Rectangle(-55, -1, 16, 16)
        Me.ImageButton1.Location = New System.Drawing.Point(4, 25)
        Me.ImageButton1.Name = "ImageButton1"
        Me.ImageButton1.NormalBackColor = System.Drawing.Color.White
        Me.ImageButton1.NormalBackgroundImage = CType(resources.GetObject("ImageButton1.NormalBackgroundImage"), System.Drawing.Image)
        Me.ImageButton1.NormalTextColor = System.Drawing.Color.Blue
        Me.ImageButton1.OffsetBackgroundImageRectangle = New System.Drawing.Rectangle(-1, -1, 0, -1)
        Me.ImageButton1.OffsetImageOnPush = New System.Drawing.Point(0, 3)
        Me.ImageButton1.OffsetText = New System.Drawing.Point(-1, 0)
        Me.ImageButton1.OffsetTextOnPush = New System.Drawing.Point(-3, 0)
        Me.ImageButton1.PushBackgroundImage = CType(resources.GetObject("ImageButton1.PushBackgroundImage"), System.Drawing.Image)
        Me.ImageButton1.PushTextColor = System.Drawing.Color.Lime
        Me.ImageButton1.Size = New System.Drawing.Size(29, 133)
        Me.ImageButton1.TabIndex = 35
        Me.ImageButton1.TabStop = False
        Me.ImageButton1.TextAndImageRotateCanvas = mmvLibrary.Windows.Forms.CustomRotate.LeftTextImage
        '
        'ImageButton3
        '
        Me.ImageButton3.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.ImageButton3.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.ImageButton3.BackColor = System.Drawing.Color.Empty
        Me.ImageButton3.BackgroundImageRotateCanvas = mmvLibrary.Windows.Forms.Rotate.Right
        Me.ImageButton3.Border.ColorBorderEnabled = False
        Me.ImageButton3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ImageButton3.DockPadding = System.Windows.Forms.DockStyle.None
        Me.ImageButton3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.ImageButton3.Image = CType(resources.GetObject("ImageButton3.Image"), System.Drawing.Image)
        Me.ImageButton3.ImageRectangle = New System.Drawing.Rectangle(-55, -2, 19, 17)
        Me.ImageButton3.Location = New System.Drawing.Point(4, 292)
        Me.ImageButton3.Name = "ImageButton3"
        Me.ImageButton3.NormalBackColor = System.Drawing.Color.White
        Me.ImageButton3.NormalTextColor = System.Drawing.Color.Blue
        Me.ImageButton3.OffsetBackgroundImageRectangle = New System.Drawing.Rectangle(-1, -1, 0, -1)
        Me.ImageButton3.OffsetImageOnPush = New System.Drawing.Point(0, 3)
        Me.ImageButton3.OffsetText = New System.Drawing.Point(-1, 0)
        Me.ImageButton3.OffsetTextOnPush = New System.Drawing.Point(-3, 0)
        Me.ImageButton3.PushTextColor = System.Drawing.Color.Lime
        Me.ImageButton3.Size = New System.Drawing.Size(29, 134)
        Me.ImageButton3.TabIndex = 34
        Me.ImageButton3.TabStop = False
        Me.ImageButton3.TextAndImageRotateCanvas = mmvLibrary.Windows.Forms.CustomRotate.LeftTextImage
        '
        'ImageButton2
        '
        Me.ImageButton2.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.ImageButton2.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.ImageButton2.BackColor = System.Drawing.Color.Empty
        Me.ImageButton2.BackgroundImageRotateCanvas = mmvLibrary.Windows.Forms.Rotate.Right
        Me.ImageButton2.Border.ColorBorderEnabled = False
        Me.ImageButton2.DockPadding = System.Windows.Forms.DockStyle.None
        Me.ImageButton2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.ImageButton2.Image = CType(resources.GetObject("ImageButton2.Image"), System.Drawing.Image)
        Me.ImageButton2.ImageRectangle = New System.Drawing.Rectangle(-55, -3, 19, 18)
        Me.ImageButton2.Location = New System.Drawing.Point(4, 158)
        Me.ImageButton2.Name = "ImageButton2"
        Me.ImageButton2.NormalBackColor = System.Drawing.Color.White
        Me.ImageButton2.NormalTextColor = System.Drawing.Color.Blue
        Me.ImageButton2.OffsetBackgroundImageRectangle = New System.Drawing.Rectangle(-1, -1, 0, -1)
        Me.ImageButton2.OffsetImageOnPush = New System.Drawing.Point(0, 3)
        Me.ImageButton2.OffsetText = New System.Drawing.Point(-1, 0)
        Me.ImageButton2.OffsetTextOnPush = New System.Drawing.Point(-3, 0)
        Me.ImageButton2.PushTextColor = System.Drawing.Color.Lime
        Me.ImageButton2.Size = New System.Drawing.Size(29, 134)
        Me.ImageButton2.TabIndex = 36
        Me.ImageButton2.TabStop = False
        Me.ImageButton2.TextAndImageRotateCanvas = mmvLibrary.Windows.Forms.CustomRotate.LeftTextImage
        '
        'Sapper
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(8, 17)
        Me.ClientSize = New System.Drawing.Size(1036, 780)
        Me.Controls.Add(Me.ImageButton2)
        Me.Controls.Add(Me.ImageButton1)
        Me.Controls.Add(Me.ImageButton3)
        Me.Controls.Add(Me.ImageButton7)
        Me.Controls.Add(Me.ImageButton6)
        Me.Controls.Add(Me.ImageButton5)
        Me.Controls.Add(Me.ImageButton4)
        Me.Controls.Add(Me.Panel6)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold)
        Me.ForeColor = System.Drawing.Color.Blue
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Sapper"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Sapper"
        Me.Panel4.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region


End Class
