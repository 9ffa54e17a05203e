' Stand-in for clsRow of LibLorbetoControls, the maker's control library, which can't be had here.
' One row of an SJList: its cell texts, a Key and Tag for the caller, and where the list drew it.
Namespace LibLorbetoControls.CustomControls
    Public Class clsRow
        Private ReadOnly mCells As New List(Of String)

        Public Sub New()
        End Sub

        Public Sub New(ParamArray Cells() As String)
            If Cells IsNot Nothing Then mCells.AddRange(Cells)
        End Sub

        ''' <summary>The cell texts, left to right; callers may add to it.</summary>
        Public ReadOnly Property Cells As List(Of String)
            Get
                Return mCells
            End Get
        End Property

        ''' <summary>A cell's text; "" past the last cell. Setting past the end adds empty cells first.</summary>
        Default Public Property Item(ByVal Index As Integer) As String
            Get
                If Index < 0 OrElse Index >= mCells.Count Then Return ""
                Return If(mCells(Index), "")
            End Get
            Set(ByVal value As String)
                While mCells.Count <= Index
                    mCells.Add("")
                End While
                mCells(Index) = value
            End Set
        End Property

        Public ReadOnly Property CellCount As Integer
            Get
                Return mCells.Count
            End Get
        End Property

        Public Property Key As String
        Public Property Tag As Object

        ''' <summary>The row's rectangle in the list's client area, set by the list when it lays out.</summary>
        Public Property Bounds As Rectangle

        ''' <summary>True while the user has this row selected in its list.</summary>
        Public Property Selected As Boolean
            Get
                Return mSelected
            End Get
            Friend Set(ByVal value As Boolean)
                mSelected = value
            End Set
        End Property
        Private mSelected As Boolean
    End Class
End Namespace
