Namespace Globals
''' <summary>
''' The library's shared services, one instance of each for the whole program.
''' </summary>
Public Module modGlobals
    Public cLog As New clsLog
    Public cFile As New clsFile
    Public cSettings As New clsSettings
    Public cSettingsW As New clsSettingsW
    Public cXML As New clsXML
    Public cFormSubs As New clsFormSubs
    Public cFormFont As New clsFormFont
    Public cSubs As New clsSubs
    Public cUIFont As New clsUIFont

    ''' <summary>
    ''' The UI font that clsUIFont keeps, at the stored size.
    ''' </summary>
    Public ReadOnly Property UIFont As Font
        Get
            Return cUIFont.UIFont
        End Get
    End Property
End Module
End Namespace
