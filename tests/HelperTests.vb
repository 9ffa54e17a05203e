Public Class HelperTests
    <Fact>
    Public Sub ComboSubsCopyAndFindByID()
        Dim Source As New ComboBox, Target As New ComboBox
        Source.Items.Add(New clsComboItem("3", "Three"))
        Source.Items.Add(New clsComboItem("7", "Seven"))
        Target.Items.Add("old")
        Dim Subs As New clsComboSubs
        Subs.DuplicateComboBox(Source, Target)
        Assert.Equal(2, Target.Items.Count)
        Subs.FindIDinCombo(7, Target)
        Assert.Equal(1, Target.SelectedIndex)
        Subs.FindIDinCombo(99, Target)
        Assert.Equal(0, Target.SelectedIndex)
    End Sub
End Class
