Imports System.IO
Imports System.Reflection

Namespace Globals
''' <summary>
''' Appends one line per error to a log file beside the program's settings: the time, the method
''' and the message, separated by tabs.
''' </summary>
Public Class clsLog

    Public ReadOnly Property LogFile As String
        Get
            Return Path.Combine(cSettings.Folder, "log.txt")
        End Get
    End Property

    ''' <summary>
    ''' Never throws to its caller: a log that can't be written loses the line.
    ''' </summary>
    Public Sub AddAction(ByVal ex As Exception, ByVal Method As MethodBase)
        Try
            Dim MethodName As String = ""
            If Method IsNot Nothing Then MethodName = Method.DeclaringType.FullName & "." & Method.Name
            File.AppendAllText(LogFile, Now.ToString("yyyy-MM-dd HH:mm:ss") & vbTab & MethodName & vbTab & ex.Message & Environment.NewLine)
        Catch
        End Try
    End Sub
End Class
End Namespace
