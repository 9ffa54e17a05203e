' Stand-in for clsText of LibLorbeto, the maker's base library, which can't be had here.
' LibLorbetoWin.clsText inherits it and calls none of its members.
Namespace LibLorbeto
Public Class clsText
End Class
End Namespace
