''' <summary>
''' The main window's activity log: one list item a line, coloured by level (1 ordinary,
''' 2 summary, 3 problem).
''' </summary>
Public Class cActivityLog

    Private ReadOnly mList As ListView

    Public Sub New(ByVal list As ListView)
        mList = list
    End Sub

    ''' <summary>
    ''' With line -1, appends text as a new line and returns its index; otherwise adds text to the
    ''' end of that line, which takes the colour of the level, and returns the line.
    ''' </summary>
    Public Function Write(ByVal text As String, ByVal level As Integer, ByVal line As Integer) As Integer
        Dim entry As ListViewItem
        If line = -1 Then
            entry = mList.Items.Add(text)
        Else
            entry = mList.Items(line)
            entry.Text &= text
        End If
        entry.ForeColor = LevelColor(level)
        Return entry.Index
    End Function

    ''' <summary>Brings the last line into view and repaints, since a run holds the UI thread.</summary>
    Public Sub ShowLatest()
        If mList.Items.Count > 0 Then
            mList.Items(mList.Items.Count - 1).EnsureVisible()
        End If
        mList.Refresh()
    End Sub

    Private Shared Function LevelColor(ByVal level As Integer) As Color
        Select Case level
            Case 2
                Return Color.Blue
            Case 3
                Return Color.Red
            Case Else
                Return SystemColors.WindowText
        End Select
    End Function

End Class
