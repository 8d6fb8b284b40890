''' <summary>What the tests share: a data file of their own, and answers to the windows that the program opens.</summary>
Module TestHelpers

    ''' <summary>Points the program at a new data file and loads it; with no file there, that gives the defaults.</summary>
    Friend Sub UseNewDataFile()
        gsDATAFILE = IO.Path.Combine(IO.Path.GetTempPath(), "CounterOffer.Tests", Guid.NewGuid().ToString(), "CounterOffer.xml")
        LoadAuctionDataset()
        AppState.SettingsOpen = False
    End Sub

    ''' <summary>
    ''' Runs action on the first visible form that matches, once it is shown. The timer keeps
    ''' polling inside the modal loops and event pumps that the program runs.
    ''' </summary>
    Friend Sub WhenShown(ByVal matches As Func(Of Form, Boolean), ByVal action As Action(Of Form))
        Dim poll As New Timer With {.Interval = 50}
        AddHandler poll.Tick,
            Sub()
                Dim shown As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso matches(f))
                If shown IsNot Nothing Then
                    poll.Stop()
                    action(shown)
                End If
            End Sub
        poll.Start()
    End Sub

    Friend Sub WhenShown(Of T As Form)(ByVal action As Action(Of T))
        WhenShown(Function(f) TypeOf f Is T, Sub(f) action(DirectCast(f, T)))
    End Sub

    ''' <summary>Closes the next message box that MsgBox shows.</summary>
    Friend Sub DismissMessageBox()
        WhenShown(Function(f) f.GetType().Name.Contains("MessageBox"), Sub(f) f.Close())
    End Sub

    Friend Sub AddAccount(ByVal name As String)
        gudsAuction.Tables(StringTable.jv(-265463126)).Rows.Add(name)
    End Sub

End Module
