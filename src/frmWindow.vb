' Hosts the custom grid control List1 in a window, forwarding most properties and row operations
' directly to it. Each constructor records the form name used as a settings-key prefix, plus an
' optional header row and a background colour kept in OrigBGColor. Transparency works by painting
' the form Magenta and using Magenta as the TransparencyKey. Window placement is read under
' name+"form" when the form is first shown and stored when it is hidden, and a user close only
' hides the form. List1's FrameFit and StartFormMove events resize and drag the form.
Imports LibLorbetoControls.CustomControls
Imports LibLorbetoWin.Globals

Public Class frmWindow
    Private strFormName As String
    ''' <summary>
    ''' Colour given to the constructor, defaulting to SystemColors.Window; the no-argument
    ''' MakeOpaque returns to it.
    ''' </summary>
    Private OrigBGColor As System.Drawing.Color

    Public ReadOnly Property FormName() As String
        Get
            Return strFormName
        End Get
    End Property

    ''' <summary>
    ''' With an empty form name, the settings key becomes just "form".
    ''' </summary>
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        strFormName = ""
        OrigBGColor = SystemColors.Window
        List1.BackColor = OrigBGColor
        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Public Sub New(ByVal FormName As String)
        ' This call is required by the designer.
        InitializeComponent()
        strFormName = FormName
        OrigBGColor = SystemColors.Window
        List1.BackColor = OrigBGColor
        ' Add any initialization after the InitializeComponent() call.
    End Sub
    Public Sub New(ByVal FormName As String, ByVal BGColor As System.Drawing.Color)
        ' This call is required by the designer.
        InitializeComponent()
        strFormName = FormName
        OrigBGColor = BGColor
        List1.BackColor = OrigBGColor
    End Sub
    ''' <summary>
    ''' The header row is passed to List1.SetHeader, and the background stays at the system window
    ''' colour.
    ''' </summary>
    Public Sub New(ByVal FormName As String, ByVal HeaderRow() As String)
        ' This call is required by the designer.
        InitializeComponent()
        strFormName = FormName
        List1.SetHeader(HeaderRow)
        OrigBGColor = SystemColors.Window
        List1.BackColor = OrigBGColor
    End Sub
    Public Sub New(ByVal FormName As String, ByVal BGColor As System.Drawing.Color, ByVal HeaderRow() As String)
        ' This call is required by the designer.
        InitializeComponent()
        strFormName = FormName
        List1.SetHeader(HeaderRow)
        OrigBGColor = BGColor
        List1.BackColor = OrigBGColor
    End Sub
    Public Property AllowMoving() As Boolean
        Get
            Return List1.AllowMoving
        End Get
        Set(ByVal value As Boolean)
            List1.AllowMoving = value
        End Set
    End Property
    Public Property AllowUserSorting() As Boolean
        Get
            Return List1.AllowUserSorting
        End Get
        Set(ByVal value As Boolean)
            List1.AllowUserSorting = value
        End Set
    End Property
    Public Property ListRowsSelectable() As Boolean
        Get
            Return List1.AllowSelectableRows
        End Get
        Set(ByVal value As Boolean)
            List1.AllowSelectableRows = value
        End Set
    End Property
    Public Property AllowMultiSelect() As Boolean
        Get
            Return List1.AllowMultiSelect
        End Get
        Set(ByVal value As Boolean)
            List1.AllowMultiSelect = value
        End Set
    End Property
    Public Sub SetListFont(ByVal NewFont As Font)
        List1.Font = NewFont
    End Sub

    ''' <summary>
    ''' The getter reads List1.Header, while the setter goes through SetHeader rather than assigning
    ''' directly.
    ''' </summary>
    Public Property Header() As clsRow
        Get
            Return List1.Header
        End Get
        Set(ByVal value As clsRow)
            List1.SetHeader(value)
        End Set
    End Property

    Public Sub SetupSort(ByVal ColNum As Integer, ByVal Order As SortOrder)
        List1.SetupSort(ColNum, Order)
    End Sub
    Public Sub AddRow(ByVal Row As clsRow)
        List1.AddRow(Row)
    End Sub
    Public Sub DeleteRow(ByVal RowNum As Integer)
        List1.DeleteRow(RowNum)
    End Sub
    Public Sub DrawGrid()
        List1.DrawGrid()
    End Sub
    Public Sub MakeTransparent()
        Try
            ' Magenta areas become see-through because Magenta is the TransparencyKey, and Opacity
            ' 1 keeps everything else fully drawn; any exception is ignored.
            Me.BackColor = Color.Magenta
            Me.TransparencyKey = Color.Magenta
            Me.Opacity = 1
            List1.MakeTransparent()
        Catch ex As Exception

        End Try
    End Sub
    Public Sub MakeOpaque()
        MakeOpaque(OrigBGColor)
    End Sub
    Public Sub MakeOpaque(ByVal BGColor As System.Drawing.Color)
        Try
            Me.BackColor = BGColor
            ' The TransparencyKey stays Magenta, so passing Color.Magenta as BGColor still leaves
            ' the window see-through.
            Me.TransparencyKey = Color.Magenta
            Me.Opacity = 1
            List1.MakeOpaque(BGColor)
        Catch ex As Exception

        End Try
    End Sub
    Public Sub HideBorder()
        Try
            Me.FormBorderStyle = FormBorderStyle.None
            List1.HideBorder()
        Catch ex As Exception
        End Try
    End Sub
    Public Sub ShowBorder()
        Try
            ' ShowBorder always sets Fixed3D, whatever style the form had before HideBorder.
            Me.FormBorderStyle = FormBorderStyle.Fixed3D
            List1.ShowBorder()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub frmWindow_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
    Public Sub ClearRows()
        List1.ClearRows(False)
    End Sub
    Private Sub frmWindow_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Shown is raised only the first time a form is displayed, so saved placement is read
        ' once; later ShowAndRestore calls keep the position the instance already had.
        cSettingsW.ReadWindowSettings(strFormName + "form", Me, False)

    End Sub
    Public Sub SaveAndHide()
        ' Placement is saved only from a visible, normal-state window, so minimized or maximized
        ' bounds are not stored.
        If Me.WindowState = FormWindowState.Normal And Me.Visible = True Then
            cSettingsW.StoreWindowSettings(strFormName + "form", Me)
        End If
        Me.Visible = False
    End Sub
    Private Sub frmWindow_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Cancelling a user close keeps the instance alive so it can be shown again with
        ' ShowAndRestore instead of being rebuilt. Application exit and shutdown go ahead.
        If e.CloseReason = CloseReason.UserClosing Then e.Cancel = True
        SaveAndHide()
    End Sub

    Public Sub MakeOnTop(ByVal OnTop As Boolean)
        Me.TopMost = OnTop
    End Sub
    Public Sub ShowAndRestore()
        Try
            ' Unlike frmList, no settings are re-read here, because the hidden instance still
            ' holds its last position.
            If Me.Visible = False Then
                Me.Visible = True
            End If
        Catch ex As Exception
            Me.Show()
        End Try

    End Sub

    Private Sub List1_FrameFit(ByVal NewHeight As Integer, ByVal NewWidth As Integer) Handles List1.FrameFit
        ' List1 reports the size it needs, and the form adopts it, height first and then width.
        Me.Height = NewHeight
        Me.Width = NewWidth
    End Sub

    Private Sub List1_Load(sender As System.Object, e As System.EventArgs) Handles List1.Load

    End Sub

    Private Sub List1_StartFormMove() Handles List1.StartFormMove
        ' List1 requests a drag, and the form hands itself to cFormSubs.StartMove.
        cFormSubs.StartMove(Me)
    End Sub

    Public Sub HideIfVisible()
        ' Hides without storing placement, unlike SaveAndHide.
        If Me.Visible Then
            Me.Visible = False
        End If
    End Sub

    Private Sub List1_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles List1.DragDrop
        Dim AllFormats() As String = e.Data.GetFormats
        For Each filetype As String In AllFormats
        Next
        If e.Data.GetDataPresent("FileDrop") Then
            For Each FileName As String In e.Data.GetData("FileDrop")
            Next
        End If
    End Sub
End Class
