<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettings
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SettingsTabControl = New System.Windows.Forms.TabControl
        Me.AccountsTabPage = New System.Windows.Forms.TabPage
        Me.AccountsGrid = New System.Windows.Forms.DataGridView
        Me.SettingsTabPage = New System.Windows.Forms.TabPage
        Me.SettingsGrid = New System.Windows.Forms.DataGridView
        Me.SettingsTabControl.SuspendLayout()
        Me.AccountsTabPage.SuspendLayout()
        Me.SettingsTabPage.SuspendLayout()
        Me.SuspendLayout()
        '
        'SettingsTabControl
        '
        Me.SettingsTabControl.Controls.Add(Me.AccountsTabPage)
        Me.SettingsTabControl.Controls.Add(Me.SettingsTabPage)
        Me.SettingsTabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SettingsTabControl.Name = "SettingsTabControl"
        Me.SettingsTabControl.SelectedIndex = 0
        Me.SettingsTabControl.TabIndex = 0
        '
        'AccountsTabPage
        '
        Me.AccountsTabPage.Controls.Add(Me.AccountsGrid)
        Me.AccountsTabPage.Name = "AccountsTabPage"
        Me.AccountsTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.AccountsTabPage.TabIndex = 0
        Me.AccountsTabPage.UseVisualStyleBackColor = True
        '
        'AccountsGrid
        '
        Me.AccountsGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.AccountsGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AccountsGrid.Name = "AccountsGrid"
        Me.AccountsGrid.TabIndex = 0
        '
        'SettingsTabPage
        '
        Me.SettingsTabPage.Controls.Add(Me.SettingsGrid)
        Me.SettingsTabPage.Name = "SettingsTabPage"
        Me.SettingsTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.SettingsTabPage.TabIndex = 1
        Me.SettingsTabPage.Text = "Settings"
        Me.SettingsTabPage.UseVisualStyleBackColor = True
        '
        'SettingsGrid
        '
        Me.SettingsGrid.AllowUserToAddRows = False
        Me.SettingsGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SettingsGrid.Name = "SettingsGrid"
        Me.SettingsGrid.TabIndex = 0
        '
        'frmSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(600, 300)
        Me.Controls.Add(Me.SettingsTabControl)
        Me.Name = "frmSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Settings"
        Me.SettingsTabControl.ResumeLayout(False)
        Me.AccountsTabPage.ResumeLayout(False)
        Me.SettingsTabPage.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SettingsTabControl As System.Windows.Forms.TabControl
    Friend WithEvents AccountsTabPage As System.Windows.Forms.TabPage
    Friend WithEvents AccountsGrid As System.Windows.Forms.DataGridView
    Friend WithEvents SettingsTabPage As System.Windows.Forms.TabPage
    Friend WithEvents SettingsGrid As System.Windows.Forms.DataGridView
End Class
