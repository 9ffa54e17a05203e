Namespace Globals
Public Class clsSubs
    ''' <summary>
    ''' The path separator of this system: "\" on Windows, "/" elsewhere.
    ''' </summary>
    Public ReadOnly Property SepChar As String
        Get
            Return IO.Path.DirectorySeparatorChar
        End Get
    End Property
End Class
End Namespace
