' Helpers that wait or pump the Windows Forms message queue, so the UI keeps repainting during
' long work on the UI thread.
Imports System.Threading

Public Module cDelay

    Public Sub DoEventsForced()
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Public Sub Delay(sSeconds As Single)

        Try
            Dim i As Integer
            ' Waits in 100 ms slices and pumps messages between them; 0.25 s gives a loop of 1 To
            ' 250 Step 100, which runs three slices, so a wait is rounded up to whole slices.
            For i = 1 To sSeconds * 1000 Step 100
                Threading.Thread.Sleep(100)
                System.Windows.Forms.Application.DoEvents()
            Next
        Catch ex As Exception

        End Try

    End Sub

    Public Sub Sleep(ms As Integer)
        ' Waits of over one second go through Delay so the UI keeps pumping; zero or negative
        ' values do nothing.
        If ms > 1000 Then
            Delay(ms / 1000)
        ElseIf ms > 0 Then
            Thread.Sleep(ms)
        End If

    End Sub

    Private c As Single

    Sub RegularDoEvents()
        ' The seconds-since-midnight counter restarts at midnight, so a reading below the last one
        ' also pumps.
        If DateAndTime.Timer > c OrElse DateAndTime.Timer < c - 1 Then
            System.Windows.Forms.Application.DoEvents()
            ' Limits pumping to at most once per 0.3 s of timer time.
            c = DateAndTime.Timer + 0.3
        End If
    End Sub

    Sub DoEvents()
        System.Windows.Forms.Application.DoEvents()
    End Sub

End Module
