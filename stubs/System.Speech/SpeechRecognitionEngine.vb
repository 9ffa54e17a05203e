' Stand-in for Windows' System.Speech: the speech engine, speakers and microphone are not on this
' machine, Mono has no System.Speech, and the NuGet package only calls Windows.
' The microphone is a text file named by the SPEECH_STANDIN_INPUT environment variable: each
' recognition hears its next line, a blank line being noise.
Imports System.Diagnostics
Imports System.IO
Imports System.Threading

Namespace System.Speech.Recognition
Public Class SpeechRecognitionEngine
    Private Const InputVariable As String = "SPEECH_STANDIN_INPUT"
    Private Const LeadInMs As Integer = 40 ' silence before the phrase, while a stop still hears nothing
    Private Const WordMs As Integer = 60 ' time to hear one word

    Private ReadOnly Pump As New EventPump()
    Private ReadOnly Gate As New Object()
    Private ReadOnly Grammars As New List(Of Grammar)
    Private InputPath As String
    Private LinesHeard As Integer
    Private Running As Boolean
    Private StopRequested As Boolean

    Public Event SpeechDetected As EventHandler(Of SpeechDetectedEventArgs)
    Public Event SpeechHypothesized As EventHandler(Of SpeechHypothesizedEventArgs)
    Public Event SpeechRecognized As EventHandler(Of SpeechRecognizedEventArgs)
    Public Event SpeechRecognitionRejected As EventHandler(Of SpeechRecognitionRejectedEventArgs)
    Public Event RecognizeCompleted As EventHandler(Of RecognizeCompletedEventArgs)
    Public Event AudioStateChanged As EventHandler(Of AudioStateChangedEventArgs)
    Public Event RecognizerUpdateReached As EventHandler(Of RecognizerUpdateReachedEventArgs)

    Public Sub LoadGrammar(grammar As Grammar)
        If grammar Is Nothing Then Throw New ArgumentNullException("grammar")
        SyncLock Gate
            If Grammars.Contains(grammar) Then Throw New InvalidOperationException("The grammar is already loaded.")
            Grammars.Add(grammar)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Listens to the file SPEECH_STANDIN_INPUT names, from its first line; without the variable
    ''' or the file, throws InvalidOperationException as a machine without a microphone does.
    ''' </summary>
    Public Sub SetInputToDefaultAudioDevice()
        Dim Path As String = Environment.GetEnvironmentVariable(InputVariable)
        If String.IsNullOrEmpty(Path) OrElse Not File.Exists(Path) Then
            Throw New InvalidOperationException("No audio input device: " & InputVariable & " names no existing file.")
        End If
        SyncLock Gate
            If Running Then Throw New InvalidOperationException("Cannot change the input while recognizing.")
            InputPath = Path
            LinesHeard = 0
        End SyncLock
    End Sub

    ''' <summary>Hears one phrase, the input's next line. Throws InvalidOperationException if one is running.</summary>
    Public Sub RecognizeAsync()
        SyncLock Gate
            If InputPath Is Nothing Then Throw New InvalidOperationException("The recognizer has no audio input.")
            If Grammars.Count = 0 Then Throw New InvalidOperationException("The recognizer has no grammar loaded.")
            If Running Then Throw New InvalidOperationException("A recognition is already running.")
            Running = True
            StopRequested = False
        End SyncLock
        Dim Worker As New Thread(AddressOf Listen) With {.IsBackground = True, .Name = "Speech recognizer stand-in"}
        Worker.Start()
    End Sub

    ''' <summary>Ends listening; a phrase already being heard finishes and is reported.</summary>
    Public Sub RecognizeAsyncStop()
        SyncLock Gate
            StopRequested = Running
            Monitor.PulseAll(Gate)
        End SyncLock
    End Sub

    Public Sub RequestRecognizerUpdate()
        Pump.Raise(Sub() RaiseEvent RecognizerUpdateReached(Me, New RecognizerUpdateReachedEventArgs()))
    End Sub

    Private Sub Listen()
        Pump.Raise(Sub() RaiseEvent AudioStateChanged(Me, New AudioStateChangedEventArgs()))
        Dim Line As String = Nothing
        Dim AnyEnabled As Boolean
        SyncLock Gate
            Dim Clock As Stopwatch = Stopwatch.StartNew()
            Do While Not StopRequested AndAlso Clock.ElapsedMilliseconds < LeadInMs
                Monitor.Wait(Gate, LeadInMs - CInt(Clock.ElapsedMilliseconds))
            Loop
            If Not StopRequested Then Line = NextLine()
            AnyEnabled = Grammars.Exists(Function(G) G.Enabled)
        End SyncLock

        If Line IsNot Nothing Then
            Pump.Raise(Sub() RaiseEvent SpeechDetected(Me, New SpeechDetectedEventArgs()))
            Dim Words As String() = Line.Split(CType(Nothing, Char()), StringSplitOptions.RemoveEmptyEntries)
            For Count As Integer = 1 To Words.Length
                Thread.Sleep(WordMs)
                Dim Guess As New RecognitionResult(String.Join(" ", Words, 0, Count))
                Pump.Raise(Sub() RaiseEvent SpeechHypothesized(Me, New SpeechHypothesizedEventArgs(Guess)))
            Next
            ' Noise (no words) is rejected with empty text, as is any phrase when no grammar is enabled.
            Dim Heard As New RecognitionResult(String.Join(" ", Words))
            If AnyEnabled AndAlso Words.Length > 0 Then
                Pump.Raise(Sub() RaiseEvent SpeechRecognized(Me, New SpeechRecognizedEventArgs(Heard)))
            Else
                Pump.Raise(Sub() RaiseEvent SpeechRecognitionRejected(Me, New SpeechRecognitionRejectedEventArgs(Heard)))
            End If
        End If

        SyncLock Gate
            Running = False ' before RecognizeCompleted is handled, so its handler may listen again
            Pump.Raise(Sub() RaiseEvent AudioStateChanged(Me, New AudioStateChangedEventArgs()))
            Pump.Raise(Sub() RaiseEvent RecognizeCompleted(Me, New RecognizeCompletedEventArgs()))
        End SyncLock
    End Sub

    ' With Gate held: the next line, or Nothing past the end. The file is read afresh each time, so
    ' lines added later are heard by later recognitions.
    Private Function NextLine() As String
        Try
            Dim Lines As String() = File.ReadAllLines(InputPath)
            If LinesHeard >= Lines.Length Then Return Nothing
            LinesHeard += 1
            Return Lines(LinesHeard - 1)
        Catch ex As IOException
            Return Nothing ' the input went away: nothing more is heard
        End Try
    End Function
End Class
End Namespace
