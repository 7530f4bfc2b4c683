' A plain stand-in for the author's DirectX sound device (mmvLibrary.HelperClasses.DXSound): sound
' is a device that is not rebuilt here. The calls run; nothing is heard.
Namespace mmvLibrary.HelperClasses

    Public Class DXSound
        Private ReadOnly Folder As String
        Private Sounds As String() = {}

        Public Sub New(ByVal owner As Control, ByVal flag As Boolean, ByVal folder As String)
            Me.Folder = folder
        End Sub

        Public Property Enabled As Boolean = True
        Public Property GlobalVolume As Integer = 100
        Public Property LayersEnabled As Boolean

        ' Lists the sound files in the folder.
        Public Sub Seargh()
            If Directory.Exists(Folder) Then Sounds = Directory.GetFiles(Folder, "*.wav")
        End Sub

        ' Plays nothing.
        Public Sub Play(ByVal name As String, Optional ByVal volume As Integer = 100)
        End Sub
    End Class

End Namespace
