' Replaces the author's control library (mmvLibrary), which cannot be had: the check box and the
' number field, written from what the form's files use.
Namespace mmvLibrary.Windows.Forms

    Public Class CheckBox
        Inherits FramedControl

        Public Event CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)

        Private mChecked As Boolean

        Public Property Checked As Boolean
            Get
                Return mChecked
            End Get
            Set(ByVal value As Boolean)
                If mChecked = value Then Return
                mChecked = value
                Invalidate()
                RaiseEvent CheckedChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Protected Overrides Sub OnClick(ByVal e As EventArgs)
            If Enabled Then Checked = Not Checked
            MyBase.OnClick(e)
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim box As Integer = Math.Min(12, Height - 2)
            Dim top As Integer = (Height - box) \ 2
            Dim state As ButtonState = If(mChecked, ButtonState.Checked, ButtonState.Normal)
            If Not Enabled Then state = state Or ButtonState.Inactive
            ControlPaint.DrawCheckBox(e.Graphics, 1, top, box, box, state)
            Using brush As New SolidBrush(If(Enabled, ForeColor, SystemColors.GrayText)), format As New StringFormat
                format.LineAlignment = StringAlignment.Center
                e.Graphics.DrawString(Text, Font, brush, New RectangleF(box + 4, 0, Width - box - 4, Height), format)
            End Using
            Border.Draw(e.Graphics)
            MyBase.OnPaint(e)
        End Sub
    End Class

    ' A number typed or stepped by the user stays within Min..Max; a Value set from code is kept
    ' as given.
    Public Class NumericUpDown
        Inherits UserControl

        Private ReadOnly Box As New TextBox
        Private ReadOnly Steps As New Panel With {.Dock = DockStyle.Right, .Width = 12}
        Private ReadOnly UpButton As New System.Windows.Forms.Button With {.Dock = DockStyle.Top, .TabStop = False}
        Private ReadOnly DownButton As New System.Windows.Forms.Button With {.Dock = DockStyle.Fill, .TabStop = False}

        Public Sub New()
            Box.Dock = DockStyle.Fill
            Steps.Controls.Add(DownButton)
            Steps.Controls.Add(UpButton)
            Controls.Add(Box)
            Controls.Add(Steps)
            AddHandler Steps.Resize, Sub() UpButton.Height = Steps.Height \ 2
            AddHandler UpButton.Click, Sub() Stepped(1)
            AddHandler DownButton.Click, Sub() Stepped(-1)
            AddHandler Box.KeyDown, AddressOf Box_KeyDown
            AddHandler Box.KeyPress, Sub(sender, e) e.Handled = Not Char.IsDigit(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar)
            AddHandler Box.KeyUp, Sub() If Val(Box.Text) > Max Then Stepped(0)
            AddHandler Box.Leave, Sub() Stepped(0)
        End Sub

        Public Shadows Property DockPadding As DockStyle
        Public Property Min As Integer
        Public Property Max As Integer = 100
        ' Kept only.
        Public Property TopDown As Integer

        Public Property MaxLength As Integer
            Get
                Return Box.MaxLength
            End Get
            Set(ByVal value As Integer)
                Box.MaxLength = value
            End Set
        End Property

        Public Property Value As String
            Get
                Return Box.Text
            End Get
            Set(ByVal value As String)
                Box.Text = value
            End Set
        End Property

        Private Sub Box_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            If e.KeyCode = Keys.Up Then Stepped(1)
            If e.KeyCode = Keys.Down Then Stepped(-1)
        End Sub

        ' The user's entry moved by a step and kept within Min..Max.
        Private Sub Stepped(ByVal delta As Integer)
            Dim n As Integer
            Integer.TryParse(Box.Text, n)
            Box.Text = Math.Max(Min, Math.Min(Max, n + delta)).ToString
        End Sub
    End Class

End Namespace
