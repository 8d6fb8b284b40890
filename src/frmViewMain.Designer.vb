<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmViewMain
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
        Me.components = New System.ComponentModel.Container
        Me.ActivityListView = New System.Windows.Forms.ListView
        Me.ActivityColumn = New System.Windows.Forms.ColumnHeader
        Me.TrayIcon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ProcessOffersButton = New System.Windows.Forms.Button
        Me.SettingsButton = New System.Windows.Forms.Button
        Me.AuctionSpecificButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'ActivityListView
        '
        Me.ActivityListView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ActivityListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ActivityColumn})
        Me.ActivityListView.FullRowSelect = True
        Me.ActivityListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ActivityListView.Location = New System.Drawing.Point(12, 12)
        Me.ActivityListView.Name = "ActivityListView"
        Me.ActivityListView.Size = New System.Drawing.Size(660, 380)
        Me.ActivityListView.TabIndex = 3
        Me.ActivityListView.UseCompatibleStateImageBehavior = False
        Me.ActivityListView.View = System.Windows.Forms.View.Details
        '
        'ActivityColumn
        '
        Me.ActivityColumn.Text = "Activity"
        Me.ActivityColumn.Width = 1200
        '
        'TrayIcon
        '
        Me.TrayIcon.Text = "CounterOffer"
        '
        'ProcessOffersButton
        '
        Me.ProcessOffersButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ProcessOffersButton.Location = New System.Drawing.Point(12, 401)
        Me.ProcessOffersButton.Name = "ProcessOffersButton"
        Me.ProcessOffersButton.Size = New System.Drawing.Size(120, 23)
        Me.ProcessOffersButton.TabIndex = 0
        Me.ProcessOffersButton.Text = "Process Offers"
        Me.ProcessOffersButton.UseVisualStyleBackColor = True
        '
        'SettingsButton
        '
        Me.SettingsButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SettingsButton.Location = New System.Drawing.Point(138, 401)
        Me.SettingsButton.Name = "SettingsButton"
        Me.SettingsButton.Size = New System.Drawing.Size(120, 23)
        Me.SettingsButton.TabIndex = 1
        Me.SettingsButton.Text = "Settings"
        Me.SettingsButton.UseVisualStyleBackColor = True
        '
        'AuctionSpecificButton
        '
        Me.AuctionSpecificButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.AuctionSpecificButton.Location = New System.Drawing.Point(264, 401)
        Me.AuctionSpecificButton.Name = "AuctionSpecificButton"
        Me.AuctionSpecificButton.Size = New System.Drawing.Size(180, 23)
        Me.AuctionSpecificButton.TabIndex = 2
        Me.AuctionSpecificButton.Text = "Auction Specific Discounts"
        Me.AuctionSpecificButton.UseVisualStyleBackColor = True
        '
        'frmViewMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(684, 436)
        Me.Controls.Add(Me.ActivityListView)
        Me.Controls.Add(Me.ProcessOffersButton)
        Me.Controls.Add(Me.SettingsButton)
        Me.Controls.Add(Me.AuctionSpecificButton)
        Me.Name = "frmViewMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CounterOffer"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ActivityListView As System.Windows.Forms.ListView
    Friend WithEvents ActivityColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents TrayIcon As System.Windows.Forms.NotifyIcon
    Friend WithEvents ProcessOffersButton As System.Windows.Forms.Button
    Friend WithEvents SettingsButton As System.Windows.Forms.Button
    Friend WithEvents AuctionSpecificButton As System.Windows.Forms.Button
End Class
