' Stand-in for Windows' System.Speech: the speech engine, speakers and microphone are not on this
' machine, Mono has no System.Speech, and the NuGet package only calls Windows.
' The prompt, voice and event-argument types of System.Speech.Synthesis.
Imports System.ComponentModel

Namespace System.Speech.Synthesis
Public Enum SynthesizerState
    Ready
    Speaking
    Paused
End Enum

''' <summary>Keeps the text appended, in order, for SpeechSynthesizer.SpeakAsync.</summary>
Public Class PromptBuilder
    Private ReadOnly Blocks As New List(Of String)
    Private OpenVoices As Integer

    ''' <summary>Opens a voice block, to be closed by EndVoice.</summary>
    Public Sub StartVoice(name As String)
        If name Is Nothing Then Throw New ArgumentNullException("name")
        OpenVoices += 1
    End Sub

    Public Sub AppendText(textToSpeak As String)
        If textToSpeak Is Nothing Then Throw New ArgumentNullException("textToSpeak")
        Blocks.Add(textToSpeak)
    End Sub

    Public Sub EndVoice()
        If OpenVoices = 0 Then Throw New InvalidOperationException("EndVoice has no matching StartVoice.")
        OpenVoices -= 1
    End Sub

    Public Sub ClearContent()
        Blocks.Clear()
        OpenVoices = 0
    End Sub

    ' What would be spoken now: the blocks with a space between each two, so words never join.
    Friend Function SpokenText() As String
        Return String.Join(" ", Blocks)
    End Function
End Class

Public Class VoiceInfo
    Friend Sub New(Name As String)
        Me.Name = Name
    End Sub
    Public ReadOnly Property Name As String
End Class

Public Class InstalledVoice
    Friend Sub New(Info As VoiceInfo)
        VoiceInfo = Info
    End Sub
    Public ReadOnly Property VoiceInfo As VoiceInfo
End Class

''' <summary>Raised as each word starts; the position indexes the text being spoken.</summary>
Public Class SpeakProgressEventArgs : Inherits EventArgs
    Friend Sub New(Position As Integer, Count As Integer, Word As String)
        CharacterPosition = Position
        CharacterCount = Count
        Text = Word
    End Sub
    Public ReadOnly Property CharacterPosition As Integer
    Public ReadOnly Property CharacterCount As Integer
    Public ReadOnly Property Text As String
End Class

''' <summary>Raised once per SpeakAsync; Cancelled when SpeakAsyncCancelAll cut it short.</summary>
Public Class SpeakCompletedEventArgs : Inherits AsyncCompletedEventArgs
    Friend Sub New(Cancelled As Boolean)
        MyBase.New(Nothing, Cancelled, Nothing)
    End Sub
End Class

Public Class StateChangedEventArgs : Inherits EventArgs
    Friend Sub New() : End Sub
End Class

' Declared for the handlers; the stand-in has no bookmarks, phonemes or visemes to report.
Public Class BookmarkReachedEventArgs : Inherits EventArgs
    Friend Sub New() : End Sub
End Class

Public Class PhonemeReachedEventArgs : Inherits EventArgs
    Friend Sub New() : End Sub
End Class

Public Class VisemeReachedEventArgs : Inherits EventArgs
    Friend Sub New() : End Sub
End Class
End Namespace
