' clsComboItem pairs a string ID with a display title for storing in combo box lists. clsComboSubs
' copies items from one combo box to another and selects the entry whose ID matches a number.
' Failures are passed to the shared log rather than thrown.
Imports System
Imports System.Reflection
Imports LibLorbeto
Imports System.Runtime.InteropServices
Imports System.Windows
Imports System.Windows.Forms
Imports LibLorbetoWin.Globals

Public Class clsComboItem

    Private mvarID As String
    Private mvarTitle As String = ""

    Public Sub New(NewID As String, NewTitle As String)
        mvarID = NewID
        mvarTitle = NewTitle
    End Sub

    Public Property Title As String
        Get
            Return mvarTitle
        End Get
        Set(value As String)
            mvarTitle = Value
        End Set
    End Property

    Public Property ID As String
        Get
            Return mvarID
        End Get
        Set(value As String)
            mvarID = Value
        End Set
    End Property
End Class

Public Class clsComboSubs
    Public Sub DuplicateComboBox(Source As ComboBox, Target As ComboBox, Optional AppendMode As Boolean = False)
        Try
            ' Without AppendMode the target is emptied first, so afterwards it lists exactly the
            ' source's items.
            If Not AppendMode Then Target.Items.Clear()
            For i As Integer = 0 To Source.Items.Count - 1
                Target.Items.Add(Source.Items(i))
            Next
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Public Sub FindIDinCombo(ID As Integer, ByRef CB As ComboBox)
        If CB.Items.Count = 0 Then Exit Sub
        Dim dFound As Boolean
        Try
            For iCount As Integer = 0 To CB.Items.Count - 1
                ' Every item must be a clsComboItem. The string ID is compared numerically with
                ' the integer, so an ID of "7" matches 7. A failed cast or conversion is logged,
                ' and the remaining items are not checked.
                If CType(CB.Items(iCount), clsComboItem).ID = ID Then
                    CB.SelectedIndex = iCount
                    dFound = True
                    Exit For
                End If
            Next
            ' If no item matches, the first entry is selected.
            If Not dFound Then CB.SelectedIndex = 0
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub

End Class
