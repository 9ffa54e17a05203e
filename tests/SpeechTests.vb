Imports System.Collections.Concurrent
Imports LibLorbetoWin.Globals
Imports LibLorbetoWin.PeldaTor

''' <summary>
''' Tests the talker (clsTalker), the listener (clsListen) and the two config forms. Voice and speed
''' are read from cSettings, and the recognizer reads its phrases from the file named by
''' SPEECH_STANDIN_INPUT. Events are collected in thread-safe queues and counters, and each test
''' pumps messages with WaitFor until the expected count appears, since speaking and listening run
''' asynchronously. Each test creates a new talker or form, so settings written at the start are
''' read during construction or Show.
''' </summary>
Public Class SpeechTests

    ''' <summary>
    ''' As in a WinForms program, the speech events come to this thread in order while it pumps
    ''' messages (WaitFor), whichever context the test runner gives.
    ''' </summary>
    Public Sub New()
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext)
    End Sub

    ''' <summary>
    ''' A talker whose SpeakingWord words and SpeakCompleted count are collected.
    ''' </summary>
    Private Class Heard
        Public WithEvents Talker As New clsTalker
        ''' <summary>
        ''' Each entry is "position:length:word", for example "6:5:brave".
        ''' </summary>
        Public Words As New ConcurrentQueue(Of String)
        Public Completed As Integer

        Private Sub Talker_SpeakingWord(pos As Integer, Length As Integer, Word As String) Handles Talker.SpeakingWord
            Words.Enqueue(pos & ":" & Length & ":" & Word)
        End Sub

        Private Sub Talker_SpeakCompleted() Handles Talker.SpeakCompleted
            ' Interlocked, so no increment is lost while WaitFor reads the count.
            Threading.Interlocked.Increment(Completed)
        End Sub

        Public Function Text() As String
            ' Keeps only the word field, so "0:5:Hello 6:5:brave" becomes "Hello brave".
            Return String.Join(" ", Words.Select(Function(W) W.Split(":"c)(2)))
        End Function
    End Class

    <Fact>
    Public Sub SayRaisesEachWordThenCompleted()
        Dim H As New Heard
        H.Talker.Say("Hello brave world")
        Assert.True(WaitFor(Function() H.Completed = 1))
        ' Positions are character offsets in the spoken string: Hello at 0, brave at 6, world at
        ' 12, each 5 long.
        Assert.Equal({"0:5:Hello", "6:5:brave", "12:5:world"}, H.Words.ToArray)
    End Sub

    <Fact>
    Public Sub QueuedSentencesAreSpokenByStartUntilCleared()
        ' Stored before the talker is created, so it starts with this voice and speed 10.
        cSettings.sSet(SpeechVoiceSettingName, "Stand-in Bruno")
        cSettings.sSet(SpeechSpeedSettingName, 10)
        Dim H As New Heard
        H.Talker.AddSentence("One two.")
        H.Talker.AddSentence("Three.")
        ' Both queued sentences are spoken as one run, which raises SpeakCompleted once.
        H.Talker.Start()
        Assert.True(WaitFor(Function() H.Completed = 1))
        Assert.Equal("One two. Three.", H.Text)
        Assert.Equal(10, H.Talker.TalkSpeed)

        ' Words keep accumulating across runs, so the text grows to "... Only this".
        H.Talker.StoreTextFileAndSetVoice("Only this")
        H.Talker.Start()
        Assert.True(WaitFor(Function() H.Completed = 2))
        Assert.Equal("One two. Three. Only this", H.Text)

        ' After Clear, Start still raises SpeakCompleted (count 3) but adds no words.
        H.Talker.Clear()
        H.Talker.Start()
        Assert.True(WaitFor(Function() H.Completed = 3))
        Assert.Equal("One two. Three. Only this", H.Text)
    End Sub

    <Fact>
    Public Sub PauseHoldsTheWordsContGoesOnAndStopEnds()
        Dim H As New Heard
        ' ChangePitch sets TalkSpeed, as the speed checks below show; -10 slows speech so the
        ' eight words last long enough to pause partway through.
        H.Talker.ChangePitch(-10)
        H.Talker.Say("a b c d e f g h")
        Assert.True(WaitFor(Function() H.Words.Count >= 1))
        H.Talker.Pause()
        ' Lets a word already in flight arrive before the held count is taken.
        WaitFor(Function() False, 0.2)
        Dim HeldAt As Integer = H.Words.Count
        WaitFor(Function() False, 1)
        Assert.Equal(HeldAt, H.Words.Count)
        H.Talker.Cont()
        Assert.True(WaitFor(Function() H.Words.Count > HeldAt))
        H.Talker.StopSpeaking()
        Assert.True(WaitFor(Function() H.Completed = 1))
        ' Stopping still raises SpeakCompleted once, and not all eight words were heard.
        Assert.True(H.Words.Count < 8)
    End Sub

    <Fact>
    Public Sub VoicesAndSpeedFromSettings()
        Dim H As New Heard
        Dim Voices As New ComboBox
        H.Talker.FillEngine(Voices)
        Assert.Equal({"Stand-in Ada", "Stand-in Bruno", "Stand-in Cleo"}, Voices.Items.Cast(Of String))
        H.Talker.SelectVoice("Stand-in Cleo")
        ' An unknown voice name must not throw.
        H.Talker.SelectVoice("No such voice")

        H.Talker.ChangePitch(4)
        Assert.Equal(4, H.Talker.TalkSpeed)
        ' 11 is rejected, so the speed stays 4.
        H.Talker.ChangePitch(11)
        Assert.Equal(4, H.Talker.TalkSpeed)

        cSettings.sSet(SpeechSpeedSettingName, -3)
        H.Talker.ReadSettings()
        Assert.Equal(-3, H.Talker.TalkSpeed)
        Assert.True(SpeechAvailable())
    End Sub

    <Fact>
    Public Sub ListenerHearsPhrasesFromTheInput()
        Dim Input As String = IO.Path.GetTempFileName()
        ' One phrase, a blank line, then a second phrase; the blank line is what gives the
        ' rejection with empty text.
        IO.File.WriteAllText(Input, "hello there" & vbLf & vbLf & "second phrase" & vbLf)
        Environment.SetEnvironmentVariable("SPEECH_STANDIN_INPUT", Input)
        Dim Events As New ConcurrentQueue(Of String)
        Dim L As New clsListen
        AddHandler L.SpeechDetected, Sub() Events.Enqueue("detected")
        AddHandler L.Hypothesize, Sub(T) Events.Enqueue("guess:" & T)
        AddHandler L.SpeechRecognized, Sub(T) Events.Enqueue("heard:" & T)
        AddHandler L.SpeechRejected, Sub(T) Events.Enqueue("rejected:" & T)

        L.Start()
        ' Pausing straight after Start must hold back every event for the 0.3 s that follow.
        L.Pause()
        WaitFor(Function() False, 0.3)
        Assert.Empty(Events)

        L.Start()
        Assert.True(WaitFor(Function() Events.Contains("heard:hello there")))
        ' Detection comes first, then guesses growing word by word, then the recognized phrase.
        Assert.Equal({"detected", "guess:hello", "guess:hello there", "heard:hello there"}, Events.ToArray)
        WaitFor(Function() False, 0.3)
        ' Continuing reads the blank line next, which is rejected with empty text; a later Start
        ' reaches the second phrase.
        L.Cont()
        Assert.True(WaitFor(Function() Events.Contains("rejected:")))
        WaitFor(Function() False, 0.3)
        L.Start()
        Assert.True(WaitFor(Function() Events.Contains("heard:second phrase")))
    End Sub

    <Fact>
    Public Sub SpeechConfigShowsAndSavesTheVoiceAndSpeed()
        cSettings.sSet(SpeechVoiceSettingName, "Stand-in Cleo")
        cSettings.sSet(SpeechSpeedSettingName, 4)
        Dim F As New frmSpeechConfig
        Dim Chosen As String = ""
        AddHandler F.ChangedVoice, Sub(V) Chosen = V
        F.Show()
        Assert.Equal(3, F.cmbEngine.Items.Count)
        ' Show selects the stored voice and sets the slider to the stored speed.
        Assert.Equal("Stand-in Cleo", F.cmbEngine.Text)
        Assert.Equal(4, F.TrackBarSpeed.Value)

        ' Changing the selection raises ChangedVoice at once; the new voice and speed -2 are
        ' saved, since F2 shows them.
        F.cmbEngine.SelectedIndex = 1
        Assert.Equal("Stand-in Bruno", Chosen)
        F.SetToPitch(-2)
        F.Close()
        Assert.False(F.Visible)
        F.Dispose()

        Dim F2 As New frmSpeechConfig
        F2.Show()
        Assert.Equal("Stand-in Bruno", F2.cmbEngine.Text)
        Assert.Equal(-2, F2.TrackBarSpeed.Value)
        F2.Dispose()
    End Sub

    <Fact>
    Public Sub ConfigFillsVoicesAndRaisesTheChoice()
        Dim F As New frmConfig
        Dim Chosen As New List(Of String)
        AddHandler F.ChangedVoice, Sub(V) Chosen.Add(V)
        F.Show()
        Assert.Equal(3, F.cmbEngine.Items.Count)
        F.SetToVoice("stand-in cleo")
        Assert.Equal({"Stand-in Ada", "Stand-in Cleo"}, Chosen)
        F.Dispose()
    End Sub
End Class
