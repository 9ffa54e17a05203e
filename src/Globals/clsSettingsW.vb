Namespace Globals
''' <summary>
''' Keeps window bounds and list column widths in cSettings, as numbers joined by commas under the
''' caller's key.
''' </summary>
Public Class clsSettingsW

    Public Sub StoreWindowSettings(ByVal Key As String, ByVal F As Form)
        cSettings.sSet(Key, F.Left & "," & F.Top & "," & F.Width & "," & F.Height)
    End Sub

    ''' <summary>
    ''' Nothing stored leaves the window as it is. With LocationOnly the window keeps its size.
    ''' </summary>
    Public Sub ReadWindowSettings(ByVal Key As String, ByVal F As Form, ByVal LocationOnly As Boolean)
        Dim Parts() As String = Split(cSettings.sGet(Key, ""), ",")
        If Parts.Length <> 4 Then Exit Sub
        F.Location = New Point(CInt(Parts(0)), CInt(Parts(1)))
        If Not LocationOnly Then F.Size = New Size(CInt(Parts(2)), CInt(Parts(3)))
    End Sub

    Public Sub StoreColumnSettings(ByVal Key As String, ByVal L As ListView)
        Dim Widths As New List(Of String)
        For Each C As ColumnHeader In L.Columns
            Widths.Add(C.Width.ToString)
        Next
        cSettings.sSet(Key, Join(Widths.ToArray, ","))
    End Sub

    ''' <summary>
    ''' Widths are given to the columns in order; columns beyond those stored keep theirs.
    ''' </summary>
    Public Sub ReadColumnSettings(ByVal Key As String, ByVal L As ListView)
        Dim Stored As String = cSettings.sGet(Key, "")
        If Stored.Length = 0 Then Exit Sub
        Dim Widths() As String = Split(Stored, ",")
        For i As Integer = 0 To Math.Min(Widths.Length, L.Columns.Count) - 1
            L.Columns(i).Width = CInt(Widths(i))
        Next
    End Sub
End Class
End Namespace
