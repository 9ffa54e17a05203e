' Shows a modal password dialog and returns the typed text, reporting through ByRef flags whether
' the user cancelled and whether they chose to remember it. The first overload always allows
' remembering. On cancel or any exception the result is an empty string.
Imports LibLorbetoWin.Globals
Public Class clsPassword
    Public Function GetPassword(ByVal DefaultPW As String, ByVal Prompt As String, ByRef Remember As Boolean, ByRef Cancelled As Boolean) As String
        ' Delegates to the full overload with AllowRemember set to True.
        Return GetPassword(DefaultPW, Prompt, True, Remember, Cancelled)
    End Function
    Public Function GetPassword(ByVal DefaultPW As String, ByVal Prompt As String, ByVal AllowRemember As Boolean, ByRef Remember As Boolean, ByRef Cancelled As Boolean) As String
        Dim strPW As String = ""
        Try
            Dim frmPW As New frmPassword(AllowRemember, Prompt)
            frmPW.lblPrompt.Text = Prompt
            frmPW.txtPW.Text = DefaultPW
            frmPW.ShowDialog()
            Cancelled = frmPW.Cancelled
            ' Remember is written only when the dialog was not cancelled, so a cancelled dialog
            ' leaves the caller's value untouched.
            If Not Cancelled Then
                strPW = frmPW.txtPW.Text
                Remember = frmPW.Remember
            End If
            frmPW.Dispose()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
        Return strPW
    End Function
End Class
