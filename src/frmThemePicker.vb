' Lets the user pick a UI theme from "Default" plus each .txt file in a Themes folder under the
' application path, and saves the choice as the App_Theme setting. On load the list is filled
' first and the saved theme is selected afterwards. Cancel closes without touching the setting.
Imports System.IO
Imports LibLorbetoWin.Globals

Public Class frmThemePicker
    Dim CurrentTheme As String = "Default"

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim NewTheme As String = listThemes.SelectedItem.ToString
        ' The item text is stored as is, so it must equal the name FillThemes listed for
        ' SelectCurrentTheme to find it again.
        Globals.modGlobals.cSettings.sSet("App_Theme", NewTheme)
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmThemePicker_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FillThemes()
        modGlobals.cFormFont.SetFormFont(Me, UIFont)
    End Sub
    Private Sub FillThemes()
        Try
            listThemes.Items.Clear()
            listThemes.Items.Add("Default")
            If cFile.FolderExists(ThemeFolder) = True Then
                Dim Files() As String = cFile.FilesInFolder(ThemeFolder, False, "*.txt")
                For Each sFile As String In Files
                    ' Strips folder and extension, so a file Themes\Dark.txt appears as "Dark".
                    listThemes.Items.Add(cFile.FileOnly(cFile.FileWithoutExt(sFile)))
                Next
            End If
            SelectCurrentTheme()
        Catch ex As Exception
            ' Runs even after a failure so that whatever items were already added still get a
            ' selection.
            SelectCurrentTheme()
        End Try
    End Sub
    Private Function ThemeFolder() As String
        Return Path.Combine(App.App.Path, "Themes")
    End Function

    Private Sub listThemes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles listThemes.SelectedIndexChanged

    End Sub
    Private Sub SelectCurrentTheme()

        ' Index 0 is the "Default" entry added first, and it stays selected when no listed name
        ' matches the saved setting.
        listThemes.SelectedIndex = 0
        CurrentTheme = cSettings.sGet("App_Theme", "Default")
        For i As Integer = 0 To listThemes.Items.Count - 1
            If listThemes.Items.Item(i).ToString = CurrentTheme Then
                listThemes.SelectedIndex = i
                Exit For
            End If
        Next
    End Sub


End Class
