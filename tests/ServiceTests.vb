Imports LibLorbetoWin.Globals

''' <summary>
''' Checks the library's web-link helpers, its program facts, error logging and the stored UI font
''' size. Link opening is observed by putting a directory at the front of PATH whose opener writes
''' each URL it gets into the file named by OPENED_LOG; the test polls that file. Settings written
''' with cSettings are read by each new clsUIFont.
''' </summary>
Public Class ServiceTests

    ''' <summary>
    ''' Puts the opener's stand-in (stubs/opener) first on PATH and points its record at a new file.
    ''' </summary>
    Private Shared Function UseOpenerStandIn() As String
        ' Climbs four levels from the running program's directory to stubs/opener; putting it at
        ' the front of PATH makes it found before any system opener.
        Dim Opener As String = IO.Path.GetFullPath(IO.Path.Combine(App.App.Path, "..", "..", "..", "..", "stubs", "opener"))
        Environment.SetEnvironmentVariable("PATH", Opener & IO.Path.PathSeparator & Environment.GetEnvironmentVariable("PATH"))
        ' GetTempFileName creates an empty file, so polling it before any link arrives reads zero
        ' lines rather than failing.
        Dim Record As String = IO.Path.GetTempFileName()
        Environment.SetEnvironmentVariable("OPENED_LOG", Record)
        Return Record
    End Function

    <Fact>
    Public Sub WebLinksReachTheOpener()
        Dim Record As String = UseOpenerStandIn()
        Dim W As New clsWww
        W.WebSiteVisit("http://a.example/page?x=1&y=2")
        W.VisitLorbetoCom("WhyFree.html")
        W.FBLike("http://b.example/")
        Dim Expected As String() = {"http://a.example/page?x=1&y=2", "http://www.softwarehouse.example/WhyFree.html", "http://www.facebook.com/plugins/like.php?href=http://b.example/&"}
        ' Links open asynchronously, so the test waits for three lines and compares them sorted,
        ' because the order in which they are written is not fixed.
        Assert.True(WaitFor(Function() IO.File.ReadAllLines(Record).Length = 3))
        Assert.Equal(Expected.OrderBy(Function(L) L), IO.File.ReadAllLines(Record).OrderBy(Function(L) L))
    End Sub

    <Fact>
    Public Sub WebLinksAreBuiltAndCleaned()
        Dim W As New clsWww
        Assert.Equal("http://www.softwarehouse.example/versions/ToolBeta_current.txt", W.GenVersionLink("Tool", True))
        Assert.Equal("http://www.softwarehouse.example/versions/Tool_details.txt", W.GenDetailsLink("Tool", False))
        ' The space, CR LF and tab are removed: "a.example/ x" with them gives "a.example/x".
        Assert.Equal("a.example/x", W.CombineAndCleanURL("a.example/ x" & vbCrLf & vbTab))
    End Sub

    <Fact>
    Public Sub ProgramFacts()
        ' Under the xunit console runner, the entry program is the runner itself.
        Assert.Equal("xunit.console", App.App.ExeRoot)
        Assert.Equal("xunit.console.exe", App.App.ExeName)
        Assert.Equal(App.App.Path & IO.Path.DirectorySeparatorChar, App.App.PathWithSlash)
        Assert.True(IO.File.Exists(App.App.PathWithSlash & App.App.ExeName))
        Assert.True(App.App.IsMono)
        Assert.Equal(Environment.MachineName, App.App.ComputerName)
        Assert.Equal(Reflection.Assembly.GetEntryAssembly.GetName.Version.ToString, App.App.Version)
    End Sub

    <Fact>
    Public Sub ErrorIsLoggedThenShown()
        Dim Message As String = "Disk full " & Guid.NewGuid.ToString
        Dim Shown As Boolean = False
        ' LogAndShow shows a modal box titled with ExeRoot and would block; registering this first
        ' lets the timer close it from inside its own loop.
        WhenShown(Function(F) F.Text = App.App.ExeRoot,
                  Sub(F)
                      Shown = True
                      F.Close()
                  End Sub)
        modShowError.LogAndShow(New IO.IOException(Message), Reflection.MethodBase.GetCurrentMethod)
        Assert.True(Shown)
        ' The last log line names the calling method and ends with the exception message.
        Dim LastLine As String = IO.File.ReadAllLines(cLog.LogFile).Last
        Assert.Contains("ServiceTests.ErrorIsLoggedThenShown", LastLine)
        Assert.EndsWith(Message, LastLine)
    End Sub

    <Fact>
    Public Sub UIFontTakesTheStoredSizeAndStoresANewOne()
        ' A size stored before construction is picked up; assigning UIFont stores the new size for
        ' later instances.
        cSettings.sSet("UIFontSize", 13.5!)
        Assert.Equal(13.5!, New clsUIFont().UIFont.Size)
        Dim F As New clsUIFont
        F.UIFont = New Font(F.DefaultUIFont.Name, 9.25!)
        Assert.Equal(9.25!, F.UIFont.Size)
        Assert.Equal(9.25!, New clsUIFont().UIFont.Size)
    End Sub
End Class
