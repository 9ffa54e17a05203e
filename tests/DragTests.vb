Imports System.Reflection
Imports LibLorbetoControls.CustomControls

''' <summary>
''' Real drags under X: xdotool holds the mouse button and moves the pointer onto a drop target
''' while the drag runs; the drop is what the target receives.
''' </summary>
Public Class DragTests

    Private Shared Function NewForm(ByVal Source As Control) As Form
        Dim F As New Form With {.StartPosition = FormStartPosition.Manual, .Bounds = New Rectangle(0, 0, 400, 300)}
        Source.Bounds = New Rectangle(0, 40, 200, 260)
        F.Controls.Add(Source)
        F.Show()
        Application.DoEvents()
        Return F
    End Function

    ''' <summary>
    ''' Starts a drag with StartDrag from inside Source and drops it on a panel beside it;
    ''' returns the texts the panel received in Format.
    ''' </summary>
    Private Shared Function Drop(ByVal Source As Form, ByVal Format As String, ByVal StartDrag As Action) As String()
        Dim Target As New Panel With {.Bounds = New Rectangle(200, 0, 200, 300), .AllowDrop = True}
        Source.Controls.Add(Target)
        Dim Dropped As String() = Nothing
        AddHandler Target.DragEnter, Sub(s, e)
                                         e.Effect = e.AllowedEffect
                                     End Sub
        AddHandler Target.DragOver, Sub(s, e) e.Effect = e.AllowedEffect
        AddHandler Target.DragDrop, Sub(s, e)
                                        Dropped = CType(e.Data.GetData(Format), String())
                                    End Sub
        Dim Aim As Point = Target.PointToScreen(New Point(100, 150))
        Dim Moves As Integer = 0
        Dim Steer As QueryContinueDragEventHandler = Sub(s, e)
                                                         Moves += 1
                                                         If Moves < 8 Then
                                                             XDo("mousemove " & (Aim.X + Moves) & " " & Aim.Y)
                                                         Else
                                                             e.Action = DragAction.Drop
                                                         End If
                                                     End Sub
        AddHandler Source.QueryContinueDrag, Steer
        ' The button goes down on the form above the source, so the press itself selects nothing.
        XDo("mousemove 20 10 mousedown 1")
        Try
            StartDrag()
        Finally
            XDo("mouseup 1")
            ' Lets the drop's last messages through, or the next drag in this program goes nowhere.
            WaitFor(Function() False, 0.3)
            RemoveHandler Source.QueryContinueDrag, Steer
            Target.Dispose()
        End Try
        Return Dropped
    End Function

    <Fact>
    Public Sub ListViewDragsCarryTheSelectedTags()
        Dim L As New ListView With {.View = View.Details}
        L.Columns.Add("Name")
        For Each N As String In {"one", "two", "three"}
            L.Items.Add(New ListViewItem(N) With {.Tag = "/tmp/" & N & ".txt"})
        Next
        Dim F As Form = NewForm(L)
        L.Items(0).Selected = True
        L.Items(2).Selected = True
        Dim DD As New clsDragDrop
        Assert.Equal({"/tmp/one.txt", "/tmp/three.txt"}, Drop(F, DataFormats.StringFormat, Sub() DD.DragStartTags(F, L)))
        Assert.Equal({"/tmp/one.txt", "/tmp/three.txt"}, Drop(F, DataFormats.FileDrop, Sub() DD.DragStartFiles(F, L)))
        F.Dispose()
    End Sub

    <Fact>
    Public Sub GridDragsCarryTheSelectedKeysOrFilesAndMarkTheRow()
        Dim G As New SJList With {.AllowSelectableRows = True}
        G.SetHeader({"Name"})
        Dim Rows As New List(Of clsRow)
        For Each N As String In {"one", "two", "three"}
            Rows.Add(New clsRow(N) With {.Key = "k-" & N, .Tag = "/tmp/" & N & ".txt"})
            G.AddRow(Rows.Last)
        Next
        Dim F As Form = NewForm(G)
        G.DrawGrid()
        Dim Row As Rectangle = Rows(1).Bounds
        GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(G, {New MouseEventArgs(MouseButtons.Left, 1, Row.X + 5, Row.Y + 2, 0)})
        Dim DD As New clsDragDrop
        Assert.Equal({"/tmp/two.txt"}, Drop(F, DataFormats.FileDrop, Sub() DD.DragStartFiles(F, G)))
        Assert.Equal({"k-two"}, Drop(F, DataFormats.StringFormat, Sub() DD.DragStartKeys(F, G)))
        Assert.Equal(Row, DD.HL)
        DD.ClearHL(G)
        F.Dispose()
    End Sub
End Class
