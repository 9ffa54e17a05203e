' Stand-in for the tab controls of LibLorbetoControls, the maker's control library, which can't be had here.
' Both are plain TabControls; the theme code recognises them by type and sets DrawMode or the pages' colours.
Namespace LibLorbetoControls
    Public Class clsTabControl
        Inherits TabControl
    End Class

    Public Class CustomTabControl
        Inherits TabControl
    End Class
End Namespace
