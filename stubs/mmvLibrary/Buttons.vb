' Replaces the author's control library (mmvLibrary), which cannot be had: the button controls,
' written from what the form's files use.
Namespace mmvLibrary.Windows.Forms

    Public Enum ButtonDrawStyle
        Line
        Down
        Box
    End Enum

    Public Enum Rotate
        None
        Right
    End Enum

    Public Enum CustomRotate
        None
        LeftTextImage
    End Enum

    Public Class ButtonCusomStyle
        Inherits EventArgs
        Public Property Graphics As Graphics
        Public Property ChangeForeColor As Boolean
    End Class

    ' The frame settings of a Button, CheckBox or ImageButton; every change repaints the owner.
    Public Class Border
        Private ReadOnly Owner As Control
        Private mEnabled As Boolean = True
        Private mForce As Boolean
        Private mColor As Color = Color.Black
        Private mColorEnabled As Boolean = True

        Friend Sub New(ByVal owner As Control)
            Me.Owner = owner
        End Sub

        Public Property Enabled As Boolean
            Get
                Return mEnabled
            End Get
            Set(ByVal value As Boolean)
                mEnabled = value : Owner.Invalidate()
            End Set
        End Property

        Public Property ForceShowBorderByFocus As Boolean
            Get
                Return mForce
            End Get
            Set(ByVal value As Boolean)
                mForce = value : Owner.Invalidate()
            End Set
        End Property

        Public Property Color As Color
            Get
                Return mColor
            End Get
            Set(ByVal value As Color)
                mColor = value : Owner.Invalidate()
            End Set
        End Property

        Public Property ColorBorderEnabled As Boolean
            Get
                Return mColorEnabled
            End Get
            Set(ByVal value As Boolean)
                mColorEnabled = value : Owner.Invalidate()
            End Set
        End Property

        ' Draws the frame when it is forced, or when the border is on and the owner has the focus.
        Friend Sub Draw(ByVal g As Graphics)
            If mForce OrElse (mEnabled AndAlso Owner.Focused) Then
                Using p As New Pen(If(mColorEnabled, mColor, Owner.ForeColor))
                    g.DrawRectangle(p, 0, 0, Owner.Width - 1, Owner.Height - 1)
                End Using
            End If
        End Sub
    End Class

    ' What Button, ImageButton and CheckBox share: the frame, the pointer's presence and repainting
    ' on a new text.
    Public MustInherit Class FramedControl
        Inherits UserControl

        Protected Hover As Boolean

        Protected Sub New()
            DoubleBuffered = True
            Border = New Border(Me)
        End Sub

        ''' <summary>
        ''' Shadows the inherited DockPadding and only stores a DockStyle. Unlike
        ''' ScrollableControl.DockPadding, which returns DockPaddingEdges that set the padding
        ''' around docked child controls, this property changes no layout.
        ''' </summary>
        Public Shadows Property DockPadding As DockStyle
        Public ReadOnly Property Border As Border

        Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
            Hover = True : Invalidate()
            MyBase.OnMouseEnter(e)
        End Sub

        Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
            Hover = False : Invalidate()
            MyBase.OnMouseLeave(e)
        End Sub

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            Invalidate()
            MyBase.OnTextChanged(e)
        End Sub
    End Class

    Public Class Button
        Inherits FramedControl

        Public Event CustomStyle(ByVal sender As Object, ByVal e As ButtonCusomStyle)

        Private mDefaultValue As Boolean = True

        Public Property ColorOnMode As Color = Color.Blue
        Public Property ColorOffMode As Color = Color.Gray
        Public Property Style As ButtonDrawStyle = ButtonDrawStyle.Line
        Public Property TextAlign As ContentAlignment = ContentAlignment.MiddleCenter
        Public Property TextOffset As Point

        ' False marks the chosen button.
        Public Property DefaultValue As Boolean
            Get
                Return mDefaultValue
            End Get
            Set(ByVal value As Boolean)
                mDefaultValue = value : Invalidate()
            End Set
        End Property

        Public Function GetValue() As Boolean
            Return mDefaultValue
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim textColor As Color = ForeColor
            If Style = ButtonDrawStyle.Down Then
                Using face As New SolidBrush(If(Hover, ColorOnMode, ColorOffMode))
                    e.Graphics.FillRectangle(face, ClientRectangle)
                End Using
            ElseIf Hover Then
                textColor = ColorOnMode
            End If

            Dim args As New ButtonCusomStyle With {.Graphics = e.Graphics}
            RaiseEvent CustomStyle(Me, args)
            If args.ChangeForeColor AndAlso Not mDefaultValue Then textColor = ColorOnMode
            If Not Enabled Then textColor = SystemColors.GrayText

            Dim a As Integer = CInt(TextAlign)
            Using brush As New SolidBrush(textColor), format As New StringFormat
                format.Alignment = If((a And &H111) <> 0, StringAlignment.Near, If((a And &H222) <> 0, StringAlignment.Center, StringAlignment.Far))
                format.LineAlignment = If(a < &H10, StringAlignment.Near, If(a < &H100, StringAlignment.Center, StringAlignment.Far))
                e.Graphics.DrawString(Text, Font, brush, New RectangleF(TextOffset.X, TextOffset.Y, Width, Height), format)
            End Using
            Border.Draw(e.Graphics)
            MyBase.OnPaint(e)
        End Sub
    End Class

    Public Class ImageButton
        Inherits FramedControl

        Private mForcePush As Boolean
        Private Pressed As Boolean

        Public Property NormalBackColor As Color = SystemColors.Control
        Public Property MouseEnterBackColor As Color = SystemColors.ControlLight
        Public Property PushBackColor As Color = SystemColors.ControlDark
        Public Property NormalTextColor As Color = SystemColors.ControlText
        Public Property PushTextColor As Color = SystemColors.ControlText
        Public Property NormalBackgroundImage As Image
        Public Property PushBackgroundImage As Image
        Public Property Image As Image
        Public Property ShowImage As Boolean = True
        ' Kept only.
        Public Property AllowCutColorInBackgroundImage As Boolean
        Public Property BackgroundImageRotateCanvas As Rotate
        Public Property TextAndImageRotateCanvas As CustomRotate
        ' Added to the button's rectangle to place the background image.
        Public Property OffsetBackgroundImageRectangle As Rectangle
        ' Size of the image, and its centre's offset from the centre of the (turned) canvas.
        Public Property ImageRectangle As Rectangle
        Public Property OffsetImageOnPush As Point
        Public Property OffsetText As Point
        Public Property OffsetTextOnPush As Point

        ' Holds the button pushed, as the tab of the open panel.
        Public Property ByForcePushButton As Boolean
            Get
                Return mForcePush
            End Get
            Set(ByVal value As Boolean)
                mForcePush = value : Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            Pressed = True : Invalidate()
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            Pressed = False : Invalidate()
            MyBase.OnMouseUp(e)
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            Dim pushed As Boolean = Pressed OrElse mForcePush
            Using face As New SolidBrush(If(pushed, PushBackColor, If(Hover, MouseEnterBackColor, NormalBackColor)))
                g.FillRectangle(face, ClientRectangle)
            End Using

            Dim back As Image = If(pushed AndAlso PushBackgroundImage IsNot Nothing, PushBackgroundImage, NormalBackgroundImage)
            If back IsNot Nothing Then
                If BackgroundImageRotateCanvas = Rotate.Right Then
                    back = New Bitmap(back)
                    back.RotateFlip(RotateFlipType.Rotate90FlipNone)
                End If
                Dim o As Rectangle = OffsetBackgroundImageRectangle
                g.DrawImage(back, New Rectangle(o.X, o.Y, Width + o.Width, Height + o.Height))
            End If

            Dim w As Integer = Width, h As Integer = Height
            If TextAndImageRotateCanvas = CustomRotate.LeftTextImage Then
                ' Turned a quarter to the left: text and image read from bottom to top.
                g.TranslateTransform(0, Height)
                g.RotateTransform(-90)
                w = Height : h = Width
            End If

            If ShowImage AndAlso Image IsNot Nothing Then
                Dim r As Rectangle = ImageRectangle
                If pushed Then r.Offset(OffsetImageOnPush)
                g.DrawImage(Image, w \ 2 + r.X - r.Width \ 2, h \ 2 + r.Y - r.Height \ 2, r.Width, r.Height)
            End If

            Dim t As Point = OffsetText
            If pushed Then t.Offset(OffsetTextOnPush)
            Using brush As New SolidBrush(If(pushed, PushTextColor, NormalTextColor)), format As New StringFormat
                format.Alignment = StringAlignment.Center
                format.LineAlignment = StringAlignment.Center
                g.DrawString(Text, Font, brush, New RectangleF(t.X, t.Y, w, h), format)
            End Using
            g.ResetTransform()
            Border.Draw(g)
            MyBase.OnPaint(e)
        End Sub
    End Class

End Namespace
