<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAuctionSpecific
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
        Me.ModifyButton = New System.Windows.Forms.Button
        Me.AddButton = New System.Windows.Forms.Button
        Me.OkButton = New System.Windows.Forms.Button
        Me.CancelButton = New System.Windows.Forms.Button
        Me.RemoveButton = New System.Windows.Forms.Button
        Me.KeywordsListView = New System.Windows.Forms.ListView
        Me.KeywordColumn = New System.Windows.Forms.ColumnHeader
        Me.PercentageColumn = New System.Windows.Forms.ColumnHeader
        Me.PriceColumn = New System.Windows.Forms.ColumnHeader
        Me.KeyColumn = New System.Windows.Forms.ColumnHeader
        Me.SuspendLayout()
        '
        'cmdModify
        '
        Me.ModifyButton.Location = New System.Drawing.Point(93, 303)
        Me.ModifyButton.Name = "cmdModify"
        Me.ModifyButton.Size = New System.Drawing.Size(75, 23)
        Me.ModifyButton.TabIndex = 2
        Me.ModifyButton.Text = "Modify"
        Me.ModifyButton.UseVisualStyleBackColor = True
        '
        'cmdAdd
        '
        Me.AddButton.Location = New System.Drawing.Point(12, 303)
        Me.AddButton.Name = "cmdAdd"
        Me.AddButton.Size = New System.Drawing.Size(75, 23)
        Me.AddButton.TabIndex = 1
        Me.AddButton.Text = "Add"
        Me.AddButton.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.OkButton.Location = New System.Drawing.Point(513, 303)
        Me.OkButton.Name = "cmdOK"
        Me.OkButton.Size = New System.Drawing.Size(75, 23)
        Me.OkButton.TabIndex = 4
        Me.OkButton.Text = "OK"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.CancelButton.Location = New System.Drawing.Point(594, 303)
        Me.CancelButton.Name = "cmdCancel"
        Me.CancelButton.Size = New System.Drawing.Size(75, 23)
        Me.CancelButton.TabIndex = 5
        Me.CancelButton.Text = "Cancel"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'cmdRemove
        '
        Me.RemoveButton.Location = New System.Drawing.Point(174, 303)
        Me.RemoveButton.Name = "cmdRemove"
        Me.RemoveButton.Size = New System.Drawing.Size(75, 23)
        Me.RemoveButton.TabIndex = 3
        Me.RemoveButton.Text = "Remove"
        Me.RemoveButton.UseVisualStyleBackColor = True
        '
        'lstKeywords
        '
        Me.KeywordsListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.KeywordColumn, Me.PriceColumn, Me.PercentageColumn, Me.KeyColumn})
        Me.KeywordsListView.FullRowSelect = True
        Me.KeywordsListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.KeywordsListView.HideSelection = False
        Me.KeywordsListView.Location = New System.Drawing.Point(12, 12)
        Me.KeywordsListView.MultiSelect = False
        Me.KeywordsListView.Name = "lstKeywords"
        Me.KeywordsListView.Size = New System.Drawing.Size(657, 283)
        Me.KeywordsListView.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.KeywordsListView.TabIndex = 0
        Me.KeywordsListView.UseCompatibleStateImageBehavior = False
        Me.KeywordsListView.View = System.Windows.Forms.View.Details
        '
        'Keyword
        '
        Me.KeywordColumn.Text = "Keyword"
        Me.KeywordColumn.Width = 508
        '
        'Percentage
        '
        Me.PercentageColumn.Text = "%"
        Me.PercentageColumn.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.PercentageColumn.Width = 55
        '
        'Price
        '
        Me.PriceColumn.Text = "Price Difference"
        Me.PriceColumn.Width = 70
        '
        'Key
        '
        Me.KeyColumn.Text = "Key"
        Me.KeyColumn.Width = 0
        '
        'frmAuctionSpecific
        '
        Me.AcceptButton = Me.AddButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(681, 337)
        Me.Controls.Add(Me.KeywordsListView)
        Me.Controls.Add(Me.ModifyButton)
        Me.Controls.Add(Me.AddButton)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.RemoveButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAuctionSpecific"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Auction Specific Discounts"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ModifyButton As System.Windows.Forms.Button
    Friend WithEvents AddButton As System.Windows.Forms.Button
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents RemoveButton As System.Windows.Forms.Button
    Friend WithEvents KeywordsListView As System.Windows.Forms.ListView
    Friend WithEvents KeywordColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents PercentageColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents PriceColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents KeyColumn As System.Windows.Forms.ColumnHeader
End Class
