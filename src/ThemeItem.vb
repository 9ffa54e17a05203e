''' <summary>
''' Holds one named, described color setting and keeps the color it was built with in DefaultColor,
''' so Color can later be changed and compared with or reset to that starting value.
''' </summary>
Public Class ThemeItem
    Public ID As Integer
    Public Property Name As String
    Public IsFG As Boolean
    Public ReadOnly Property NamePlusDesc As String
        Get
            ' Built on each read from the current fields, so Name "Text" with Desc "Body" gives
            ' "Text - Body".
            Return Name & " - " & Desc
        End Get
    End Property
    Public Color As Drawing.Color
    Public DefaultColor As Drawing.Color
    Public Desc As String
    Public Sub New(ByVal NextID As Integer, ByVal MyName As String, ByVal MyDesc As String, ByVal MyColor As Drawing.Color, ByVal IsForeground As Boolean)
        ID = NextID
        Name = MyName
        Color = MyColor
        IsFG = IsForeground
        DefaultColor = MyColor
        Desc = MyDesc
    End Sub
End Class
