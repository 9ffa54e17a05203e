' Captures a form's size, window state and location at construction time; later changes to the
' form are not reflected.
Imports System.Drawing
Imports System.Windows.Forms

Public Class clsWinParam
    Public Property WindowSize As Size
    Public Property WindowState As FormWindowState
    Public Property WindowLoc As Point

    Public Sub New(F As Form)
        WindowSize = New Size(F.Width, F.Height)
        WindowState = F.WindowState
        WindowLoc = F.Location
    End Sub

End Class
