Namespace Globals
''' <summary>
''' Moves a window with the mouse without any Windows DLL: after the left mouse-down that calls
''' StartMove, a timer follows the cursor and moves the form by as much until the button is
''' released.
''' </summary>
Public Class clsFormSubs
    Private WithEvents MoveTimer As Timer
    Private MovingForm As Form
    Private StartCursor As Point
    Private StartLocation As Point

    Public Sub StartMove(ByVal F As Form)
        MovingForm = F
        StartCursor = Cursor.Position
        StartLocation = F.Location
        ' Made here, on the thread of the mouse-down, whose message loop runs its ticks.
        If MoveTimer Is Nothing Then MoveTimer = New Timer With {.Interval = 15}
        MoveTimer.Start()
    End Sub

    Private Sub MoveTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles MoveTimer.Tick
        Dim P As Point = Cursor.Position
        MovingForm.Location = New Point(StartLocation.X + P.X - StartCursor.X, StartLocation.Y + P.Y - StartCursor.Y)
        If (Control.MouseButtons And MouseButtons.Left) = 0 Then MoveTimer.Stop()
    End Sub
End Class
End Namespace
