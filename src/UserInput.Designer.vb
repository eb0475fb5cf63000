Partial Class UserInput
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents PromptLabel As System.Windows.Forms.Label
    Friend WithEvents InputTextBox As System.Windows.Forms.TextBox
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents CancelInputButton As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.PromptLabel = New System.Windows.Forms.Label
        Me.InputTextBox = New System.Windows.Forms.TextBox
        Me.OkButton = New System.Windows.Forms.Button
        Me.CancelInputButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'PromptLabel
        '
        Me.PromptLabel.Location = New System.Drawing.Point(8, 12)
        Me.PromptLabel.Name = "PromptLabel"
        Me.PromptLabel.Size = New System.Drawing.Size(56, 16)
        Me.PromptLabel.TabIndex = 0
        '
        'InputTextBox
        '
        Me.InputTextBox.Location = New System.Drawing.Point(64, 8)
        Me.InputTextBox.Name = "InputTextBox"
        Me.InputTextBox.Size = New System.Drawing.Size(120, 20)
        Me.InputTextBox.TabIndex = 1
        '
        'OkButton
        '
        Me.OkButton.Location = New System.Drawing.Point(192, 8)
        Me.OkButton.Name = "OkButton"
        Me.OkButton.TabIndex = 2
        '
        'CancelInputButton
        '
        Me.CancelInputButton.Location = New System.Drawing.Point(192, 36)
        Me.CancelInputButton.Name = "CancelInputButton"
        Me.CancelInputButton.TabIndex = 3
        '
        'UserInput
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(276, 68)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.PromptLabel, Me.InputTextBox, Me.OkButton, Me.CancelInputButton})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "UserInput"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)

    End Sub

End Class
