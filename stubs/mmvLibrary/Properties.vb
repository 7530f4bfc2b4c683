' Replaces the author's control library (mmvLibrary), which cannot be had: the settings list,
' written from what the form's files use.
Namespace mmvLibrary.Windows.Forms

    Public Class PropertiesButtonEvent
        Inherits EventArgs
        Public Property Index As Integer
        Public Property SelectedItem As PropertiesItem
    End Class

    Public Class PropertiesItem
        Public Property Text As String
        Public Property Value As Object
        Friend DefaultValue As Object
        Friend List As String()
        Friend IsNumber As Boolean
        Friend Minimum As Integer
        Friend Maximum As Integer
    End Class

    Public Class PropertiesItemCollection
        Private ReadOnly Owner As Properties
        Private ReadOnly List As New List(Of PropertiesItem)

        Friend Sub New(ByVal owner As Properties)
            Me.Owner = owner
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As PropertiesItem
            Get
                Return List(index)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        Friend Function IndexOf(ByVal item As PropertiesItem) As Integer
            Return List.IndexOf(item)
        End Function

        Public Sub Clear()
            List.Clear()
            Owner.Rebuild()
        End Sub

        ' Yes/no choice for a Boolean default, colour swatch for a Color, text box for a String.
        Public Function Add(ByVal text As String, ByVal value As Object, ByVal defaultValue As Object) As PropertiesItem
            Return Added(New PropertiesItem With {.Text = text, .Value = value, .DefaultValue = defaultValue})
        End Function

        ' A drop-down list; the value is the chosen index.
        Public Function Add(ByVal text As String, ByVal selectedIndex As Integer, ByVal list As String(), ByVal defaultIndex As Integer) As PropertiesItem
            Return Added(New PropertiesItem With {.Text = text, .Value = selectedIndex, .DefaultValue = defaultIndex, .List = list})
        End Function

        ' A number within min..max.
        Public Function Add(ByVal text As String, ByVal value As Object, ByVal min As Integer, ByVal max As Integer, ByVal defaultValue As Object) As PropertiesItem
            Return Added(New PropertiesItem With {.Text = text, .Value = value, .DefaultValue = defaultValue, .IsNumber = True, .Minimum = min, .Maximum = max})
        End Function

        Private Function Added(ByVal item As PropertiesItem) As PropertiesItem
            List.Add(item)
            Owner.Rebuild()
            Return item
        End Function
    End Class

    ' One row an item: its Text in a left column SplitterPos pixels wide, its editor on the right
    ' (the editor's Tag is the item's index).
    Public Class Properties
        Inherits UserControl

        Private Const RowHeight As Integer = 20

        Public Event ChangeValue(ByVal sender As Object, ByVal e As PropertiesButtonEvent)

        Private mSplitterPos As Integer = 150
        Private Updating As Boolean
        Private Building As Boolean

        Public Sub New()
            AutoScroll = True
            Items = New PropertiesItemCollection(Me)
        End Sub

        Public Shadows Property DockPadding As DockStyle
        Public ReadOnly Property Items As PropertiesItemCollection
        ' The control's own words: (0) yes, (1) no.
        Public Property LanguageStrings As String() = {"Yes", "No"}
        ' The last item edited.
        Public Property SelectedItem As PropertiesItem

        Public Property SplitterPos As Integer
            Get
                Return mSplitterPos
            End Get
            Set(ByVal value As Integer)
                mSplitterPos = value
                Rebuild()
            End Set
        End Property

        Public Sub BeginUpdate()
            Updating = True
        End Sub

        Public Sub EndUpdate()
            Updating = False
            Rebuild()
        End Sub

        ' Raises ChangeValue once for every item with its current value.
        Public Sub InitializeAllItems()
            For i As Integer = 0 To Items.Count - 1
                RaiseEvent ChangeValue(Me, New PropertiesButtonEvent With {.Index = i, .SelectedItem = Items(i)})
            Next
        End Sub

        Friend Sub Rebuild()
            If Updating Then Return
            Building = True
            Controls.Clear()
            Dim editorWidth As Integer = Math.Max(RowHeight, Width - mSplitterPos - SystemInformation.VerticalScrollBarWidth)
            For i As Integer = 0 To Items.Count - 1
                Dim top As Integer = i * RowHeight + AutoScrollPosition.Y
                Controls.Add(New Label With {.Text = Items(i).Text, .Bounds = New Rectangle(0, top, mSplitterPos, RowHeight), .TextAlign = ContentAlignment.MiddleLeft, .AutoEllipsis = True})
                Dim editor As Control = CreateEditor(Items(i))
                editor.Tag = i
                editor.Bounds = New Rectangle(mSplitterPos, top, editorWidth, RowHeight)
                Controls.Add(editor)
            Next
            Building = False
        End Sub

        Private Function CreateEditor(ByVal item As PropertiesItem) As Control
            If item.List IsNot Nothing OrElse TypeOf item.DefaultValue Is Boolean Then
                Dim box As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
                If item.List Is Nothing Then
                    box.Items.AddRange(New Object() {LanguageStrings(0), LanguageStrings(1)})
                    box.SelectedIndex = If(CBool(item.Value), 0, 1)
                    AddHandler box.SelectedIndexChanged, Sub() Edited(item, box.SelectedIndex = 0)
                Else
                    box.Items.AddRange(item.List)
                    box.SelectedIndex = CInt(item.Value)
                    AddHandler box.SelectedIndexChanged, Sub() Edited(item, box.SelectedIndex)
                End If
                Return box
            ElseIf TypeOf item.DefaultValue Is Color Then
                Dim swatch As New Label With {.BackColor = CType(item.Value, Color), .BorderStyle = BorderStyle.FixedSingle}
                AddHandler swatch.Click, Sub()
                                             Using dialog As New ColorDialog With {.Color = swatch.BackColor}
                                                 If dialog.ShowDialog(Me) = DialogResult.OK Then swatch.BackColor = dialog.Color
                                             End Using
                                         End Sub
                AddHandler swatch.BackColorChanged, Sub() Edited(item, swatch.BackColor)
                Return swatch
            ElseIf item.IsNumber Then
                Dim number As New System.Windows.Forms.NumericUpDown With {.Minimum = item.Minimum, .Maximum = item.Maximum, .Value = CInt(item.Value)}
                AddHandler number.ValueChanged, Sub() Edited(item, CInt(number.Value))
                Return number
            End If
            Dim text As New TextBox With {.Text = CStr(item.Value)}
            AddHandler text.TextChanged, Sub() Edited(item, text.Text)
            Return text
        End Function

        Private Sub Edited(ByVal item As PropertiesItem, ByVal value As Object)
            If Building Then Return
            item.Value = value
            SelectedItem = item
            RaiseEvent ChangeValue(Me, New PropertiesButtonEvent With {.Index = Items.IndexOf(item), .SelectedItem = item})
        End Sub
    End Class

End Namespace
