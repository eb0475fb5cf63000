Partial Class QwikAddress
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

    Friend WithEvents TabControl As System.Windows.Forms.TabControl
    Friend WithEvents CodeList As System.Windows.Forms.ListBox
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents HelpTextBox As System.Windows.Forms.RichTextBox
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents OpenFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Functions As System.Windows.Forms.TabPage
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents DataGrid1 As System.Windows.Forms.DataGrid
    Friend WithEvents DataGrid2 As System.Windows.Forms.DataGrid
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents DataGrid3 As System.Windows.Forms.DataGrid
    Friend WithEvents Code As System.Windows.Forms.TabPage
    Friend WithEvents Variables As System.Windows.Forms.TabPage
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.TabControl = New System.Windows.Forms.TabControl
        Me.Code = New System.Windows.Forms.TabPage
        Me.StatusBar1 = New System.Windows.Forms.StatusBar
        Me.CodeList = New System.Windows.Forms.ListBox
        Me.Functions = New System.Windows.Forms.TabPage
        Me.DataGrid3 = New System.Windows.Forms.DataGrid
        Me.Variables = New System.Windows.Forms.TabPage
        Me.DataGrid2 = New System.Windows.Forms.DataGrid
        Me.DataGrid1 = New System.Windows.Forms.DataGrid
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.HelpTextBox = New System.Windows.Forms.RichTextBox
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.OpenFile = New System.Windows.Forms.OpenFileDialog
        Me.TabControl.SuspendLayout()
        Me.Code.SuspendLayout()
        Me.Functions.SuspendLayout()
        CType(Me.DataGrid3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Variables.SuspendLayout()
        CType(Me.DataGrid2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl
        '
        Me.TabControl.AllowDrop = True
        Me.TabControl.Controls.AddRange(New System.Windows.Forms.Control() {Me.Code, Me.Functions, Me.Variables, Me.TabPage1})
        Me.TabControl.Name = "TabControl"
        Me.TabControl.SelectedIndex = 0
        Me.TabControl.Size = New System.Drawing.Size(552, 264)
        Me.TabControl.TabIndex = 0
        '
        'Code
        '
        Me.Code.Controls.AddRange(New System.Windows.Forms.Control() {Me.StatusBar1, Me.CodeList})
        Me.Code.Location = New System.Drawing.Point(4, 22)
        Me.Code.Name = "Code"
        Me.Code.Size = New System.Drawing.Size(544, 238)
        Me.Code.TabIndex = 0
        Me.Code.Text = "Code"
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(0, 222)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Size = New System.Drawing.Size(544, 16)
        Me.StatusBar1.TabIndex = 1
        '
        'CodeList
        '
        Me.CodeList.AllowDrop = True
        Me.CodeList.Name = "CodeList"
        Me.CodeList.Size = New System.Drawing.Size(544, 238)
        Me.CodeList.TabIndex = 0
        '
        'Functions
        '
        Me.Functions.Controls.AddRange(New System.Windows.Forms.Control() {Me.DataGrid3})
        Me.Functions.Location = New System.Drawing.Point(4, 22)
        Me.Functions.Name = "Functions"
        Me.Functions.Size = New System.Drawing.Size(544, 238)
        Me.Functions.TabIndex = 2
        Me.Functions.Text = "Functions"
        '
        'DataGrid3
        '
        Me.DataGrid3.CaptionText = "Functions"
        Me.DataGrid3.DataMember = ""
        Me.DataGrid3.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGrid3.Location = New System.Drawing.Point(0, -1)
        Me.DataGrid3.Name = "DataGrid3"
        Me.DataGrid3.ReadOnly = True
        Me.DataGrid3.Size = New System.Drawing.Size(544, 240)
        Me.DataGrid3.TabIndex = 7
        '
        'Variables
        '
        Me.Variables.Controls.AddRange(New System.Windows.Forms.Control() {Me.DataGrid2, Me.DataGrid1})
        Me.Variables.Location = New System.Drawing.Point(4, 22)
        Me.Variables.Name = "Variables"
        Me.Variables.Size = New System.Drawing.Size(544, 238)
        Me.Variables.TabIndex = 1
        Me.Variables.Text = "Variables & SFRs"
        '
        'DataGrid2
        '
        Me.DataGrid2.CaptionText = "SFRs"
        Me.DataGrid2.DataMember = ""
        Me.DataGrid2.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGrid2.Location = New System.Drawing.Point(216, -1)
        Me.DataGrid2.Name = "DataGrid2"
        Me.DataGrid2.ReadOnly = True
        Me.DataGrid2.Size = New System.Drawing.Size(216, 240)
        Me.DataGrid2.TabIndex = 8
        '
        'DataGrid1
        '
        Me.DataGrid1.CaptionText = "Variables"
        Me.DataGrid1.DataMember = ""
        Me.DataGrid1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGrid1.Name = "DataGrid1"
        Me.DataGrid1.ReadOnly = True
        Me.DataGrid1.Size = New System.Drawing.Size(208, 240)
        Me.DataGrid1.TabIndex = 6
        '
        'TabPage1
        '
        Me.TabPage1.Controls.AddRange(New System.Windows.Forms.Control() {Me.HelpTextBox})
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(544, 238)
        Me.TabPage1.TabIndex = 3
        Me.TabPage1.Text = "Help/About"
        '
        'HelpTextBox
        '
        Me.HelpTextBox.Name = "HelpTextBox"
        Me.HelpTextBox.ReadOnly = True
        Me.HelpTextBox.Size = New System.Drawing.Size(536, 232)
        Me.HelpTextBox.TabIndex = 0
        Me.HelpTextBox.Text = ""
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem4})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem2, Me.MenuItem3})
        Me.MenuItem1.Text = "File"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 0
        Me.MenuItem2.Text = "Open"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 1
        Me.MenuItem3.Text = "Exit"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 1
        Me.MenuItem4.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem6, Me.MenuItem5})
        Me.MenuItem4.Text = "Find"
        '
        'MenuItem6
        '
        Me.MenuItem6.Enabled = False
        Me.MenuItem6.Index = 0
        Me.MenuItem6.Text = "Find Text... (F3)"
        '
        'MenuItem5
        '
        Me.MenuItem5.Enabled = False
        Me.MenuItem5.Index = 1
        Me.MenuItem5.Shortcut = System.Windows.Forms.Shortcut.F4
        Me.MenuItem5.Text = "From Address (F4)"
        '
        'OpenFile
        '
        Me.OpenFile.Filter = "List files|*.lst|All files|*.*"
        '
        'QwikAddress
        '
        Me.AllowDrop = True
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(552, 266)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.TabControl})
        Me.Menu = Me.MainMenu1
        Me.Name = "QwikAddress"
        Me.Text = "QwikAddress"
        Me.TabControl.ResumeLayout(False)
        Me.Code.ResumeLayout(False)
        Me.Functions.ResumeLayout(False)
        CType(Me.DataGrid3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Variables.ResumeLayout(False)
        CType(Me.DataGrid2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
