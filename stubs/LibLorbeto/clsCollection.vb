' Stand-in for clsCollection of LibLorbeto, the maker's base library, which can't be had here.
' A keyed collection that keeps its items in the order they were added.
Namespace LibLorbeto
Public Class clsCollection(Of T)
    Implements IEnumerable(Of T)

    Private Items As New List(Of T)
    Private Keys As New Dictionary(Of String, T)

    ''' <summary>
    ''' A key already held throws ArgumentException, and nothing is added.
    ''' </summary>
    Public Sub Add(ByVal Item As T, ByVal Key As String)
        Keys.Add(Key, Item)
        Items.Add(Item)
    End Sub

    ''' <summary>
    ''' A missing key throws KeyNotFoundException.
    ''' </summary>
    Public Function ByKey(ByVal Key As String) As T
        Return Keys(Key)
    End Function

    Default Public ReadOnly Property Item(ByVal Key As String) As T
        Get
            Return ByKey(Key)
        End Get
    End Property

    Public Function Contains(ByVal Key As String) As Boolean
        Return Keys.ContainsKey(Key)
    End Function

    Public Sub Clear()
        Keys.Clear()
        Items.Clear()
    End Sub

    Public Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
        Return Items.GetEnumerator()
    End Function

    Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Items.GetEnumerator()
    End Function
End Class
End Namespace
