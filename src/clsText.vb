Imports LibLorbetoWin.Globals

Public Class clsText
    Inherits LibLorbeto.clsText

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Shadows, not Overrides: a call made through a LibLorbeto.clsText reference runs the base
    ''' version.
    ''' </summary>
    Public Shadows Sub HighlightText(ByVal TextControl As TextBox)
        Try
            TextControl.SelectAll()
        Catch ex As Exception
            ' Exceptions from SelectAll are logged and not rethrown to the caller.
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

End Class
