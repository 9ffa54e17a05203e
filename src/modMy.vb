''' <summary>
''' Shared Computer and console ApplicationBase instances for module-wide access.
''' </summary>
Public Module modMy
    Public MyComputer As New Microsoft.VisualBasic.Devices.Computer
    Public MyApplication As New Microsoft.VisualBasic.ApplicationServices.ConsoleApplicationBase
End Module
