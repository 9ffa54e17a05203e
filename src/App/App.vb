' Exposes facts about the running application: the machine name, whether the Mono runtime is
' hosting it, the startup folder, the assembly version, the product title and the executable's
' file name.
Imports System.IO
Imports System.Windows.Forms

Namespace App
Public Module App

    Private MyComputer As New Microsoft.VisualBasic.Devices.Computer

    Public ReadOnly Property ComputerName As String
        Get
            Return MyComputer.Name
        End Get
    End Property

    Public Function IsMono() As Boolean
        ' Mono defines the Mono.Runtime type, so finding it means the code is running under Mono.
        If Type.GetType("Mono.Runtime") Is Nothing Then
            Return False
        Else
            Return True
        End If
    End Function

    Public ReadOnly Property Path As String
        Get
            Return Application.StartupPath
        End Get
    End Property

    Public ReadOnly Property PathWithSlash As String
        Get
            ' Appends the shared separator character so callers can concatenate a file name
            ' directly onto the folder.
            Return Path & LibLorbetoWin.Globals.cSubs.SepChar
        End Get
    End Property

    Public Function Version() As String
        Return My.Application.Info.Version.ToString
    End Function

    Public ReadOnly Property Title As String
        Get
            Return Application.ProductName
        End Get
    End Property

    Public ReadOnly Property ExeName As String
        Get
            Return IO.Path.GetFileName(Application.ExecutablePath)
        End Get
    End Property

    Public ReadOnly Property ExeRoot() As String
        Get
            Return LibLorbetoWin.Globals.cFile.FileWithoutExt(IO.Path.GetFileName(Application.ExecutablePath))
        End Get
    End Property

End Module
End Namespace
