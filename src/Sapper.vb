' Windows Forms main window for a game, with its designer-declared controls, its private game and
' display state, and the entry point. Main creates the form and runs it. Dispose releases the
' designer component container before deferring to the base form. The fields start at default
' values and are shared state for every member of the class.
Imports System.Drawing
Imports System.ComponentModel
Imports mmvLibrary.Structures
Imports mmvLibrary.ErrorHandling.Error
Imports mmvLibrary.Foundation
Imports mmvLibrary.HelperClasses

Partial Public Class Sapper
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit Dispose (disposing True), not during
        ' finalization, when other managed objects may already be gone.
        If disposing Then
            ' The container may be Nothing if no designer component needing disposal was ever
            ' created.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If

        ' The base call runs on both paths, so the window handle and child controls are released
        ' even when there is no container.
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Declaring the fields WithEvents lets Handles clauses bind to them, and assigning a new
    ''' instance moves those handlers to it.
    ''' </summary>
    Friend WithEvents NumericUpDown1 As mmvLibrary.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown2 As mmvLibrary.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Button2 As mmvLibrary.Windows.Forms.Button
    Friend WithEvents Button3 As mmvLibrary.Windows.Forms.Button
    Friend WithEvents Button4 As mmvLibrary.Windows.Forms.Button
    Friend WithEvents Button5 As mmvLibrary.Windows.Forms.Button
    Friend WithEvents Button6 As mmvLibrary.Windows.Forms.Button
    ''' <summary>
    ''' A Windows Forms timer raises Tick on the UI thread, so its handlers can touch controls
    ''' directly.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Button7 As mmvLibrary.Windows.Forms.Button
    Friend WithEvents CheckBox1 As mmvLibrary.Windows.Forms.CheckBox
    Friend WithEvents ImageButton6 As mmvLibrary.Windows.Forms.ImageButton
    Friend WithEvents ImageButton5 As mmvLibrary.Windows.Forms.ImageButton
    Friend WithEvents ImageButton4 As mmvLibrary.Windows.Forms.ImageButton
    Friend WithEvents Properties1 As mmvLibrary.Windows.Forms.Properties
    Friend WithEvents ImageButton7 As mmvLibrary.Windows.Forms.ImageButton
    Friend WithEvents ImageButton1 As mmvLibrary.Windows.Forms.ImageButton
    Friend WithEvents ImageButton3 As mmvLibrary.Windows.Forms.ImageButton
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents TimeCount As System.Windows.Forms.ColumnHeader
    Friend WithEvents TimerCount As System.Windows.Forms.ColumnHeader
    Friend WithEvents HardLevel As System.Windows.Forms.ColumnHeader
    Friend WithEvents TypeGame As System.Windows.Forms.ColumnHeader
    Friend WithEvents NameGamer As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button1 As mmvLibrary.Windows.Forms.Button
    Friend WithEvents Button8 As mmvLibrary.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#End Region

    Private Const DateBuilding As String = "07.12.2004"
    Private Const Options_Namespace As String = "Options"
    Private Const Properties_Namespace As String = "Properties"

    ''' <summary>
    ''' Integer fields start at zero and Boolean fields at False until code assigns them.
    ''' </summary>
    Private MoveCurX As Integer
    Private MoveCurY As Integer
    Private CurLeft As Integer
    Private CurTop As Integer
    Private SavePosX As Integer
    Private SavePosY As Integer
    Private FlagCount As Integer
    Private NG As NewGameStructure
    ''' <summary>
    ''' Byte fields hold 0 to 255, and under default overflow checking, arithmetic past that range
    ''' throws OverflowException instead of wrapping.
    ''' </summary>
    Private TimeCorrect As Byte
    Private SavePosXMineWithTimer As Byte
    Private SavePosYMineWithTimer As Byte
    ''' <summary>
    ''' These arrays are Nothing until allocated, so indexing them first would throw.
    ''' </summary>
    Private SavePosXMine As Byte()
    Private SavePosYMine As Byte()
    Private SaveMineSeargh As Byte
    Private EmergencyTerminationProgram As Byte
    Private FormMove As Byte
    Private SplashLabel As Byte
    Private Res As mmvLibrary.HelperClasses.Resource
    Private Time As TimeStructure
    Private GamePause As Boolean
    Private GameExecute As Boolean
    Private GameOver As Boolean
    Private GameBlocked As Boolean
    Private GlobalTimeIsUp As Boolean
    Private Sound As mmvLibrary.HelperClasses.DXSound
    Private ImageList As System.Windows.Forms.ImageList
    Private Lang As LanguageStructure
    Private HS As HiScoresStructure
    Private PauseAnimation As PauseAnumationStructure
    Private PF As mmvLibrary.HelperClasses.PrivateFonts

    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment for COM-based features such as the clipboard
    ''' and drag and drop.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        ' Application.Run shows the form, pumps messages on this thread, and returns when the form
        ' closes.
        Application.Run(New Sapper)
    End Sub

End Class
