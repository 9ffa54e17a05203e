' Logs an exception and shows its message titled with App.App.ExeRoot, falling back to an untitled
' box if that fails.
Imports LibLorbetoWin.Globals
Public Module modShowError
    Public Sub LogAndShow(ByVal Ex As Exception, ByVal Method As System.Reflection.MethodBase)
        cLog.AddAction(Ex, Method)
        Try
            MsgBox(Ex.Message, MsgBoxStyle.OkOnly, App.App.ExeRoot)
        Catch
            MsgBox(Ex.Message, MsgBoxStyle.OkOnly)
        End Try

    End Sub
End Module
