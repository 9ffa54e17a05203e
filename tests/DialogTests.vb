''' <summary>
''' Checks the password dialog from both ends: a handler given to WhenShown fills in or reads the
''' frmPassword controls and clicks a button, then clsPassword.GetPassword's return value and ByRef
''' flags are asserted.
''' </summary>
Public Class DialogTests

    <Fact>
    Public Sub PasswordAfterOKGivesTypedTextAndRemember()
        WhenShown(Function(F) TypeOf F Is frmPassword,
                  Sub(F)
                      Child(F, "txtPW").Text = "secret"
                      CType(Child(F, "chkRemember"), CheckBox).Checked = True
                      CType(Child(F, "OK_Button"), Button).PerformClick()
                  End Sub)
        ' Both flags start opposite to the expected result, so the asserts prove GetPassword
        ' overwrote them.
        Dim Remember As Boolean = False, Cancelled As Boolean = True
        Assert.Equal("secret", New clsPassword().GetPassword("old", "Password for Test", Remember, Cancelled))
        Assert.True(Remember)
        Assert.False(Cancelled)
    End Sub

    <Fact>
    Public Sub PasswordCancelGivesNothingAndRememberCantBeChosenWhenNotAllowed()
        ' Filled inside the handler and asserted only after GetPassword returns.
        Dim Prompt As String = "", PWShown As String = "", RememberEnabled As Boolean = True, Hidden As Boolean = False
        WhenShown(Function(F) TypeOf F Is frmPassword,
                  Sub(F)
                      Prompt = Child(F, "lblPrompt").Text
                      PWShown = Child(F, "txtPW").Text
                      Hidden = CType(Child(F, "txtPW"), TextBox).UseSystemPasswordChar
                      RememberEnabled = Child(F, "chkRemember").Enabled
                      CType(Child(F, "Cancel_Button"), Button).PerformClick()
                  End Sub)
        Dim Remember As Boolean = False, Cancelled As Boolean = False
        ' With False passed before the flags, the test expects chkRemember disabled, the old
        ' password shown masked, and an empty string back on Cancel.
        Assert.Equal("", New clsPassword().GetPassword("old", "Vault", False, Remember, Cancelled))
        Assert.True(Cancelled)
        Assert.False(Remember)
        Assert.Equal("Vault", Prompt)
        Assert.Equal("old", PWShown)
        Assert.True(Hidden)
        Assert.False(RememberEnabled)
    End Sub
End Class
