Namespace Globals
Public Class clsFormFont
    ''' <summary>
    ''' Controls that keep the form's font follow it.
    ''' </summary>
    Public Sub SetFormFont(ByVal F As Form, ByVal NewFont As Font)
        F.Font = NewFont
    End Sub
End Class
End Namespace
