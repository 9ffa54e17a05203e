' Dialog for choosing a speech voice and speed. On load it fills the voice list and restores the
' saved settings, and it raises events as soon as the user changes either value. On closing it
' saves both settings. When the user closes the dialog, it hides instead of closing, so the same
' instance can be shown again.
Imports LibLorbetoWin.Globals

Partial Public Class frmSpeechConfig
    Inherits Form

#Region "Properties"
    ''' <summary>
    ''' Despite its name, this event carries the speed track bar value.
    ''' </summary>
    Public Event ChangedPitch(ByVal NewSpeed As Integer)
    Public Event ChangedVoice(ByVal NewVoice As String)
    Private Talker As New PeldaTor.clsTalker
#End Region

    Private Sub frmSpeechConfig_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        cSettings.sSet(PeldaTor.SpeechVoiceSettingName, cmbEngine.Text)
        cSettings.sSet(PeldaTor.SpeechSpeedSettingName, TrackBarSpeed.Value)
        DialogResult = Windows.Forms.DialogResult.OK
        ' Cancelling the close keeps the form and its talker alive for reuse; closes for other
        ' reasons go ahead after the settings are saved.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Hide()
        End If
    End Sub

    Private Sub frmSpeechConfig_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Talker.FillEngine(cmbEngine)
            SetToVoice(cSettings.sGet(PeldaTor.SpeechVoiceSettingName, Talker.DefaultVoice))
            SetToPitch(cSettings.sGet(PeldaTor.SpeechSpeedSettingName, Talker.DefaultSpeed))
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub cmbEngine_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbEngine.SelectedIndexChanged
        RaiseEvent ChangedVoice(cmbEngine.Text)
    End Sub

    Public Sub SetToVoice(ByVal NewVoice As String)
        ' An unknown voice gives -1, which leaves no entry selected.
        cmbEngine.SelectedIndex = cmbEngine.FindStringExact(NewVoice)
    End Sub

    Public Sub SetToPitch(ByVal NewSpeed As Integer)
        ' A speed outside the track bar's range throws and is ignored, leaving the previous value.
        Try : TrackBarSpeed.Value = NewSpeed : Catch ex As Exception : End Try
    End Sub

    Private Sub TrackBarSpeed_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBarSpeed.Scroll
        RaiseEvent ChangedPitch(TrackBarSpeed.Value)
    End Sub
End Class
