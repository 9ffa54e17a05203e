' Wraps a SpeechSynthesizer so the application can queue text, speak it asynchronously, pause or
' resume it, and adjust voice and rate. Text is collected in a PromptBuilder through AddSentence
' or StoreTextFileAndSetVoice, then played by Start after ReadSettings applies the stored voice
' and rate. Say bypasses the builder and speaks a single string at once. Synthesizer progress and
' completion are passed on as the SpeakingWord and SpeakCompleted events. Most members log
' exceptions through cLog instead of letting them propagate.
Imports System.Speech.Synthesis
Imports System.Windows.Forms
Imports LibLorbeto.Compat
Imports LibLorbetoWin.Globals


Namespace PeldaTor
Public Class clsTalker

    ''' <summary>
    ''' WithEvents is needed so the Handles clauses at the end of the class receive the
    ''' synthesizer's events.
    ''' </summary>
    Private WithEvents Voice1 As SpeechSynthesizer
    ''' <summary>
    ''' Accumulates the prompt that Start plays; it keeps growing until Clear, ClearContent or
    ''' StoreTextFileAndSetVoice empties it.
    ''' </summary>
    Private PB1 As New PromptBuilder

    Private KeepReading As Boolean
    Const NoAudioOutput As String = "No audio ouput"

    Public Event SpeakingSentence(ThisSentence As String)
    Public Event SpeakingWord(pos As Integer, Length As Integer, Word As String)
    Public Event SpeakCompleted()

    Dim CommandQueue As String

    Dim mvarDefaultVoice As String
    Dim mvarDefaultSpeed As Integer
    ''' <summary>
    ''' Records the synthesizer's starting rate and voice name as defaults, used as fallbacks by
    ''' SetVoice and ReadSettings. If construction fails, the error is logged and the fields stay
    ''' unset.
    ''' </summary>
    Public Sub New()

        Try
            Me.Voice1 = New SpeechSynthesizer()
            Me.mvarDefaultSpeed = Me.Voice1.Rate
            Me.mvarDefaultVoice = Me.Voice1.Voice.Name
        Catch e As Exception
            cLog.AddAction(e, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub


    Public Sub SelectVoice(VoiceTitle As String)
        Try
            SetVoice(VoiceTitle)
        Catch e As Exception
            cLog.AddAction(e, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Public ReadOnly Property [DefaultVoice]() As String
        Get
            Return Me.mvarDefaultVoice
        End Get
    End Property

    Public ReadOnly Property [DefaultSpeed]() As Integer
        Get
            Return Me.mvarDefaultSpeed
        End Get
    End Property

    ''' <summary>
    ''' An empty title leaves the voice unchanged. A Nothing title or an unknown voice name throws,
    ''' and the catch reverts to the voice captured in the constructor.
    ''' </summary>
    Private Sub SetVoice(VoiceTitle As String)

        Try
            If VoiceTitle.Length > 0 Then
                ' Current speech is cancelled before the voice is switched.
                If Me.Voice1.State = SynthesizerState.Speaking Then
                    Me.Voice1.SpeakAsyncCancelAll()
                End If

                Me.Voice1.SelectVoice(VoiceTitle)
            End If
        Catch e As Exception
            cLog.AddAction(e, Reflection.MethodBase.GetCurrentMethod)
            Me.Voice1.SelectVoice(DefaultVoice)
        End Try

    End Sub


    Public Sub Pause()

        Try
            If Me.Voice1.State = SynthesizerState.Speaking Then
                Me.Voice1.Pause()
            End If
        Catch e As Exception
            cLog.AddAction(e, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Public Sub [Cont]()

        Try
            If Me.Voice1.State = SynthesizerState.Paused Then
                Me.Voice1.Resume()
            End If
        Catch e As Exception
            cLog.AddAction(e, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
    ''' <summary>
    ''' ReadSettings cancels current speech and applies the stored voice and rate first, then the
    ''' whole builder content is queued. Text added earlier keeps the voice name that was active
    ''' when it was added.
    ''' </summary>
    Public Sub Start()
        Try
            ReadSettings()
            Me.Voice1.SpeakAsync(Me.PB1)
        Catch e As Exception
            cLog.AddAction(e, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Public Sub ReadSettings()
        Try
            If Me.Voice1.State = SynthesizerState.Speaking Then
                Me.Voice1.SpeakAsyncCancelAll()
            End If

            ' The constructor's defaults are used when no setting is stored.
            SetVoice(cSettings.sGet(SpeechVoiceSettingName, Me.DefaultVoice))
            ' A stored value outside the synthesizer's -10 to 10 rate range makes SetPitch log the
            ' error and keep the current rate.
            SetPitch(cSettings.sGet(SpeechSpeedSettingName, Me.DefaultSpeed))
        Catch e As Exception
            cLog.AddAction(e, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Returns whether it actually paused, so callers resume only speech they paused themselves.
    ''' </summary>
    Private Function PauseIfNeeded() As Boolean

        If Me.Voice1.State = SynthesizerState.Speaking Then
            Me.Pause()
            Return True
        Else
            Return False
        End If
    End Function

    Public Sub StopSpeaking()
        Try
            Me.KeepReading = False
            Me.Voice1.SpeakAsyncCancelAll()
        Catch e As Exception
            cLog.AddAction(e, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike most members, this has no Try block, so a failure reaches the caller.
    ''' </summary>
    Public Sub [Clear]()

        If (Me.Voice1.State = SynthesizerState.Speaking) Or (Me.Voice1.State = SynthesizerState.Paused) Then
            Me.Voice1.SpeakAsyncCancelAll()
        End If


        Me.PB1.ClearContent()

    End Sub

    ''' <summary>
    ''' Whitespace-only or empty text is ignored. Otherwise the builder is replaced with the text,
    ''' wrapped in the current voice.
    ''' </summary>
    Public Sub StoreTextFileAndSetVoice(TextToStore As String)
        If CompatStd.IsNullOrWhiteSpace(TextToStore) = False Then
            Try
                Me.PB1.ClearContent()

                Me.PB1.StartVoice(Me.Voice1.Voice.Name)
                Me.PB1.AppendText(TextToStore)
                Me.PB1.EndVoice()
            Catch e As Exception
                cLog.AddAction(e, Reflection.MethodBase.GetCurrentMethod)
            End Try
        End If

    End Sub
    Public Sub ClearContent()
        Me.PB1.ClearContent()
    End Sub
    ''' <summary>
    ''' Appends to the existing prompt without clearing it. Nothing becomes an empty string, and
    ''' EndVoice in the Finally closes the voice element opened here.
    ''' </summary>
    Public Sub AddSentence(Sentence As String)
        Try
            Me.PB1.StartVoice(Me.Voice1.Voice.Name)

            If Sentence Is Nothing Then Sentence = ""
            Me.PB1.AppendText(Sentence)
        Catch e As Exception
            cLog.AddAction(e, Reflection.MethodBase.GetCurrentMethod)
        Finally
            Me.PB1.EndVoice()
        End Try
    End Sub

    ''' <summary>
    ''' Lists the installed voice names, which are the titles SelectVoice accepts. Errors are logged
    ''' and then rethrown to the caller.
    ''' </summary>
    Public Sub FillEngine(Combo1 As ComboBox)
        Try
            Combo1.Items.Clear()
            For Each v As InstalledVoice In Me.Voice1.GetInstalledVoices
                Combo1.Items.Add(v.VoiceInfo.Name)
            Next
        Catch e As Exception
            cLog.AddAction(e, Reflection.MethodBase.GetCurrentMethod)
            Throw e
        End Try
    End Sub


    Private Sub Slower()
        ChangeSpeed(-1)
    End Sub

    Private Sub Faster()
        ChangeSpeed(1)
    End Sub

    Public Sub ChangePitch(NewValue As Integer)
        Me.SetPitch(NewValue)
    End Sub

    ''' <summary>
    ''' Changes the rate relative to its current value, pausing around the change. On failure it
    ''' restores the previous rate and resumes.
    ''' </summary>
    Private Sub ChangeSpeed(Modifier As Integer)

        Dim OldRate As Integer = Me.Voice1.Rate
        Try
            Dim AudioPaused As Boolean
            AudioPaused = PauseIfNeeded()
            Me.Voice1.Rate = Me.Voice1.Rate + Modifier
            If AudioPaused Then Cont()
        Catch e As Exception
            Me.Voice1.Rate = OldRate
            Me.Voice1.Resume()
            cLog.AddAction(e, Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub


    ''' <summary>
    ''' Sets the synthesizer's Rate to an absolute value. For example, if 3 is applied while
    ''' speaking, speech pauses, the rate becomes 3, and speech resumes.
    ''' </summary>
    Private Sub SetPitch(NewValue As Integer)

        Dim AudioPaused As Boolean
        Try
            AudioPaused = PauseIfNeeded()
            Me.Voice1.Rate = NewValue
            If AudioPaused Then Cont()
        Catch e As Exception
            If AudioPaused Then Cont()
            cLog.AddAction(e, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Public ReadOnly Property [TalkSpeed]() As Integer
        Get
            Try
                ' Returns 0 if the synthesizer cannot be read.
                Return Me.Voice1.Rate
            Catch e As Exception

                Return 0
            End Try
        End Get
    End Property

    Public Sub Say(StringToSay As String)

        Try
            ' Cancelling sits in its own Try so that a failure here does not stop the new string
            ' from being spoken.
            Me.Voice1.SpeakAsyncCancelAll()
        Catch e As Exception
            cLog.AddAction(e, Reflection.MethodBase.GetCurrentMethod)
        End Try

        Try
            Me.Voice1.SpeakAsync(StringToSay)
        Catch e As Exception
            cLog.AddAction(e, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub Voice1_BookmarkReached(sender As Object, e As System.Speech.Synthesis.BookmarkReachedEventArgs) Handles Voice1.BookmarkReached

    End Sub

    Private Sub Voice1_PhonemeReached(sender As Object, e As System.Speech.Synthesis.PhonemeReachedEventArgs) Handles Voice1.PhonemeReached

    End Sub

    Private Sub Voice1_SpeakCompleted(sender As Object, e As System.Speech.Synthesis.SpeakCompletedEventArgs) Handles Voice1.SpeakCompleted
        RaiseEvent SpeakCompleted()
    End Sub

    Private Sub Voice1_SpeakProgress(sender As Object, e As System.Speech.Synthesis.SpeakProgressEventArgs) Handles Voice1.SpeakProgress
        Try
            ' Passes on the character offset and length of the spoken word within the prompt text.
            ' In "Hello world", the second word arrives as 6 and 5.
            RaiseEvent SpeakingWord(e.CharacterPosition, e.CharacterCount, e.[Text])

        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub Voice1_StateChanged(sender As Object, e As System.Speech.Synthesis.StateChangedEventArgs) Handles Voice1.StateChanged

    End Sub

    Private Sub Voice1_VisemeReached(sender As Object, e As System.Speech.Synthesis.VisemeReachedEventArgs) Handles Voice1.VisemeReached

    End Sub
End Class
End Namespace
