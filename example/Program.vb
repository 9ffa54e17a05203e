Imports LibLorbetoWin
Imports LibLorbetoControls.CustomControls

''' <summary>
''' A plain window whose buttons call the library's own screens and calls.
''' </summary>
Public Class frmExample
    Inherits Form

    Private Buttons As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.TopDown}
    Private Talker As New PeldaTor.clsTalker
    ''' <summary>
    ''' Stays Nothing until the first "Floating list" click; ShowGrid builds and fills it once, and
    ''' later clicks only show the same window again.
    ''' </summary>
    Private Grid As frmWindow
    ''' <summary>
    ''' Made once with the main form, so every "Voice settings..." click shows this one window
    ''' rather than a new one.
    ''' </summary>
    Private Voices As New frmSpeechConfig

    Public Sub New()
        Text = "LibLorbetoWin example"
        ClientSize = New Size(240, 220)
        Controls.Add(Buttons)
        ' ApplyTheme runs only when the picker closes with OK; any other result leaves the theme
        ' as it was.
        AddButton("Theme...", Sub() If New frmThemePicker().ShowDialog(Me) = DialogResult.OK Then Call New RenreVel.clsTheme().ApplyTheme())
        AddButton("Voice settings...", Sub() Voices.Show())
        AddButton("Say a line", Sub() Talker.Say("Hello from the library."))
        AddButton("Floating list", AddressOf ShowGrid)
        AddButton("Password...", AddressOf AskPassword)
    End Sub

    Private Sub AddButton(ByVal Caption As String, ByVal Click As Action)
        Dim B As New Button With {.Text = Caption, .Width = 220, .Height = 34}
        ' Wraps the Action in a handler with the Click signature, so callers pass plain lambdas
        ' without sender and e.
        AddHandler B.Click, Sub() Click()
        Buttons.Controls.Add(B)
    End Sub

    Private Sub ShowGrid()
        If Grid Is Nothing Then
            Grid = New frmWindow("example", {"File", "Size"})
            Grid.AddRow(New clsRow("notes.txt", "12 KB"))
            Grid.AddRow(New clsRow("accounts.xls", "300 KB"))
            Grid.AddRow(New clsRow("backup.zip", "2 MB"))
            Grid.SetupSort(0, SortOrder.Ascending)
            Grid.DrawGrid()
        End If
        Grid.Show()
    End Sub

    Private Sub AskPassword()
        Dim Remember, Cancelled As Boolean
        Dim PW As String = New clsPassword().GetPassword("", "Password for the example:", Remember, Cancelled)
        ' The If operator evaluates only the chosen branch, so PW.Length is read only when the
        ' dialog was not cancelled.
        MsgBox(If(Cancelled, "Cancelled.", "Typed " & PW.Length & " characters; remember: " & Remember))
    End Sub
End Class

Public Module Program
    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment for its dialogs and clipboard.
    ''' </summary>
    <STAThread>
    Public Sub Main()
        Application.Run(New frmExample)
    End Sub
End Module
