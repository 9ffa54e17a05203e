Imports System.IO

Namespace Globals
Public Class clsFile

    ''' <summary>
    ''' The file's whole text, or "" when it is missing or can't be read.
    ''' </summary>
    Public Function ReadAsciiForcedF(ByVal FileName As String) As String
        Try
            Return File.ReadAllText(FileName)
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Replaces the file's text, creating the file and its folder. False when it can't be written.
    ''' </summary>
    Public Function WriteAsciiForced(ByVal FileName As String, ByVal Text As String) As Boolean
        Try
            Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(FileName)))
            File.WriteAllText(FileName, Text)
            Return True
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
            Return False
        End Try
    End Function

    Public Function FolderExists(ByVal Folder As String) As Boolean
        Return Directory.Exists(Folder)
    End Function

    ''' <summary>
    ''' Full paths of the files that match Pattern, such as "*.txt", sorted by name.
    ''' </summary>
    Public Function FilesInFolder(ByVal Folder As String, ByVal Recursive As Boolean, ByVal Pattern As String) As String()
        Dim Files() As String = Directory.GetFiles(Folder, Pattern, If(Recursive, SearchOption.AllDirectories, SearchOption.TopDirectoryOnly))
        Array.Sort(Files)
        Return Files
    End Function

    ''' <summary>
    ''' "Tool.exe" gives "Tool"; a folder in front is kept.
    ''' </summary>
    Public Function FileWithoutExt(ByVal Name As String) As String
        Return Path.ChangeExtension(Name, Nothing)
    End Function

    ''' <summary>
    ''' The name without its folder.
    ''' </summary>
    Public Function FileOnly(ByVal PathName As String) As String
        Return Path.GetFileName(PathName)
    End Function

    ''' <summary>
    ''' Opens a file or URL with the system's handler: under Mono the desktop's opener, xdg-open.
    ''' </summary>
    Public Sub RunFile(ByVal Target As String)
        If App.App.IsMono Then
            Process.Start(New ProcessStartInfo("xdg-open", """" & Target & """") With {.UseShellExecute = False})
        Else
            Process.Start(Target)
        End If
    End Sub
End Class
End Namespace
