Public Class UserInput

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#Region " Private Member Declarations "

    Dim myOwner As QwikAddress
    Dim myMode As Integer

#End Region

    ''' <summary>
    ''' Shows the box modeless over OwnerForm. In the FromAddress mode the Find button hands the
    ''' text to OwnerForm.myFindAddress, which closes the box once it has selected a line.
    ''' </summary>
    Public Sub UserInputBox(ByVal OwnerForm As QwikAddress, ByVal Title As String, ByVal Prompt As String, ByVal OkText As String, ByVal CancelText As String, ByVal Mode As Integer)
        myOwner = OwnerForm
        myMode = Mode
        Me.Text = Title
        PromptLabel.Text = Prompt
        OkButton.Text = OkText
        CancelInputButton.Text = CancelText
        Me.Show(OwnerForm)
    End Sub

    Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        If myMode = QwikAddress.FromAddress Then
            myOwner.myFindAddress(InputTextBox.Text)
        End If
    End Sub

    Private Sub CancelInputButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelInputButton.Click
        Me.Close()
    End Sub

    Private Sub UserInput_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' However the box closes, the owner may open a new one.
        myOwner.CloseFindBox()
    End Sub
End Class
