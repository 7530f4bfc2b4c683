' Replaces the author's control library (mmvLibrary), which cannot be had: the About dialog,
' written from its one caller.
Namespace mmvLibrary.Dialogs

    Public Class About
        Inherits Form

        Public Sub New(ByVal codeAndDesignText As String, ByVal versionText As String, ByVal buildDateText As String,
                       ByVal author As String, ByVal version As String, ByVal buildDate As String,
                       ByVal licenseText As String, ByVal email As String)
            Text = codeAndDesignText & " " & author
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterScreen
            ClientSize = New Size(320, 220)
            Dim closeButton As New System.Windows.Forms.Button With {.Text = "OK", .Bounds = New Rectangle(235, 185, 75, 25), .DialogResult = DialogResult.OK}
            AddHandler closeButton.Click, Sub() Close()
            Controls.AddRange(New Control() {
                New Label With {.Text = codeAndDesignText & " " & author, .Bounds = New Rectangle(10, 10, 300, 20)},
                New Label With {.Text = versionText & " " & version, .Bounds = New Rectangle(10, 32, 300, 20)},
                New Label With {.Text = buildDateText & " " & buildDate, .Bounds = New Rectangle(10, 54, 300, 20)},
                New Label With {.Text = licenseText, .Bounds = New Rectangle(10, 80, 300, 75)},
                New LinkLabel With {.Text = email, .Bounds = New Rectangle(10, 160, 300, 20)},
                closeButton})
            AcceptButton = closeButton
        End Sub
    End Class

End Namespace
