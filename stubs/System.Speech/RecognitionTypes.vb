' Stand-in for Windows' System.Speech: the speech engine, speakers and microphone are not on this
' machine, Mono has no System.Speech, and the NuGet package only calls Windows.
' The grammar, result, shared-recognizer and event-argument types of System.Speech.Recognition.
Imports System.ComponentModel

Namespace System.Speech.Recognition
Public Class Grammar
    Friend Sub New() : End Sub
    Public Property Name As String = ""
    ''' <summary>A recognizer with no enabled grammar rejects what it hears.</summary>
    Public Property Enabled As Boolean = True
End Class

''' <summary>Free dictation: any phrase heard matches it.</summary>
Public Class DictationGrammar : Inherits Grammar
    Public Sub New(topic As String)
        If topic Is Nothing Then Throw New ArgumentNullException("topic")
    End Sub
End Class

Public Class RecognitionResult
    Friend Sub New(Text As String)
        Me.Text = Text
    End Sub
    Public ReadOnly Property Text As String
End Class

Public Enum RecognizerState
    Stopped
    Listening
End Enum

''' <summary>
''' The shared desktop recognizer: its events only. Nothing creates one, and the stand-in has no
''' shared recognizer to connect to.
''' </summary>
Public Class SpeechRecognizer
    Friend Sub New() : End Sub
    Public Event SpeechDetected As EventHandler(Of SpeechDetectedEventArgs)
    Public Event SpeechRecognized As EventHandler(Of SpeechRecognizedEventArgs)
    Public Event StateChanged As EventHandler(Of StateChangedEventArgs)
    Public Event SpeechRecognitionRejected As EventHandler(Of SpeechRecognitionRejectedEventArgs)
    Public Event SpeechHypothesized As EventHandler(Of SpeechHypothesizedEventArgs)
    Public Event AudioLevelUpdated As EventHandler(Of AudioLevelUpdatedEventArgs)
    Public Event AudioSignalProblemOccurred As EventHandler(Of AudioSignalProblemOccurredEventArgs)
    Public Event AudioStateChanged As EventHandler(Of AudioStateChangedEventArgs)
    Public Event EmulateRecognizeCompleted As EventHandler(Of EmulateRecognizeCompletedEventArgs)
    Public Event LoadGrammarCompleted As EventHandler(Of LoadGrammarCompletedEventArgs)
    Public Event RecognizerUpdateReached As EventHandler(Of RecognizerUpdateReachedEventArgs)
End Class

Public Class StateChangedEventArgs : Inherits EventArgs
    Friend Sub New(State As RecognizerState)
        RecognizerState = State
    End Sub
    Public ReadOnly Property RecognizerState As RecognizerState
End Class

Public Class SpeechRecognizedEventArgs : Inherits EventArgs
    Friend Sub New(Result As RecognitionResult)
        Me.Result = Result
    End Sub
    Public ReadOnly Property Result As RecognitionResult
End Class

Public Class SpeechRecognitionRejectedEventArgs : Inherits EventArgs
    Friend Sub New(Result As RecognitionResult)
        Me.Result = Result
    End Sub
    Public ReadOnly Property Result As RecognitionResult
End Class

''' <summary>The phrase so far, one more word each time.</summary>
Public Class SpeechHypothesizedEventArgs : Inherits EventArgs
    Friend Sub New(Result As RecognitionResult)
        Me.Result = Result
    End Sub
    Public ReadOnly Property Result As RecognitionResult
End Class

''' <summary>Raised once per RecognizeAsync, after its phrase (if any) was reported.</summary>
Public Class RecognizeCompletedEventArgs : Inherits AsyncCompletedEventArgs
    Friend Sub New()
        MyBase.New(Nothing, False, Nothing)
    End Sub
End Class

Public Class SpeechDetectedEventArgs : Inherits EventArgs
    Friend Sub New() : End Sub
End Class

Public Class AudioStateChangedEventArgs : Inherits EventArgs
    Friend Sub New() : End Sub
End Class

Public Class RecognizerUpdateReachedEventArgs : Inherits EventArgs
    Friend Sub New() : End Sub
End Class

' Named only by the shared recognizer's handlers; never raised.
Public Class AudioLevelUpdatedEventArgs : Inherits EventArgs
    Friend Sub New() : End Sub
End Class

Public Class AudioSignalProblemOccurredEventArgs : Inherits EventArgs
    Friend Sub New() : End Sub
End Class

Public Class EmulateRecognizeCompletedEventArgs : Inherits AsyncCompletedEventArgs
    Friend Sub New()
        MyBase.New(Nothing, False, Nothing)
    End Sub
End Class

Public Class LoadGrammarCompletedEventArgs : Inherits AsyncCompletedEventArgs
    Friend Sub New()
        MyBase.New(Nothing, False, Nothing)
    End Sub
End Class
End Namespace
