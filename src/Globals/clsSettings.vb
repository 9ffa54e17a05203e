Imports System.Globalization
Imports System.IO

Namespace Globals
''' <summary>
''' The program's stored settings: a Key=Value line each in a file under the user's application
''' data, in a folder named after the program. The file is read on first use and written again on
''' every sSet, so a value set in one run is read in the next.
''' </summary>
Public Class clsSettings
    Private Values As Dictionary(Of String, String)

    Friend ReadOnly Property Folder As String
        Get
            Dim F As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), App.App.ExeRoot)
            Directory.CreateDirectory(F)
            Return F
        End Get
    End Property

    Private ReadOnly Property SettingsFile As String
        Get
            Return Path.Combine(Folder, "settings.txt")
        End Get
    End Property

    Private Sub Load()
        If Values IsNot Nothing Then Exit Sub
        Values = New Dictionary(Of String, String)
        For Each Line As String In Split(cFile.ReadAsciiForcedF(SettingsFile), vbLf)
            Dim i As Integer = Line.IndexOf("="c)
            If i > 0 Then Values(Line.Substring(0, i)) = Line.Substring(i + 1)
        Next
    End Sub

    ''' <summary>
    ''' A key never set, or a stored value that can't be read as DefaultValue's type, gives
    ''' DefaultValue.
    ''' </summary>
    Public Function sGet(Of T)(ByVal Key As String, ByVal DefaultValue As T) As T
        Load()
        Dim Value As String = Nothing
        If Not Values.TryGetValue(Key, Value) Then Return DefaultValue
        Try
            Return CType(Convert.ChangeType(Value, GetType(T), CultureInfo.InvariantCulture), T)
        Catch
            Return DefaultValue
        End Try
    End Function

    Public Sub sSet(ByVal Key As String, ByVal Value As Object)
        Load()
        Values(Key) = Convert.ToString(Value, CultureInfo.InvariantCulture)
        Dim SB As New Text.StringBuilder
        For Each KV As KeyValuePair(Of String, String) In Values
            SB.Append(KV.Key & "=" & KV.Value & vbLf)
        Next
        cFile.WriteAsciiForced(SettingsFile, SB.ToString)
    End Sub
End Class
End Namespace
