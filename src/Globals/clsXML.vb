Namespace Globals
''' <summary>
''' Plain XML elements: Enclose writes one, Extract reads the first of that tag back, with the
''' text escaped and unescaped on the way. A colour travels as its ARGB number.
''' </summary>
Public Class clsXML

    Public Function Enclose(ByVal Text As String, ByVal Tag As String) As String
        Return "<" & Tag & ">" & Security.SecurityElement.Escape(Text) & "</" & Tag & ">"
    End Function

    ''' <summary>
    ''' "" when the tag is missing.
    ''' </summary>
    Public Function Extract(ByVal XML As String, ByVal Tag As String) As String
        Dim StartAt As Integer = XML.IndexOf("<" & Tag & ">", StringComparison.Ordinal)
        If StartAt < 0 Then Return ""
        StartAt += Tag.Length + 2
        Dim EndAt As Integer = XML.IndexOf("</" & Tag & ">", StartAt, StringComparison.Ordinal)
        If EndAt < 0 Then Return ""
        Dim Text As String = XML.Substring(StartAt, EndAt - StartAt)
        Return Replace(Replace(Replace(Replace(Replace(Text, "&lt;", "<"), "&gt;", ">"), "&quot;", """"), "&apos;", "'"), "&amp;", "&")
    End Function

    Public Function EncloseColour(ByVal Colour As Color, ByVal Tag As String) As String
        Return Enclose(Colour.ToArgb.ToString, Tag)
    End Function

    ''' <summary>
    ''' A missing or unreadable colour throws.
    ''' </summary>
    Public Function ExtractColour(ByVal XML As String, ByVal Tag As String) As Color
        Return Color.FromArgb(CInt(Extract(XML, Tag)))
    End Function
End Class
End Namespace
