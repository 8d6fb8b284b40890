''' <summary>
''' A message box that does not block: Display shows it and returns, and the caller pumps events
''' until Results is nonzero. When the seconds pass with no answer, it closes with the default
''' button's result.
''' </summary>
Public Class cMessageBox

    ''' <summary>Makes No the default button.</summary>
    Public DefaultNo As Boolean
    ''' <summary>0 until answered, then vbYes or vbNo; vbCancel when the window is closed otherwise.</summary>
    Public Results As Integer

    Private WithEvents mForm As Form
    Private WithEvents mTimer As Timer

    ''' <summary>Shows text and title with Yes and No buttons (MsgBoxStyle.YesNo, the only style the program uses).</summary>
    Public Sub Display(ByVal text As String, ByVal buttons As MsgBoxStyle, ByVal title As String, ByVal seconds As Integer)
        Results = 0
        mForm = New Form With {.Text = title, .FormBorderStyle = FormBorderStyle.FixedDialog, .MaximizeBox = False, .MinimizeBox = False,
                               .StartPosition = FormStartPosition.CenterScreen, .ClientSize = New Size(420, 200), .TopMost = True}
        mForm.Controls.Add(New Label With {.Text = text, .Location = New Point(12, 12), .Size = New Size(396, 140)})
        Dim yesButton As Button = AddButton("Yes", vbYes, 252)
        Dim noButton As Button = AddButton("No", vbNo, 333)
        Dim defaultButton As Button = If(DefaultNo, noButton, yesButton)
        mForm.AcceptButton = defaultButton
        mForm.Show()
        defaultButton.Select()

        mTimer = New Timer With {.Interval = seconds * 1000}
        mTimer.Start()
    End Sub

    Private Function AddButton(ByVal text As String, ByVal result As MsgBoxResult, ByVal left As Integer) As Button
        Dim choice As New Button With {.Text = text, .Location = New Point(left, 165), .Size = New Size(75, 23)}
        AddHandler choice.Click, Sub() Answer(result)
        mForm.Controls.Add(choice)
        Return choice
    End Function

    Private Sub Answer(ByVal result As Integer)
        Results = result
        mForm.Close()
    End Sub

    Private Sub mTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mTimer.Tick
        Answer(If(DefaultNo, vbNo, vbYes))
    End Sub

    Private Sub mForm_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles mForm.FormClosed
        mTimer.Stop()
        If Results = 0 Then
            Results = vbCancel
        End If
    End Sub

End Class
