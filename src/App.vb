''' <summary>
''' Exposes read-only facts about the running application and computer, each read from the My
''' namespace on every access.
''' </summary>
Public Class App

    Public Shared ReadOnly Property ComputerName As String
        Get
            Return My.Computer.Name
        End Get
    End Property


    Public Shared ReadOnly Property Path As String
        Get
            Return My.Application.Info.DirectoryPath
        End Get
    End Property


    Public Shared ReadOnly Property PathWithSlash As String
        Get
            ' Appending cSubs.SepChar lets callers add a file name directly onto the directory.
            Return My.Application.Info.DirectoryPath & cSubs.SepChar

        End Get
    End Property


    Public Shared Function Version() As String
        Return My.Application.Info.Version.ToString
    End Function

    Public Shared ReadOnly Property Title() As String
        Get
            Return My.Application.Info.Title
        End Get
    End Property

    Public Shared ReadOnly Property ExeName() As String
        Get
            ' Derived from the assembly name, so a renamed executable file still reports the
            ' assembly name plus ".exe".
            Return My.Application.Info.AssemblyName & ".exe"
        End Get
    End Property

End Class
