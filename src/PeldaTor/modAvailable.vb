' Tests once whether speech can be used, by constructing a clsTalker, and caches the result for
' later calls.
Imports LibLorbetoWin.Globals

Namespace PeldaTor
Public Module modAvailable

    Dim mvarSpeechAvailable As Boolean = False
    Dim AlreadyTested As Boolean = False

    ''' <summary>
    ''' After a test has run, this makes every later SpeechAvailable call return False.
    ''' </summary>
    Public Sub SetSpeechNotAvailable()
        mvarSpeechAvailable = False
    End Sub

    ''' <summary>
    ''' The first call marks the test as done before probing, so later calls return the cached flag.
    ''' </summary>
    Public Function SpeechAvailable() As Boolean
        Try
            If AlreadyTested Then
                Return mvarSpeechAvailable
            End If

            AlreadyTested = True

            Try
                Dim NewT As New clsTalker
                mvarSpeechAvailable = True
            Catch ex1 As Exception
                mvarSpeechAvailable = False
            End Try

            Return mvarSpeechAvailable
        Catch ex As Exception
            AlreadyTested = True
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)

            Return False
        End Try
    End Function
End Module
End Namespace
