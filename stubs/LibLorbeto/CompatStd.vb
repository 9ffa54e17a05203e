' Stand-in for Compat.CompatStd of LibLorbeto, the maker's base library, which can't be had here.
Namespace LibLorbeto.Compat
Public Class CompatStd
    ''' <summary>
    ''' True for Nothing, an empty string, or one of white space only.
    ''' </summary>
    Public Shared Function IsNullOrWhiteSpace(ByVal Text As String) As Boolean
        Return String.IsNullOrWhiteSpace(Text)
    End Function
End Class
End Namespace
