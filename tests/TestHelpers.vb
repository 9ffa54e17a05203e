''' <summary>
''' Shared by the tests: acting on a modal window from inside its own message loop, and waiting
''' for work that the library does asynchronously.
''' </summary>
Friend Module TestHelpers

    ''' <summary>
    ''' Runs Act once on the first visible open form that Match accepts, from a timer that ticks
    ''' inside whatever message loop is running (a modal dialog's included).
    ''' </summary>
    Friend Sub WhenShown(ByVal Match As Func(Of Form, Boolean), ByVal Act As Action(Of Form))
        Dim Tick As New Timer With {.Interval = 50}
        AddHandler Tick.Tick, Sub()
                                  For Each F As Form In Application.OpenForms
                                      If F.Visible AndAlso Match(F) Then
                                          Tick.Stop()
                                          Act(F)
                                          Exit For
                                      End If
                                  Next
                              End Sub
        Tick.Start()
    End Sub

    ''' <summary>
    ''' Pumps messages until Done is true or Seconds pass; returns Done's last answer.
    ''' </summary>
    Friend Function WaitFor(ByVal Done As Func(Of Boolean), Optional ByVal Seconds As Double = 5) As Boolean
        Dim Until As Date = Now.AddSeconds(Seconds)
        While Not Done() AndAlso Now < Until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
        Return Done()
    End Function

    ''' <summary>
    ''' Runs xdotool (the real mouse under X), then pumps messages for SettleSeconds.
    ''' </summary>
    Friend Sub XDo(ByVal Args As String, Optional ByVal SettleSeconds As Double = 0)
        Process.Start("xdotool", Args).WaitForExit()
        If SettleSeconds > 0 Then WaitFor(Function() False, SettleSeconds)
    End Sub

    ''' <summary>
    ''' Raises F's FormClosing for Reason, as application exit or shutdown does (Application.Exit
    ''' itself would end every later test's message loop); returns whether F cancelled it.
    ''' </summary>
    Friend Function CloseCancelled(ByVal F As Form, ByVal Reason As CloseReason) As Boolean
        Dim E As New FormClosingEventArgs(Reason, False)
        GetType(Form).GetMethod("OnFormClosing", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(F, {E})
        Return E.Cancel
    End Function

    Friend Function Child(ByVal F As Form, ByVal Name As String) As Control
        Return F.Controls.Find(Name, True)(0)
    End Function
End Module
