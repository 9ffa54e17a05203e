' Settings form where the user picks a voice from engines listed by clsTalker and a pitch on a
' trackbar, each change raised as an event. SetToVoice and SetToPitch let the owner restore saved
' values, and a user close only hides the form so it can be shown again.
Imports System.Windows.Forms

Namespace PeldaTor
Public Class frmConfig

    Public Event ChangedPitch(ByVal NewPitch As Integer)
    Public Event ChangedVoice(ByVal NewVoice As String)
    Private Talker As clsTalker

    Private Sub frmConfig_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closes for other reasons, such as application exit, are not cancelled.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
            Application.DoEvents()
            Exit Sub
        End If
    End Sub

    Private Sub frmConfig_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            Me.Talker = New clsTalker
            Me.Talker.FillEngine(Me.cmbEngine)
            If Me.cmbEngine.Items.Count > 0 Then
                ' Selecting the first engine raises SelectedIndexChanged, so ChangedVoice fires
                ' once while loading.
                Me.cmbEngine.SelectedIndex = 0
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub cmbEngine_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmbEngine.SelectedIndexChanged
        RaiseEvent ChangedVoice(Me.cmbEngine.Text)
    End Sub

    Public Sub SetToVoice(NewVoice As String)
        Dim Index As Integer = Me.cmbEngine.FindStringExact(NewVoice)
        If Index >= 0 Then
            Me.cmbEngine.SelectedIndex = Index
        End If
    End Sub

    Public Sub SetToPitch(NewPitch As Integer)
        Try
            ' A pitch outside the trackbar's range throws and is swallowed, leaving the slider
            ' where it was; setting Value does not raise Scroll, so no ChangedPitch follows.
            Me.TrackBar1.Value = NewPitch
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TrackBar1_Scroll(sender As Object, e As EventArgs) Handles TrackBar1.Scroll
        RaiseEvent ChangedPitch(Me.TrackBar1.Value)
    End Sub

End Class
End Namespace
