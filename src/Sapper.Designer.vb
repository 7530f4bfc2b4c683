Partial Class Sapper
    Inherits System.Windows.Forms.Form

    Friend WithEvents Button9 As mmvLibrary.Windows.Forms.Button
    Friend WithEvents NumericUpDown3 As mmvLibrary.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBox2 As mmvLibrary.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ImageButton2 As mmvLibrary.Windows.Forms.ImageButton
End Class
