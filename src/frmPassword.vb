''' <summary>
''' Asks for a password. Remember can be ticked only when the caller allows it.
''' </summary>
Public Class frmPassword
    Private mvarCancelled As Boolean = True

    Public Sub New(ByVal AllowRemember As Boolean, ByVal Prompt As String)
        ' This call is required by the designer.
        InitializeComponent()
        lblPrompt.Text = Prompt
        chkRemember.Enabled = AllowRemember
    End Sub

    ''' <summary>
    ''' True after Cancel or closing the window, False after OK.
    ''' </summary>
    Public ReadOnly Property Cancelled As Boolean
        Get
            Return mvarCancelled
        End Get
    End Property

    Public ReadOnly Property Remember As Boolean
        Get
            Return chkRemember.Checked
        End Get
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        mvarCancelled = False
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
