' Stand-in for Windows' System.Speech: the speech engine, speakers and microphone are not on this
' machine, Mono has no System.Speech, and the NuGet package only calls Windows.
' Delivers the events of one synthesizer or recognizer, in the order they were raised.
Imports System.Threading

Namespace System.Speech
Friend NotInheritable Class EventPump
    ' Captured when the owner is made: a WinForms program's context sends the events to that
    ' thread. Without one, a pool thread delivers them one at a time.
    Private ReadOnly Context As SynchronizationContext = SynchronizationContext.Current
    Private ReadOnly Pending As New Queue(Of Action)
    Private Draining As Boolean

    ''' <summary>Queues a raise; never runs the handlers on the caller's thread.</summary>
    Public Sub Raise(RaiseIt As Action)
        If Context IsNot Nothing Then
            Context.Post(Sub(State) RaiseIt(), Nothing)
            Return
        End If
        SyncLock Pending
            Pending.Enqueue(RaiseIt)
            If Draining Then Return
            Draining = True
        End SyncLock
        ThreadPool.QueueUserWorkItem(AddressOf Drain)
    End Sub

    Private Sub Drain(State As Object)
        Do
            Dim RaiseIt As Action
            SyncLock Pending
                If Pending.Count = 0 Then
                    Draining = False
                    Return
                End If
                RaiseIt = Pending.Dequeue()
            End SyncLock
            ' A handler's exception is left unhandled on this thread, as on a worker thread.
            RaiseIt()
        Loop
    End Sub
End Class
End Namespace
