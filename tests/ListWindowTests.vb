Imports System.Reflection
Imports LibLorbetoControls.CustomControls

''' <summary>
''' Tests the list window (frmList) and the floating grid window (frmWindow) inside a live WinForms
''' message loop. Each test builds its own window, shows it and drives it through public members,
''' through protected handlers invoked by reflection, or through real mouse events sent with XDo,
''' then disposes it. Bounds and column widths are stored under the window's name, so a second
''' window with the same name must get them back. Tests that depend on stored state use a
''' GUID-suffixed name, so values stored by earlier runs cannot make them pass.
''' </summary>
Public Class ListWindowTests

    ''' <summary>
    ''' Rows are added in mixed order (beta 2, alpha 3, gamma 1), so sorting by name and sorting by
    ''' size give different orders, and each assertion can tell which column was used.
    ''' </summary>
    Private Shared Function NewList(ByVal Name As String) As frmList
        Dim L As New frmList("Title", Name)
        L.ListView1.Columns.Add("Name", 80)
        L.ListView1.Columns.Add("Size", 60)
        For Each Pair As String() In {New String() {"beta", "2"}, New String() {"alpha", "3"}, New String() {"gamma", "1"}}
            L.ListView1.Items.Add(New ListViewItem(Pair))
        Next
        Return L
    End Function

    Private Shared Function FirstColumn(ByVal L As frmList) As String
        ' Gives the first-column texts in display order, for example "beta,alpha,gamma" before any
        ' sort.
        Return String.Join(",", (From I As ListViewItem In L.ListView1.Items Select I.Text))
    End Function

    <Fact>
    Public Sub ListKeepsBoundsAndColumnWidthsAcrossCloseAndANewWindow()
        Dim Name As String = "keep" & Guid.NewGuid.ToString("N")
        Dim L As frmList = NewList(Name)
        L.ShowAndRestore()
        L.Bounds = New Rectangle(40, 50, 300, 200)
        L.ListView1.Columns(0).Width = 123
        ' Close must only hide the window so it can be reused, yet an application-exit close must
        ' not be cancelled or the program could not quit.
        L.Close()
        Assert.False(L.Visible)
        Assert.False(L.IsDisposed)
        Assert.False(CloseCancelled(L, CloseReason.ApplicationExitCall))
        L.Dispose()

        Dim L2 As frmList = NewList(Name)
        L2.ShowAndRestore()
        ' Column widths are restored by this explicit call after showing; bounds come back through
        ' ShowAndRestore alone.
        L2.RestoreColumnWidths()
        Assert.Equal(New Rectangle(40, 50, 300, 200), L2.Bounds)
        Assert.Equal(123, L2.ListView1.Columns(0).Width)
        Assert.Equal("Title", L2.FormTitle)
        L2.Dispose()
    End Sub

    <Fact>
    Public Sub DraggingTheTitleOrTheGridMovesTheWindow()
        Dim L As frmList = NewList("move")
        L.ShowAndRestore()
        L.Location = New Point(100, 100)
        ' Pumps messages for 0.2 s so the new location is applied before the grip point is turned
        ' into screen coordinates.
        WaitFor(Function() False, 0.2)
        ' Grip (20,10) lies on the title area; dragging by +50,+30 takes the window from (100,100)
        ' to (150,130).
        Dim Grip As Point = L.PointToScreen(New Point(20, 10))
        XDo("mousemove " & Grip.X & " " & Grip.Y & " mousedown 1", 0.2)
        XDo("mousemove " & (Grip.X + 50) & " " & (Grip.Y + 30), 0.2)
        XDo("mouseup 1", 0.2)
        Assert.Equal(New Point(150, 130), L.Location)
        L.Dispose()

        ' Moving the grid window is opt-in through AllowMoving; the grip at (20,40) lies on the
        ' grid, and dragging by -40,+20 gives (60,120).
        Dim W As New frmWindow("move", {"Name"}) With {.AllowMoving = True}
        W.Show()
        W.Location = New Point(100, 100)
        WaitFor(Function() False, 0.2)
        Grip = W.PointToScreen(New Point(20, 40))
        XDo("mousemove " & Grip.X & " " & Grip.Y & " mousedown 1", 0.2)
        XDo("mousemove " & (Grip.X - 40) & " " & (Grip.Y + 20), 0.2)
        XDo("mouseup 1", 0.2)
        Assert.Equal(New Point(60, 120), W.Location)
        W.Dispose()
    End Sub

    <Fact>
    Public Sub ListSortsByColumnAndHeaderClicksSortThenReverse()
        Dim L As frmList = NewList("sort")
        L.ShowAndRestore()
        ' Ascending by the size column (1, 2, 3) gives gamma, beta, alpha.
        L.Sort(1, SortOrder.Ascending)
        Assert.Equal("gamma,beta,alpha", FirstColumn(L))

        Dim L2 As frmList = NewList("click")
        L2.ShowAndRestore()
        ' OnColumnClick is protected, so it is invoked by reflection to raise ColumnClick as a
        ' header click would; the first click on column 0 sorts ascending and the second reverses
        ' the order.
        Dim Click As MethodInfo = GetType(ListView).GetMethod("OnColumnClick", BindingFlags.NonPublic Or BindingFlags.Instance)
        Click.Invoke(L2.ListView1, {New ColumnClickEventArgs(0)})
        Assert.Equal("alpha,beta,gamma", FirstColumn(L2))
        Click.Invoke(L2.ListView1, {New ColumnClickEventArgs(0)})
        Assert.Equal("gamma,beta,alpha", FirstColumn(L2))
        L.Dispose()
        L2.Dispose()
    End Sub

    <Fact>
    Public Sub ListRefreshButtonAsksForNewItems()
        Dim L As frmList = NewList("refresh")
        Dim Asked As Boolean = False
        AddHandler L.ForceRefresh, Sub() Asked = True
        L.ShowAndRestore()
        CType(Child(L, "cmdRefresh"), Button).PerformClick()
        Assert.True(Asked)
        L.Dispose()
    End Sub

    Private Shared Function RowsTopDown(ByVal W As frmWindow, ByVal Rows As clsRow()) As String
        ' Rows with zero height count as not drawn; sorting the rest by Y gives their top-down
        ' screen order.
        Return String.Join(",", (From R In Rows Where R.Bounds.Height > 0 Order By R.Bounds.Y Select R(0)))
    End Function

    <Fact>
    Public Sub FloatingWindowShowsRowsInSortOrderAndDeletesThem()
        Dim W As New frmWindow("grid", {"Name", "Size"})
        Dim Rows As clsRow() = {New clsRow("beta", "2"), New clsRow("alpha", "3"), New clsRow("gamma", "1")}
        For Each R As clsRow In Rows
            W.AddRow(R)
        Next
        ' Descending by name puts gamma first: gamma, beta, alpha.
        W.SetupSort(0, SortOrder.Descending)
        W.DrawGrid()
        Assert.Equal("Name", W.Header(0))
        Assert.Equal("gamma,beta,alpha", RowsTopDown(W, Rows))
        ' Index 0 is the top row as displayed, so gamma goes even though it was added third.
        W.DeleteRow(0)
        W.DrawGrid()
        Assert.Equal("beta,alpha", RowsTopDown(W, Rows))
        ' Clearing removes the rows but keeps the header.
        W.ClearRows()
        Assert.Equal(0, W.List1.RowCount())
        Assert.Equal("Name", W.Header(0))
        W.Dispose()
    End Sub

    <Fact>
    Public Sub FloatingWindowLooksChange()
        Dim W As New frmWindow("looks", Color.Navy)
        ' Magenta is used as the form's transparency key and as the list's background.
        W.MakeTransparent()
        Assert.Equal(Color.Magenta, W.BackColor)
        Assert.Equal(Color.Magenta, W.TransparencyKey)
        Assert.Equal(Color.Magenta, W.List1.BackColor)
        W.MakeOpaque()
        ' MakeOpaque brings back the Navy colour given to the constructor.
        Assert.Equal(Color.Navy, W.List1.BackColor)
        Assert.Equal(1.0, W.Opacity)
        W.HideBorder()
        Assert.Equal(FormBorderStyle.None, W.FormBorderStyle)
        Assert.Equal(BorderStyle.None, W.List1.BorderStyle)
        W.ShowBorder()
        Assert.Equal(FormBorderStyle.Fixed3D, W.FormBorderStyle)
        Assert.Equal(BorderStyle.FixedSingle, W.List1.BorderStyle)
        W.MakeOnTop(False)
        Assert.False(W.TopMost)
        W.Dispose()
    End Sub

    <Fact>
    Public Sub FloatingWindowHidesOnCloseAndANewOneTakesItsPlace()
        Dim Name As String = "place" & Guid.NewGuid.ToString("N")
        Dim W As New frmWindow(Name)
        W.Show()
        W.Bounds = New Rectangle(70, 80, 250, 150)
        ' Close only hides this window; ShowAndRestore makes it visible again.
        W.Close()
        Assert.False(W.Visible)
        W.ShowAndRestore()
        Assert.True(W.Visible)
        Assert.False(CloseCancelled(W, CloseReason.WindowsShutDown))
        W.Dispose()

        Dim W2 As New frmWindow(Name)
        W2.Show()
        ' Lets the load and shown handlers run, so W2 takes the bounds stored under the same name.
        Application.DoEvents()
        Assert.Equal(New Rectangle(70, 80, 250, 150), W2.Bounds)
        W2.Dispose()
    End Sub
End Class
