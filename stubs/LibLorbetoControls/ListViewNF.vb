' Stand-in for ListViewNF of LibLorbetoControls, the maker's control library, which can't be had here.
' A ListView that paints through a back buffer, so it does not flicker while items change.
Namespace LibLorbetoControls
    Public Class ListViewNF
        Inherits ListView

        Public Sub New()
            MyBase.New()
            SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint, True)
            DoubleBuffered = True
        End Sub
    End Class
End Namespace
