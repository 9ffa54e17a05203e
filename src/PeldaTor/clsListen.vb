' Wraps an in-process speech recognition engine loaded with a dictation grammar, so callers can
' start and stop listening and receive recognized, rejected and interim text as plain string
' events. The constructor builds the engine and binds it to the default audio device. Start
' launches one asynchronous recognition pass, and when that pass completes the class raises
' StateChanged(Stopped), so continuous listening needs Start or Cont to be called again. Handlers
' turn engine callbacks into this class's own events, and exceptions inside the Try blocks are
' discarded without raising anything.
Namespace PeldaTor
Public Class clsListen
    Private WithEvents Listen1 As System.Speech.Recognition.SpeechRecognizer
    Private WithEvents Listener As System.Speech.Recognition.SpeechRecognitionEngine
    ''' <summary>
    ''' The dictation grammar accepts free-form speech rather than a fixed phrase list, and the
    ''' constructor loads it into Listener once.
    ''' </summary>
    Private Grammar As New System.Speech.Recognition.DictationGrammar("grammar:dictation")
    Public Event SpeechDetected()
    Public Event StateChanged(ByVal LS As ListenState)
    Public Event SpeechRecognized(ByVal strText As String)
    Public Event SpeechRejected(ByVal strText As String)
    Public Event Hypothesize(ByVal strText As String)


    ''' <summary>
    ''' If any step fails, for example when no audio input device exists, the exception is dropped.
    ''' Listener may then be unset or have no input, and Start and Pause will fail silently in their
    ''' own catches.
    ''' </summary>
    Public Sub New()
        Try
            Listener = New System.Speech.Recognition.SpeechRecognitionEngine()
            Grammar.Name = "Dictation"
            Grammar.Enabled = True
            Listener.LoadGrammar(Grammar)
            Listener.SetInputToDefaultAudioDevice()
        Catch ex As Exception

        End Try
    End Sub
    Public Sub Pause()
        Try
            ' The engine finishes the current recognition operation rather than abandoning it, and
            ' Listener_RecognizeCompleted then reports Stopped.
            Listener.RecognizeAsyncStop()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Resumes listening by calling Start, wrapping Start's own Try in a second one.
    ''' </summary>
    Public Sub [Cont]()
        Try
            Start()
        Catch ex As Exception

        End Try

    End Sub
    Public Sub Start()
        Try
            ' With no mode argument the engine recognizes a single phrase and then completes, so
            ' one call yields at most one SpeechRecognized. If recognition is already running,
            ' this call throws and the catch skips the Listening event.
            Listener.RecognizeAsync()
            RaiseEvent StateChanged(ListenState.Listening)
        Catch ex As Exception

        End Try
    End Sub


    Private Sub Listen1_SpeechDetected(ByVal sender As Object, ByVal e As System.Speech.Recognition.SpeechDetectedEventArgs) Handles Listen1.SpeechDetected
        Try
            RaiseEvent SpeechDetected()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Listen1_SpeechRecognized(ByVal sender As Object, ByVal e As System.Speech.Recognition.SpeechRecognizedEventArgs) Handles Listen1.SpeechRecognized
        Try
            RaiseEvent SpeechRecognized(e.Result.Text)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Listen1_StateChanged(ByVal sender As Object, ByVal e As System.Speech.Recognition.StateChangedEventArgs) Handles Listen1.StateChanged
        Try
            ' Reduces the recognizer's states to two: Stopped maps to ListenState.Stopped, and any
            ' other state maps to ListenState.Listening.
            Select Case e.RecognizerState
                Case System.Speech.Recognition.RecognizerState.Stopped
                    RaiseEvent StateChanged(ListenState.Stopped)
                Case Else
                    RaiseEvent StateChanged(ListenState.Listening)
            End Select
        Catch ex As Exception

        End Try
    End Sub
    Private Sub Listen1_SpeechRecognitionRejected(ByVal sender As Object, ByVal e As System.Speech.Recognition.SpeechRecognitionRejectedEventArgs) Handles Listen1.SpeechRecognitionRejected
        Try
        Catch ex As Exception

        End Try
    End Sub
    Private Sub Listen1_SpeechHypothesized(ByVal sender As Object, ByVal e As System.Speech.Recognition.SpeechHypothesizedEventArgs) Handles Listen1.SpeechHypothesized
        Try
        Catch ex As Exception

        End Try
    End Sub
    Private Sub Listen1_AudioLevelUpdated(ByVal sender As Object, ByVal e As System.Speech.Recognition.AudioLevelUpdatedEventArgs) Handles Listen1.AudioLevelUpdated
        Try
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Listen1_AudioSignalProblemOccurred(ByVal sender As Object, ByVal e As System.Speech.Recognition.AudioSignalProblemOccurredEventArgs) Handles Listen1.AudioSignalProblemOccurred

    End Sub

    Private Sub Listen1_AudioStateChanged(ByVal sender As Object, ByVal e As System.Speech.Recognition.AudioStateChangedEventArgs) Handles Listen1.AudioStateChanged

    End Sub

    Private Sub Listen1_EmulateRecognizeCompleted(ByVal sender As Object, ByVal e As System.Speech.Recognition.EmulateRecognizeCompletedEventArgs) Handles Listen1.EmulateRecognizeCompleted

    End Sub

    Private Sub Listen1_LoadGrammarCompleted(ByVal sender As Object, ByVal e As System.Speech.Recognition.LoadGrammarCompletedEventArgs) Handles Listen1.LoadGrammarCompleted

    End Sub

    Private Sub Listen1_RecognizerUpdateReached(ByVal sender As Object, ByVal e As System.Speech.Recognition.RecognizerUpdateReachedEventArgs) Handles Listen1.RecognizerUpdateReached

    End Sub

    Private Sub Listener_SpeechDetected(ByVal sender As Object, ByVal e As System.Speech.Recognition.SpeechDetectedEventArgs) Handles Listener.SpeechDetected
        RaiseEvent SpeechDetected()
    End Sub

    ''' <summary>
    ''' Raised when a recognition pass ends, whether after a single phrase, after Pause or after an
    ''' error. This is the signal callers use to know they must call Start again.
    ''' </summary>
    Private Sub Listener_RecognizeCompleted(ByVal sender As Object, ByVal e As System.Speech.Recognition.RecognizeCompletedEventArgs) Handles Listener.RecognizeCompleted
        RaiseEvent StateChanged(ListenState.Stopped)
    End Sub

    Private Sub Listener_SpeechRecognitionRejected(ByVal sender As Object, ByVal e As System.Speech.Recognition.SpeechRecognitionRejectedEventArgs) Handles Listener.SpeechRecognitionRejected
        ' A rejected result still carries the engine's best-guess text, and that text is passed
        ' on.
        RaiseEvent SpeechRejected(e.Result.Text)
    End Sub

    Private Sub Listener_SpeechHypothesized(ByVal sender As Object, ByVal e As System.Speech.Recognition.SpeechHypothesizedEventArgs) Handles Listener.SpeechHypothesized
        ' Interim guesses arrive before the final result and can change from one call to the next.
        RaiseEvent Hypothesize(e.Result.Text)
    End Sub

    Private Sub Listener_SpeechRecognized(ByVal sender As Object, ByVal e As System.Speech.Recognition.SpeechRecognizedEventArgs) Handles Listener.SpeechRecognized
        RaiseEvent SpeechRecognized(e.Result.Text)
        ' Asks the engine to pause at a safe point and raise RecognizerUpdateReached, which the
        ' empty handler below receives.
        Listener.RequestRecognizerUpdate()
    End Sub
    Private Sub Listener_AudioStateChanged(ByVal sender As Object, ByVal e As System.Speech.Recognition.AudioStateChangedEventArgs) Handles Listener.AudioStateChanged

    End Sub

    Private Sub Listener_RecognizerUpdateReached(ByVal sender As Object, ByVal e As System.Speech.Recognition.RecognizerUpdateReachedEventArgs) Handles Listener.RecognizerUpdateReached

    End Sub
End Class
End Namespace
