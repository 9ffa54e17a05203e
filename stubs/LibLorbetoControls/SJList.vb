' Stand-in for SJList of LibLorbetoControls, the maker's control library, which can't be had here.
' A UserControl that draws an optional header row and rows as text columns, each column as wide as
' its widest text. Row indexes (DeleteRow) count rows as shown, that is after sorting.
Namespace LibLorbetoControls.CustomControls
    Public Class SJList
        Inherits UserControl

        Private Const PadX As Integer = 6
        Private Const PadY As Integer = 3
        Private Const Flags As TextFormatFlags = TextFormatFlags.NoPrefix Or TextFormatFlags.SingleLine Or
            TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPadding

        Private mHeader As clsRow
        Private ReadOnly mRows As New List(Of clsRow)   ' in the order added
        Private mOrder As List(Of clsRow)               ' as shown; Nothing until sorted again
        Private mLaidOut As Boolean
        Private mColW As New List(Of Integer)
        Private mGrid As Size
        Private mSortCol As Integer
        Private mSortOrder As SortOrder = SortOrder.None
        Private mSelectable As Boolean
        Private mMulti As Boolean

        ''' <summary>Asks the window to take this outer size, which fits the grid; raised by DrawGrid.</summary>
        Public Event FrameFit(ByVal NewHeight As Integer, ByVal NewWidth As Integer)
        ''' <summary>Raised on a left mouse-down when AllowMoving, after any row selection.</summary>
        Public Event StartFormMove()

        Public Sub New()
            MyBase.New()
            SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or
                     ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
            DoubleBuffered = True
        End Sub

#Region "Options (all off by default)"
        Public Property AllowMoving As Boolean
        Public Property AllowUserSorting As Boolean

        ''' <summary>Turning it off drops the selection.</summary>
        Public Property AllowSelectableRows As Boolean
            Get
                Return mSelectable
            End Get
            Set(ByVal value As Boolean)
                mSelectable = value
                If Not value Then ClearSelection()
            End Set
        End Property

        ''' <summary>Turning it off keeps only the first selected row.</summary>
        Public Property AllowMultiSelect As Boolean
            Get
                Return mMulti
            End Get
            Set(ByVal value As Boolean)
                mMulti = value
                If Not value Then
                    Dim keep As clsRow = SelectedRows.FirstOrDefault()
                    ClearSelection()
                    If keep IsNot Nothing Then keep.Selected = True
                End If
            End Set
        End Property
#End Region

#Region "Rows"
        Public ReadOnly Property Header As clsRow
            Get
                Return mHeader
            End Get
        End Property

        Public Sub SetHeader(ByVal Cells() As String)
            SetHeader(New clsRow(Cells))
        End Sub

        Public Sub SetHeader(ByVal Row As clsRow)
            mHeader = Row
            Changed(False)
        End Sub

        Public Sub AddRow(ByVal Row As clsRow)
            If Row Is Nothing Then Throw New ArgumentNullException(NameOf(Row))
            mRows.Add(Row)
            Changed(True)
        End Sub

        ''' <summary>Removes the row at Index in the shown (sorted) order.</summary>
        Public Sub DeleteRow(ByVal Index As Integer)
            Dim r As clsRow = Ordered()(Index)
            Drop(r)
            mRows.Remove(r)
            Changed(True)
        End Sub

        ''' <summary>Removes every row; AlsoHeader True removes the header row as well.</summary>
        Public Sub ClearRows(ByVal AlsoHeader As Boolean)
            mRows.ForEach(AddressOf Drop)
            mRows.Clear()
            If AlsoHeader Then mHeader = Nothing
            Changed(True)
        End Sub

        Public Function RowCount() As Integer
            Return mRows.Count
        End Function

        ''' <summary>Shows rows ordered by the text of Column (0-based); SortOrder.None keeps the added order.</summary>
        Public Sub SetupSort(ByVal Column As Integer, ByVal Order As SortOrder)
            mSortCol = Column
            mSortOrder = Order
            Changed(True)
        End Sub

        ''' <summary>The selected rows in shown order (a new list each call).</summary>
        Public ReadOnly Property SelectedRows As List(Of clsRow)
            Get
                Return Ordered().Where(Function(r) r.Selected).ToList()
            End Get
        End Property

        Public ReadOnly Property SelectedItems As List(Of clsRow)
            Get
                Return SelectedRows
            End Get
        End Property

        Private Sub ClearSelection()
            For Each r As clsRow In mRows
                r.Selected = False
            Next
            Invalidate()
        End Sub

        ' A row taken out of the list is no longer selected and has no place in it.
        Private Sub Drop(ByVal r As clsRow)
            r.Selected = False
            r.Bounds = Rectangle.Empty
        End Sub

        Private Sub Changed(ByVal Resort As Boolean)
            If Resort Then mOrder = Nothing
            mLaidOut = False
            Invalidate()
        End Sub

        ' Stable, so rows with equal text keep the order they were added in.
        Private Function Ordered() As List(Of clsRow)
            If mOrder Is Nothing Then
                Dim c As Integer = mSortCol
                Dim cmp As StringComparer = StringComparer.CurrentCultureIgnoreCase
                Select Case mSortOrder
                    Case SortOrder.Ascending
                        mOrder = mRows.OrderBy(Function(r) r(c), cmp).ToList()
                    Case SortOrder.Descending
                        mOrder = mRows.OrderByDescending(Function(r) r(c), cmp).ToList()
                    Case Else
                        mOrder = New List(Of clsRow)(mRows)
                End Select
            End If
            Return mOrder
        End Function
#End Region

#Region "Layout and drawing"
        ''' <summary>Lays the rows out (setting each row's Bounds), asks the window to fit, and repaints.</summary>
        Public Sub DrawGrid()
            LayoutRows()
            Dim w As Integer = Math.Max(mGrid.Width, 40)
            Dim h As Integer = Math.Max(mGrid.Height, Font.Height + 2 * PadY)
            ' Everything around the client area (own border, other controls, window frame) is kept.
            Dim outer As Control = If(FindForm(), CType(Me, Control))
            RaiseEvent FrameFit(h + outer.Height - ClientSize.Height, w + outer.Width - ClientSize.Width)
            Invalidate()
        End Sub

        Private Sub EnsureLayout()
            If Not mLaidOut Then LayoutRows()
        End Sub

        Private Sub LayoutRows()
            Dim rows As List(Of clsRow) = Ordered()
            Dim cols As Integer = If(mHeader Is Nothing, 0, mHeader.CellCount)
            For Each r As clsRow In rows
                cols = Math.Max(cols, r.CellCount)
            Next
            mColW = New List(Of Integer)
            Dim headH As Integer
            Using hf As New Font(Font, FontStyle.Bold)
                For c As Integer = 0 To cols - 1
                    Dim w As Integer = 0
                    If mHeader IsNot Nothing Then w = TextRenderer.MeasureText(mHeader(c), hf, Size.Empty, Flags).Width
                    For Each r As clsRow In rows
                        w = Math.Max(w, TextRenderer.MeasureText(r(c), Font, Size.Empty, Flags).Width)
                    Next
                    mColW.Add(w + 2 * PadX)
                Next
                headH = hf.Height + 2 * PadY
            End Using
            Dim total As Integer = mColW.Sum()
            Dim y As Integer = 0
            If mHeader IsNot Nothing Then
                mHeader.Bounds = New Rectangle(0, 0, total, headH)
                y = headH
            End If
            Dim rowH As Integer = Font.Height + 2 * PadY
            For Each r As clsRow In rows
                r.Bounds = New Rectangle(0, y, total, rowH)
                y += rowH
            Next
            mGrid = New Size(total, y)
            mLaidOut = True
        End Sub

        Protected Overrides Sub OnFontChanged(ByVal e As EventArgs)
            MyBase.OnFontChanged(e)
            Changed(False)
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            EnsureLayout()
            Dim g As Graphics = e.Graphics
            Using hf As New Font(Font, FontStyle.Bold), line As New Pen(Color.FromArgb(96, ForeColor))
                For Each r As clsRow In Ordered()
                    If Not r.Bounds.IntersectsWith(e.ClipRectangle) Then Continue For
                    If r.Selected Then
                        g.FillRectangle(SystemBrushes.Highlight, r.Bounds)
                        DrawCells(g, r, Font, SystemColors.HighlightText)
                    Else
                        DrawCells(g, r, Font, ForeColor)
                    End If
                Next
                If mHeader IsNot Nothing Then
                    DrawCells(g, mHeader, hf, ForeColor)
                    g.DrawLine(line, 0, mHeader.Bounds.Bottom - 1, mGrid.Width - 1, mHeader.Bounds.Bottom - 1)
                End If
                Dim x As Integer = 0
                For c As Integer = 0 To mColW.Count - 2
                    x += mColW(c)
                    g.DrawLine(line, x - 1, 0, x - 1, mGrid.Height - 1)
                Next
            End Using
        End Sub

        Private Sub DrawCells(ByVal g As Graphics, ByVal r As clsRow, ByVal f As Font, ByVal fore As Color)
            Dim x As Integer = r.Bounds.X
            For c As Integer = 0 To mColW.Count - 1
                Dim cell As New Rectangle(x + PadX, r.Bounds.Y, mColW(c) - PadX, r.Bounds.Height)
                TextRenderer.DrawText(g, r(c), f, cell, fore, Flags)
                x += mColW(c)
            Next
        End Sub

        ''' <summary>The background becomes magenta, the TransparencyKey of the list's window.</summary>
        Public Sub MakeTransparent()
            BackColor = Color.Magenta
        End Sub

        Public Sub MakeOpaque(ByVal BGColor As Color)
            BackColor = BGColor
        End Sub

        Public Sub HideBorder()
            BorderStyle = System.Windows.Forms.BorderStyle.None
        End Sub

        Public Sub ShowBorder()
            BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        End Sub
#End Region

#Region "Mouse"
        ''' <summary>
        ''' Left button: a header cell click sorts when AllowUserSorting (again reverses) and does nothing
        ''' else; otherwise the row whose Bounds hold the point is selected when AllowSelectableRows (with
        ''' the add key, see AddKeyDown, it is toggled instead), then StartFormMove is raised when AllowMoving.
        ''' </summary>
        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If e.Button <> MouseButtons.Left Then Return
            EnsureLayout()
            If AllowUserSorting AndAlso mHeader IsNot Nothing AndAlso mHeader.Bounds.Contains(e.Location) Then
                Dim col As Integer = ColumnAt(e.X)
                If col >= 0 Then
                    Dim again As Boolean = col = mSortCol AndAlso mSortOrder = SortOrder.Ascending
                    SetupSort(col, If(again, SortOrder.Descending, SortOrder.Ascending))
                    LayoutRows()
                    Return
                End If
            End If
            If AllowSelectableRows Then
                Dim hit As clsRow = Ordered().FirstOrDefault(Function(r) r.Bounds.Contains(e.Location))
                Dim add As Boolean = AllowMultiSelect AndAlso AddKeyDown()
                If hit IsNot Nothing AndAlso add Then
                    hit.Selected = Not hit.Selected
                ElseIf Not add Then
                    ClearSelection()
                    If hit IsNot Nothing Then hit.Selected = True
                End If
                Invalidate()
            End If
            If AllowMoving Then RaiseEvent StartFormMove()
        End Sub

        ''' <summary>Whether a click adds to the selection: Ctrl is held.</summary>
        Private Function AddKeyDown() As Boolean
            Return (Control.ModifierKeys And Keys.Control) = Keys.Control
        End Function

        Private Function ColumnAt(ByVal x As Integer) As Integer
            Dim left As Integer = 0
            For c As Integer = 0 To mColW.Count - 1
                If x >= left AndAlso x < left + mColW(c) Then Return c
                left += mColW(c)
            Next
            Return -1
        End Function
#End Region
    End Class
End Namespace
