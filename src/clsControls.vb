' Turns all buttons and combo boxes on a form on or off together. Only the form's direct children
' are visited, so controls inside panels or group boxes are not reached.
Imports System
Imports System.Windows.Forms
Imports LibLorbeto
Imports LibLorbetoWin.Globals

Public Class clsControls

    Public Sub EnableControls(frm As Form)
        Try
            For Each ctl As Object In frm.Controls
                If TypeOf ctl Is Button Then DirectCast(ctl, Button).Enabled = True
                If TypeOf ctl Is ComboBox Then DirectCast(ctl, ComboBox).Enabled = True
            Next

        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Public Sub DisableControls(frm As Form)
        Try
            For Each ctl As Object In frm.Controls
                If TypeOf ctl Is Button Then DirectCast(ctl, Button).Enabled = False
                If TypeOf ctl Is ComboBox Then DirectCast(ctl, ComboBox).Enabled = False
            Next

        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

End Class
