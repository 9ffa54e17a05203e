' Stand-in for Windows' System.Speech: the speech engine, speakers and microphone are not on this
' machine, Mono has no System.Speech, and the NuGet package only calls Windows.
' Speaks silently: a worker thread steps through each prompt's words, taking a time per word that
' depends on Rate, and reports them as the real synthesizer does.
Imports System.Collections.ObjectModel
Imports System.Diagnostics
Imports System.Threading

Namespace System.Speech.Synthesis
Public Class SpeechSynthesizer
    Private Shared ReadOnly VoiceNames As String() = {"Stand-in Ada", "Stand-in Bruno", "Stand-in Cleo"}
    Private Const WordMsAtRate0 As Double = 150 ' rate 10 is three times faster, -10 three times slower

    Private Class Prompt
        Public Text As String
        Public Generation As Integer ' cancelled once SpeakAsyncCancelAll moves Generation past it
    End Class

    Private ReadOnly Pump As New EventPump()
    Private ReadOnly Gate As New Object()
    Private ReadOnly Waiting As New Queue(Of Prompt)
    Private ReadOnly Voices As New List(Of InstalledVoice)
    Private mVoice As VoiceInfo
    Private mRate As Integer
    Private Generation As Integer
    Private LiveCount As Integer ' prompts queued or speaking, not cancelled
    Private IsPaused As Boolean
    Private WorkerRunning As Boolean
    Private mState As SynthesizerState = SynthesizerState.Ready

    Public Event SpeakProgress As EventHandler(Of SpeakProgressEventArgs)
    Public Event SpeakCompleted As EventHandler(Of SpeakCompletedEventArgs)
    Public Event StateChanged As EventHandler(Of StateChangedEventArgs)
    Public Event BookmarkReached As EventHandler(Of BookmarkReachedEventArgs)
    Public Event PhonemeReached As EventHandler(Of PhonemeReachedEventArgs)
    Public Event VisemeReached As EventHandler(Of VisemeReachedEventArgs)

    Public Sub New()
        For Each Name As String In VoiceNames
            Voices.Add(New InstalledVoice(New VoiceInfo(Name)))
        Next
        mVoice = Voices(0).VoiceInfo
    End Sub

    ''' <summary>-10 (slowest) to 10 (fastest); other values throw ArgumentOutOfRangeException.</summary>
    Public Property Rate As Integer
        Get
            Return mRate
        End Get
        Set(value As Integer)
            If value < -10 OrElse value > 10 Then Throw New ArgumentOutOfRangeException("value", value, "Rate must be from -10 to 10.")
            mRate = value
        End Set
    End Property

    Public ReadOnly Property Voice As VoiceInfo
        Get
            Return mVoice
        End Get
    End Property

    Public ReadOnly Property State As SynthesizerState
        Get
            Return mState
        End Get
    End Property

    Public Function GetInstalledVoices() As ReadOnlyCollection(Of InstalledVoice)
        Return New ReadOnlyCollection(Of InstalledVoice)(Voices.ToArray())
    End Function

    ''' <summary>Selects an installed voice by name, case ignored; an unknown name throws ArgumentException.</summary>
    Public Sub SelectVoice(name As String)
        If name Is Nothing Then Throw New ArgumentNullException("name")
        Dim Found As InstalledVoice = Voices.Find(Function(V) String.Equals(V.VoiceInfo.Name, name, StringComparison.OrdinalIgnoreCase))
        If Found Is Nothing Then Throw New ArgumentException("No installed voice is named '" & name & "'.", "name")
        mVoice = Found.VoiceInfo
    End Sub

    ''' <summary>Queues the text, to be spoken after the prompts queued before it.</summary>
    Public Sub SpeakAsync(textToSpeak As String)
        If textToSpeak Is Nothing Then Throw New ArgumentNullException("textToSpeak")
        Enqueue(textToSpeak)
    End Sub

    ''' <summary>Queues what the builder holds now; later changes to the builder are not spoken.</summary>
    Public Sub SpeakAsync(promptBuilder As PromptBuilder)
        If promptBuilder Is Nothing Then Throw New ArgumentNullException("promptBuilder")
        Enqueue(promptBuilder.SpokenText())
    End Sub

    ''' <summary>Stops the prompt being spoken and drops the queued ones, each with a cancelled SpeakCompleted.</summary>
    Public Sub SpeakAsyncCancelAll()
        Change(Sub()
                   Generation += 1
                   LiveCount = 0
               End Sub)
    End Sub

    ''' <summary>Holds speech, now and for prompts queued later, until Resume.</summary>
    Public Sub Pause()
        Change(Sub() IsPaused = True)
    End Sub

    Public Sub [Resume]()
        Change(Sub() IsPaused = False)
    End Sub

    Private Sub Enqueue(Text As String)
        Change(Sub()
                   Waiting.Enqueue(New Prompt With {.Text = Text, .Generation = Generation})
                   LiveCount += 1
                   If WorkerRunning Then Return
                   WorkerRunning = True
                   Dim Worker As New Thread(AddressOf Work) With {.IsBackground = True, .Name = "Speech synthesizer stand-in"}
                   Worker.Start()
               End Sub)
    End Sub

    ' Makes a change under Gate, wakes the worker, and raises StateChanged if the state moved.
    Private Sub Change(Action As Action)
        SyncLock Gate
            Action()
            Monitor.PulseAll(Gate)
            Dim NewState As SynthesizerState = If(IsPaused, SynthesizerState.Paused,
                If(LiveCount > 0, SynthesizerState.Speaking, SynthesizerState.Ready))
            If NewState <> mState Then
                mState = NewState
                Pump.Raise(Sub() RaiseEvent StateChanged(Me, New StateChangedEventArgs()))
            End If
        End SyncLock
    End Sub

    Private Sub Work()
        Do
            Dim P As Prompt
            SyncLock Gate
                If Waiting.Count = 0 Then
                    WorkerRunning = False
                    Return
                End If
                P = Waiting.Dequeue()
            End SyncLock
            Dim Finished As Boolean = SpeakWords(P)
            Change(Sub()
                       ' A cancelled prompt was already taken off LiveCount by SpeakAsyncCancelAll.
                       Dim Cancelled As Boolean = P.Generation <> Generation
                       If Not Cancelled Then LiveCount -= 1
                       Dim Args As New SpeakCompletedEventArgs(Cancelled OrElse Not Finished)
                       Pump.Raise(Sub() RaiseEvent SpeakCompleted(Me, Args))
                   End Sub)
        Loop
    End Sub

    ' Steps through the words (runs of non-space holding a letter or digit); False if cancelled.
    Private Function SpeakWords(P As Prompt) As Boolean
        Dim Text As String = P.Text
        Dim Pos As Integer = 0
        Do
            Do While Pos < Text.Length AndAlso Char.IsWhiteSpace(Text(Pos))
                Pos += 1
            Loop
            If Pos >= Text.Length Then Return True
            Dim Start As Integer = Pos
            Dim IsWord As Boolean = False
            Do While Pos < Text.Length AndAlso Not Char.IsWhiteSpace(Text(Pos))
                IsWord = IsWord OrElse Char.IsLetterOrDigit(Text(Pos))
                Pos += 1
            Loop
            If IsWord Then
                SyncLock Gate
                    If Not Hold(P, 0) Then Return False
                    Dim Args As New SpeakProgressEventArgs(Start, Pos - Start, Text.Substring(Start, Pos - Start))
                    Pump.Raise(Sub() RaiseEvent SpeakProgress(Me, Args))
                    If Not Hold(P, CInt(WordMsAtRate0 * Math.Pow(3, -mRate / 10.0))) Then Return False
                End SyncLock
            End If
        Loop
    End Function

    ' With Gate held: waits Ms milliseconds of unpaused time, then for any pause to end.
    ' False as soon as the prompt is cancelled.
    Private Function Hold(P As Prompt, Ms As Integer) As Boolean
        Do
            If P.Generation <> Generation Then Return False
            If IsPaused Then
                Monitor.Wait(Gate)
            ElseIf Ms > 0 Then
                Dim Clock As Stopwatch = Stopwatch.StartNew()
                Monitor.Wait(Gate, Ms)
                Ms -= CInt(Clock.ElapsedMilliseconds)
            Else
                Return True
            End If
        Loop
    End Function
End Class
End Namespace
