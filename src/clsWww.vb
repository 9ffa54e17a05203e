' Builds web addresses from two fixed site roots and opens them via cFile.RunFile, with the
' versions links formed from a program name and an optional "Beta" suffix. Every visit funnels
' through WebSiteVisit, which swallows any exception so a failed launch never reaches the caller.
Imports LibLorbetoWin.Globals

Public Class clsWww
    Dim LorbetoComURL As String = "http://www.softwarehouse.example/"
    Dim LorbetoComAuURL As String = "http://www.softwarehouse-au.example/"

    ''' <summary>
    ''' Errors from RunFile are caught and discarded, so callers get no signal that the page failed
    ''' to open.
    ''' </summary>
    Public Sub WebSiteVisit(ByVal URL As String)
        Try
            cFile.RunFile(URL)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Behaves the same as the single-argument overload.
    ''' </summary>
    Public Sub WebSiteVisit(ByVal UnusedHwnd As Long, ByVal URL As String)
        Try
            cFile.RunFile(URL)
        Catch ex As Exception
        End Try
    End Sub

    Public Sub FBLike(ByVal DestURL As String)
        WebSiteVisit("http://www.facebook.com/plugins/like.php?href=" & DestURL & "&")
    End Sub

    Public Function CombineAndCleanURL(ByVal URLToClean As String) As String
        ' Strips carriage returns, line feeds, tabs and spaces, so "a b" followed by a line break
        ' and "c" becomes "abc".
        Return Replace(Replace(Replace(Replace(URLToClean, vbCr, ""), vbLf, ""), vbTab, ""), " ", "")
    End Function

    Public Sub ShowWhyFree()
        VisitLorbetoCom("WhyFree.html")
    End Sub

    Public Sub VisitLorbetoCom(ByVal Page As String)
        WebSiteVisit(LorbetoComURL & Page)
    End Sub
    Public Sub VisitLorbetoComAu(ByVal Page As String)
        WebSiteVisit(LorbetoComAuURL & Page)
    End Sub
    Public Function GenDetailsLink(ByVal Progname As String, ByVal Beta As Boolean) As String
        ' For "Foo" with Beta True this yields the site root plus "versions/FooBeta_details.txt".
        Return LorbetoComURL & "versions/" & Progname & BetaString(Beta) & "_details.txt"
    End Function
    Public Function GenVersionLink(ByVal Progname As String, ByVal Beta As Boolean) As String
        Return LorbetoComURL & "versions/" & Progname & BetaString(Beta) & "_current.txt"
    End Function

    ''' <summary>
    ''' Returns "Beta" or an empty string, giving the suffix that separates the beta and release
    ''' file names.
    ''' </summary>
    Private Function BetaString(ByVal Beta As Boolean) As String

        If Beta = True Then
            BetaString = "Beta"
        Else
            BetaString = ""
        End If
    End Function
End Class
