' Starts drag-and-drop operations from the selected rows of a ListView or SJList, packing their
' tag or key strings either as text or as a file-drop list. It also paints a cyan rectangle
' directly on a control and remembers it in HL, so the next ClearHL or DrawHL can invalidate that
' area and let the control repaint over it.
Imports System.Drawing
Imports LibLorbetoControls
Imports LibLorbetoControls.CustomControls
Imports LibLorbetoWin.Globals

Public Class clsDragDrop

    Public HL As Rectangle
    Dim B As New SolidBrush(Color.Cyan)


#Region "Start Drag"

    Public Sub DragStartTags(Form As Form, SourceList As ListView, Optional Effect As DragDropEffects = DragDropEffects.Move)
        Try
            ' The array is sized to the selection; an empty selection gives a zero-length array,
            ' because the upper bound is -1.
            Dim sk(SourceList.SelectedItems.Count - 1) As String
            Dim ct As Integer = 0
            For Each itm As ListViewItem In SourceList.SelectedItems
                sk(ct) = itm.Tag
                ct += 1
            Next
            ' The string array is stored under the text format, so drop targets must read it back
            ' as a String() rather than as a single string.
            Dim d As New DataObject(DataFormats.StringFormat, sk)
            Form.DoDragDrop(d, Effect)
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Public Sub DragStartKeys(Form As Form, SourceList As SJList, Optional Effect As DragDropEffects = DragDropEffects.Move)
        Try
            Dim sk(SourceList.SelectedRows.Count - 1) As String
            Dim ct As Integer = 0
            For Each r As clsRow In SourceList.SelectedRows
                sk(ct) = r.Key
                ct += 1
            Next
            Dim d As New DataObject(DataFormats.StringFormat, sk)
            Form.DoDragDrop(d, Effect)
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Public Sub DragStartFiles(Form As Form, SourceList As ListView, Optional Effect As DragDropEffects = DragDropEffects.Copy)
        Try
            Dim sk(SourceList.SelectedItems.Count - 1) As String
            Dim ct As Integer = 0
            For Each itm As ListViewItem In SourceList.SelectedItems
                sk(ct) = itm.Tag
                ct += 1
            Next
            ' Under FileDrop the tags are offered as file paths, so they can be dropped onto other
            ' applications such as the shell.
            Dim d As New DataObject(DataFormats.FileDrop, sk)
            Form.DoDragDrop(d, Effect)
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub


    Public Sub DragStartFiles(F As Form, SourceList As SJList, Optional Effect As DragDropEffects = DragDropEffects.Copy)
        Try
            Dim sk(SourceList.SelectedItems.Count() - 1) As String
            Dim ct As Integer = 0
            If SourceList.SelectedItems.Count > 0 Then
                ' The first selected row is highlighted before the drag starts, because DoDragDrop
                ' blocks until the drop ends.
                DrawHL(SourceList, SourceList.SelectedItems(0).Bounds)
            End If
            For Each r As clsRow In SourceList.SelectedItems
                sk(ct) = r.Tag
                ct += 1
            Next
            Dim d As New DataObject(DataFormats.FileDrop, sk)
            F.DoDragDrop(d, Effect)
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
#End Region


    Public Sub DrawHL(C As Control, Rect As Rectangle)
        ClearHL(C)
        HL = Rect
        Dim G As Graphics
        ' Drawing through a Graphics made from the window handle is not kept; the control's next
        ' repaint of that area erases it, which is how ClearHL removes the highlight.
        G = Graphics.FromHwnd(C.Handle)
        G.FillRectangle(B, HL)
        G.Dispose()

    End Sub

    Public Sub ClearHL(C As Control)
        If HL <> Rectangle.Empty Then C.Invalidate(HL)
    End Sub

End Class
