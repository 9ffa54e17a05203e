' Enables or disables each ToolStripMenuItem in a menu's drop-down or a context menu's top-level
' items, and leaves separators and other strip items untouched. Each pass ends with a DoEvents
' call, so the new state is painted before the caller continues. Nested submenus are not visited.
Imports System
Imports System.Windows.Forms
Imports LibLorbeto
Imports LibLorbetoWin.Globals

Public Class clsMenuSubs
    Public Sub DisableDropdownItems(ByRef Menu As ToolStripMenuItem)
        Try
            For Each itm As Object In Menu.DropDownItems
                ' A failure on one item is swallowed so the remaining items are still processed;
                ' only errors outside the loop reach the log.
                Try
                    If TypeOf itm Is ToolStripMenuItem Then DirectCast(itm, ToolStripMenuItem).Enabled = False
                Catch ex As Exception

                End Try
            Next
            ' Pumps messages so the new enabled state shows even if the caller then blocks the UI
            ' thread.
            Application.DoEvents()
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Public Sub EnableDropdownItems(Menu As ToolStripMenuItem)
        Try
            For Each itm As Object In Menu.DropDownItems
                Try
                    If TypeOf itm Is ToolStripMenuItem Then DirectCast(itm, ToolStripMenuItem).Enabled = True
                Catch ex As Exception

                End Try
            Next
            Application.DoEvents()

        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Public Sub DisableDropdownItems(ByRef Menu As ContextMenuStrip)
        Try
            ' The ContextMenuStrip overloads walk Items rather than DropDownItems, so they cover
            ' the top level only.
            For Each itm As Object In Menu.Items
                Try
                    If TypeOf itm Is ToolStripMenuItem Then DirectCast(itm, ToolStripMenuItem).Enabled = False
                Catch ex As Exception

                End Try
            Next
            Application.DoEvents()

        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Public Sub EnableDropdownItems(ByRef Menu As ContextMenuStrip)
        Try
            For Each itm As Object In Menu.Items
                Try
                    If TypeOf itm Is ToolStripMenuItem Then DirectCast(itm, ToolStripMenuItem).Enabled = True
                Catch ex As Exception

                End Try
            Next
            Application.DoEvents()

        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
End Class
