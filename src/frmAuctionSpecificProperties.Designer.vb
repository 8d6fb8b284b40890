<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAuctionSpecificProperties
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAuctionSpecificProperties))
        Me.KeywordLabel = New System.Windows.Forms.Label
        Me.KeywordTextBox = New System.Windows.Forms.TextBox
        Me.OkButton = New System.Windows.Forms.Button
        Me.CancelButton = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.MessageLabel = New System.Windows.Forms.Label
        Me.BestOfferMessageTextBox = New System.Windows.Forms.TextBox
        Me.HintLabel1 = New System.Windows.Forms.Label
        Me.HintLabel2 = New System.Windows.Forms.Label
        Me.BinPriceLabel = New System.Windows.Forms.Label
        Me.BinPriceTextBox = New System.Windows.Forms.TextBox
        Me.MinimumOfferPercentageTextBox = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'Label3
        '
        Me.KeywordLabel.AutoSize = True
        Me.KeywordLabel.Location = New System.Drawing.Point(9, 11)
        Me.KeywordLabel.Name = "Label3"
        Me.KeywordLabel.Size = New System.Drawing.Size(75, 13)
        Me.KeywordLabel.TabIndex = 37
        Me.KeywordLabel.Text = "Auction Title"
        '
        'txtKeyword
        '
        Me.KeywordTextBox.Location = New System.Drawing.Point(12, 27)
        Me.KeywordTextBox.Name = "txtKeyword"
        Me.KeywordTextBox.Size = New System.Drawing.Size(461, 20)
        Me.KeywordTextBox.TabIndex = 0
        '
        'cmdOK
        '
        Me.OkButton.Location = New System.Drawing.Point(316, 333)
        Me.OkButton.Name = "cmdOK"
        Me.OkButton.Size = New System.Drawing.Size(75, 23)
        Me.OkButton.TabIndex = 4
        Me.OkButton.Text = "OK"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.CancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton.Location = New System.Drawing.Point(397, 333)
        Me.CancelButton.Name = "cmdCancel"
        Me.CancelButton.Size = New System.Drawing.Size(75, 23)
        Me.CancelButton.TabIndex = 5
        Me.CancelButton.Text = "Cancel"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(302, 288)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(15, 13)
        Me.Label5.TabIndex = 40
        Me.Label5.Text = "%"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(14, 288)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(235, 13)
        Me.Label4.TabIndex = 39
        Me.Label4.Text = "Minimum Bid Price (% of Item SuggestedPrice)"
        '
        'Label2
        '
        Me.MessageLabel.AutoSize = True
        Me.MessageLabel.Location = New System.Drawing.Point(9, 200)
        Me.MessageLabel.Name = "Label2"
        Me.MessageLabel.Size = New System.Drawing.Size(50, 13)
        Me.MessageLabel.TabIndex = 37
        Me.MessageLabel.Text = "Bid Msg"
        '
        'txtBestOfferMessage
        '
        Me.BestOfferMessageTextBox.Location = New System.Drawing.Point(14, 216)
        Me.BestOfferMessageTextBox.Multiline = True
        Me.BestOfferMessageTextBox.Name = "txtBestOfferMessage"
        Me.BestOfferMessageTextBox.Size = New System.Drawing.Size(461, 55)
        Me.BestOfferMessageTextBox.TabIndex = 2
        '
        'Label1
        '
        Me.HintLabel1.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.HintLabel1.Location = New System.Drawing.Point(20, 50)
        Me.HintLabel1.Name = "Label1"
        Me.HintLabel1.Size = New System.Drawing.Size(452, 47)
        Me.HintLabel1.TabIndex = 41
        Me.HintLabel1.Text = resources.GetString("Label1.Text")
        '
        'Label6
        '
        Me.HintLabel2.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.HintLabel2.Location = New System.Drawing.Point(20, 142)
        Me.HintLabel2.Name = "Label6"
        Me.HintLabel2.Size = New System.Drawing.Size(451, 47)
        Me.HintLabel2.TabIndex = 44
        Me.HintLabel2.Text = "Here you can define the buy price of this auction.  If left at zero - then no opt" & _
            "ion to buy the item."
        '
        'Label7
        '
        Me.BinPriceLabel.AutoSize = True
        Me.BinPriceLabel.Location = New System.Drawing.Point(9, 103)
        Me.BinPriceLabel.Name = "Label7"
        Me.BinPriceLabel.Size = New System.Drawing.Size(85, 13)
        Me.BinPriceLabel.TabIndex = 43
        Me.BinPriceLabel.Text = "Item Buy Price"
        '
        'txtBINPrice
        '
        Me.BinPriceTextBox.Location = New System.Drawing.Point(12, 119)
        Me.BinPriceTextBox.Name = "txtBINPrice"
        Me.BinPriceTextBox.Size = New System.Drawing.Size(98, 20)
        Me.BinPriceTextBox.TabIndex = 1
        '
        'txtMinimumOfferPercentage
        '
        Me.MinimumOfferPercentageTextBox.Location = New System.Drawing.Point(258, 285)
        Me.MinimumOfferPercentageTextBox.Name = "txtMinimumOfferPercentage"
        Me.MinimumOfferPercentageTextBox.Size = New System.Drawing.Size(41, 20)
        Me.MinimumOfferPercentageTextBox.TabIndex = 3
        Me.MinimumOfferPercentageTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'frmAuctionSpecificProperties
        '
        Me.AcceptButton = Me.OkButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        MyBase.CancelButton = Me.CancelButton
        Me.ClientSize = New System.Drawing.Size(490, 368)
        Me.Controls.Add(Me.MinimumOfferPercentageTextBox)
        Me.Controls.Add(Me.HintLabel2)
        Me.Controls.Add(Me.BinPriceLabel)
        Me.Controls.Add(Me.BinPriceTextBox)
        Me.Controls.Add(Me.HintLabel1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.KeywordLabel)
        Me.Controls.Add(Me.MessageLabel)
        Me.Controls.Add(Me.KeywordTextBox)
        Me.Controls.Add(Me.BestOfferMessageTextBox)
        Me.Controls.Add(Me.CancelButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAuctionSpecificProperties"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "What is your Auction Title?"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents KeywordLabel As System.Windows.Forms.Label
    Friend WithEvents KeywordTextBox As System.Windows.Forms.TextBox
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend Shadows WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents MessageLabel As System.Windows.Forms.Label
    Friend WithEvents BestOfferMessageTextBox As System.Windows.Forms.TextBox
    Friend WithEvents HintLabel1 As System.Windows.Forms.Label
    Friend WithEvents HintLabel2 As System.Windows.Forms.Label
    Friend WithEvents BinPriceLabel As System.Windows.Forms.Label
    Friend WithEvents BinPriceTextBox As System.Windows.Forms.TextBox
    Friend WithEvents MinimumOfferPercentageTextBox As System.Windows.Forms.TextBox
End Class
