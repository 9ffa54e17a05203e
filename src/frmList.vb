' Provides a reusable list window around ListView1, which callers fill, clear, sort and show or
' hide; a user close hides it instead of destroying it. Column widths and window placement are
' stored under keys built from the constructor's form name plus "list" or "form".
' RestoreColumnWidths and ShowAndRestore read those keys back. The refresh button raises
' ForceRefresh so the owner can repopulate the list.
Imports System.Windows.Forms
Imports LibLorbetoWin.Globals
Public Class frmList
    ''' <summary>
    ''' Shadows hides any base member with this name; the event is raised only by the refresh
    ''' button.
    ''' </summary>
    Public Shadows Event ForceRefresh()
    ''' <summary>
    ''' One sorter instance keeps the current column and direction, so a header click toggles
    ''' relative to the last sort, whichever Sort overload made it.
    ''' </summary>
    Private LVS As New clsListViewSort
    ''' <summary>
    ''' Prefix for settings keys; for example "Alerts" gives "Alertslist" for columns and
    ''' "Alertsform" for the window.
    ''' </summary>
    Private strFormName As String = ""

    Public Property FormTitle() As String
        Get
            Return Me.Label1.Text
        End Get
        Set(ByVal value As String)
            Me.Label1.Text = value
        End Set
    End Property
    Public Sub New(ByVal Title As String, ByVal FormName As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call. 
        Me.Label1.Text = Title
        strFormName = FormName
    End Sub

    Public Sub Clear()
        Try
            Me.ListView1.Items.Clear()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try

    End Sub

    ''' <summary>
    ''' Re-sorts using whatever column and order LVS already holds.
    ''' </summary>
    Public Sub Sort()
        Me.ListView1.ListViewItemSorter = LVS
        Me.ListView1.Sort()
    End Sub

    Public Sub Sort(ByVal ColumnIndex As Integer, ByVal Order As SortOrder)
        LVS.Order = Order
        LVS.SortColumn = ColumnIndex
        Me.ListView1.ListViewItemSorter = LVS
        Me.ListView1.Sort()
    End Sub
    Private Sub frmList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.BackColor = Color.Black
        Me.ListView1.BackColor = Color.Black
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Label1_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then cFormSubs.StartMove(Me)
    End Sub

    Private Sub Label1_Click(sender As System.Object, e As System.EventArgs) Handles Label1.Click

    End Sub

    ''' <summary>
    ''' Clicking the current sort column flips its direction, and clicking another column sorts that
    ''' column ascending. For example, ascending on column 2: click 2 gives descending, then click 0
    ''' gives column 0 ascending.
    ''' </summary>
    Private Sub ListView1_ColumnClick(sender As System.Object, e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick
        If e.Column = LVS.SortColumn Then
            If LVS.Order = SortOrder.Ascending Then
                LVS.Order = SortOrder.Descending
            Else
                LVS.Order = SortOrder.Ascending
            End If
        Else
            LVS.SortColumn = e.Column
            LVS.Order = SortOrder.Ascending
        End If
        Me.ListView1.ListViewItemSorter = LVS
        Me.ListView1.Sort()
    End Sub

    Private Sub ListView1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ListView1.SelectedIndexChanged

    End Sub

    Private Sub frmList_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only user closes are cancelled; shutdown and application exit still close the form,
        ' though settings are saved either way.
        If e.CloseReason = CloseReason.UserClosing Then e.Cancel = True
        SaveAndHide()
    End Sub
    Public Sub RestoreColumnWidths()
        cSettingsW.ReadColumnSettings(strFormName + "list", Me.ListView1)
    End Sub


    Public Sub SaveAndHide()
        ' Settings are stored only from a visible, normal-state window, so minimized or maximized
        ' bounds never overwrite the saved placement.
        If Me.WindowState = FormWindowState.Normal And Me.Visible = True Then
            cSettingsW.StoreColumnSettings(strFormName + "list", Me.ListView1)
            cSettingsW.StoreWindowSettings(strFormName + "form", Me)
        End If
        Me.Hide()
    End Sub
    Public Sub ShowAndRestore()
        Try
            ' Position is restored only when the form was hidden, so an already visible window
            ' stays where the user put it.
            If Me.Visible = False Then
                Me.Visible = True
                RestoreWindowPos()
            End If
        Catch ex As Exception
            ' If setting Visible throws, Show is used instead and the saved position is still
            ' applied.
            Me.Show()
            RestoreWindowPos()
        End Try

    End Sub
    Private Sub RestoreWindowPos()
        ' Failures while reading saved settings are ignored, and the window keeps its current
        ' placement.
        Try
            cSettingsW.ReadWindowSettings(strFormName + "form", Me, False)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub frmList_Shown(sender As System.Object, e As System.EventArgs) Handles MyBase.Shown

    End Sub

    Private Sub cmdRefresh_Click(sender As System.Object, e As System.EventArgs) Handles cmdRefresh.Click
        RaiseEvent ForceRefresh()
    End Sub
End Class
