' Walks every row of the accounts table, pages through the listing pages fetched for each account,
' opens each listed item and passes every offer link found on it to ProcessOffer. ProcessOffer
' scrapes the offer's list price, amount, buyer, title, quantity and note, then accepts it,
' counters it, only logs it, or skips it. The percentages come from the best matching rule row
' chosen by FindBestRow, or from row 0 of the options table when no rule matches. The three module
' counters are zeroed for each account by ProcessAllRows, raised by ProcessOffer, and summarised
' after that account's pages. Offers the user answers Yes to at a prompt are remembered in a table
' that IsOfferRecorded reads and PurgeOldRows trims.
Imports Microsoft.VisualBasic.CompilerServices

Module CounterOfferProcessor
    ''' <summary>
    ''' Per-account tallies. They are module-level so that the summary in ProcessAllRows sees what
    ''' ProcessOffer did. Some of ProcessOffer's exits raise none of them, such as the token path's
    ''' success, the middle band and a prompt answered with neither Yes nor No.
    ''' </summary>
    Private counteredCount As Integer
    Private acceptedCount As Integer
    Private skippedCount As Integer
    ''' <summary>
    ''' Set for the whole of ProcessAllRows and cleared on each of its exits. Because that method
    ''' pumps messages with DoEvents, an event that calls it again mid-run finds this True and
    ''' returns at once.
    ''' </summary>
    Private isRunning As Boolean

    ''' <summary>
    ''' Removes recorded-offer rows whose stored time is more than ten days before Now, so a Yes
    ''' given at a prompt stops applying once its row is gone.
    ''' </summary>
    Public Sub PurgeOldRows()
        If gudsAuction.Tables(StringTable.jv(-265463241)).Rows.Count <> 0 Then
            ' Walks from the last row down, so that a Delete which takes a row out of the
            ' collection cannot shift an index still to be visited.
            For rowIndex As Integer = (gudsAuction.Tables(StringTable.jv(-265463241)).Rows.Count - 1) To 0 Step -1
                ' DateDiff counts days from the row's stamp to Now. A row stamped 12 days ago
                ' gives 12 and is deleted; one stamped 4 days ago gives 4 and stays. ProcessOffer
                ' stamps rows with Now when they are recorded.
                If DateDiff(DateInterval.Day, CDate(gudsAuction.Tables(StringTable.jv(-265463241)).Rows(rowIndex).Item(StringTable.jv(-265463171))), Now) > 10 Then
                    gudsAuction.Tables(StringTable.jv(-265463241)).Rows(rowIndex).Delete()
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Returns the index of the rule row whose term occurs in the title, whose price is either
    ''' unset or equal to the given price, and whose percentage column is highest. Returns -1 if no
    ''' row qualifies.
    ''' </summary>
    Public Function FindBestRow(ByVal searchText As String, ByVal price As String) As Integer
        Dim bestIndex As Integer = -1

        ' Lowers the title once, so that every rule's term is tested against the same text.
        searchText = searchText.ToLower()
        If gudsAuction.Tables(StringTable.jv(-265463152)).Rows.Count = 0 Then
            Return -1
        End If
        Dim bestValue As Single
        Dim multipleFound As Boolean

        For rowIndex As Integer = 0 To gudsAuction.Tables(StringTable.jv(-265463152)).Rows.Count - 1
            '<--- Find search terms --->
            Dim searchTerm As Object = NewLateBinding.LateGet(Nothing, GetType(Strings), StringTable.jv(-265479081), New Object() {gudsAuction.Tables(StringTable.jv(-265463152)).Rows(rowIndex)(StringTable.jv(-265463066))}, Nothing, Nothing, Nothing)
            ' This is a plain substring test. InStr returns its start position when the
            ' searched-for text is empty, so a rule with an empty term matches every title.
            If InStr(1, searchText, CStr(searchTerm)) > 0 Then
                Dim isMatch As Boolean = True
                ' The rule's price is kept as entered, so it is read like the listing's price,
                ' without its $ and ,.
                Dim rulePrice As Double = Val(TextUtils.PriceDigits(gudsAuction.Tables(StringTable.jv(-265463152)).Rows(rowIndex)(StringTable.jv(-265463077)).ToString()))
                ' A rule price of 0, or one that Val cannot read, leaves the rule open to any
                ' price. Otherwise the two prices must be exactly equal as Doubles: 19.990 matches
                ' 19.99, but 20 does not.
                If rulePrice > 0 Then
                    If rulePrice <> CDbl(price) Then
                        isMatch = False
                    End If
                End If
                If isMatch = True Then
                    ' A later match raises the flag even if it loses on percentage, but only after
                    ' some earlier match has already become the best.
                    If bestIndex > -1 Then
                        '<--- Multiple records found, flag it --->
                        multipleFound = True
                    End If
                    ' The comparison is strictly greater-than against a start of 0. Ties keep the
                    ' earlier row, and a matching row whose value is 0 or below is never chosen.
                    ' With matches at 80 and 90, the 90 row wins whatever their order.
                    If Val(gudsAuction.Tables(StringTable.jv(-265463152)).Rows(rowIndex)(StringTable.jv(-265463254))) > bestValue Then
                        bestValue = Val(gudsAuction.Tables(StringTable.jv(-265463152)).Rows(rowIndex)(StringTable.jv(-265463254)))
                        bestIndex = rowIndex
                    End If
                End If
            End If
        Next

        ' The warning is written once per call, not once per extra match.
        If multipleFound = True Then
            '<--- Write to Activity Log --->
            AppState.ActivityLog.Write(AppState.OfferIndent & StringTable.jv(-265478749), 3, -1)
        End If

        Return bestIndex
    End Function

    ''' <summary>
    ''' Reports whether a Yes for this buyer, item and amount is already on record, using a linear
    ''' scan. The amount is compared as text. ProcessOffer passes and stores the same reformatted
    ''' per-unit amount, so a match depends on that format staying unchanged.
    ''' </summary>
    Private Function IsOfferRecorded(ByVal itemId As String, ByVal buyerId As String, ByVal offerAmount As String) As Boolean
        If gudsAuction.Tables(StringTable.jv(-265463241)).Rows.Count = 0 Then
            Return False
        End If
        For rowIndex As Integer = 0 To gudsAuction.Tables(StringTable.jv(-265463241)).Rows.Count - 1
            ' The three columns are checked in turn, and the first row matching all of them ends
            ' the scan with True.
            If gudsAuction.Tables(StringTable.jv(-265463241)).Rows(rowIndex)(StringTable.jv(-265463130)) = buyerId Then
                If gudsAuction.Tables(StringTable.jv(-265463241)).Rows(rowIndex)(StringTable.jv(-265463269)) = itemId Then
                    If gudsAuction.Tables(StringTable.jv(-265463241)).Rows(rowIndex)(StringTable.jv(-265463188)) = offerAmount Then
                        Return True
                    End If
                End If
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Runs the whole pass over all accounts. For each one it fetches an initial page, then fetches
    ''' numbered listing pages until a page advertises no next page. Every offer found goes to
    ''' ProcessOffer, and a summary is logged per account.
    ''' </summary>
    Public Sub ProcessAllRows()
        If isRunning = True Then
            Return
        End If

        isRunning = True
        ' Lets pending UI messages run before any fetch starts.
        Application.DoEvents()
        ' With no account rows there is nothing to fetch. The user is told, the settings form is
        ' opened if it is not open already, and the run ends.
        If gudsAuction.Tables(StringTable.jv(-265463126)).Rows.Count = 0 Then
            MsgBox(StringTable.jv(-265478679), , StringTable.jv(-265478857))
            If AppState.SettingsOpen = False Then
                Dim settingsForm As New CounterOffer.frmSettings
                AppState.SettingsOpen = True
                settingsForm.Show()
                ' Switching TopMost on and then off brings the form to the front without leaving
                ' it pinned above other windows.
                settingsForm.TopMost = True
                settingsForm.TopMost = False
                ' The loop spins until the settings form clears AppState.SettingsOpen.
                Do While AppState.SettingsOpen = True
                    System.Windows.Forms.Application.DoEvents()
                Loop
                ' Runs only after the wait loop above has ended. It selects the tab whose caption
                ' equals the stored text.
                For tabIndex As Integer = 0 To settingsForm.SettingsTabControl.TabPages.Count - 1
                    If settingsForm.SettingsTabControl.TabPages(tabIndex).Text = StringTable.jv(-265461663) Then
                        settingsForm.SettingsTabControl.SelectedTab = settingsForm.SettingsTabControl.TabPages(tabIndex)
                    End If
                Next
            End If
            ' Cleared before returning, so that the next call is not blocked.
            isRunning = False
            Return
        End If

        Dim position As Integer
        Dim endPosition As Integer
        Dim offerPosition As Integer
        Dim valueEnd As Integer
        Dim accountLogLine As Integer
        Dim pageLogLine As Integer
        Dim pageLength As Integer
        Dim pageNumber As Integer
        Dim accountName As String
        Dim stopPaging As Boolean
        Dim pageHtml As String
        Dim itemHtml As String
        Dim errorText As String
        Dim itemId As String
        Dim offerId As String
        Dim sectionEnd As Integer

        For rowIndex As Integer = 0 To gudsAuction.Tables(StringTable.jv(-265463126)).Rows.Count - 1
            ' Each account row is handled in turn. Its name goes to every fetch below, and the
            ' tallies are zeroed so that the summary covers this account alone.
            accountName = gudsAuction.Tables(StringTable.jv(-265463126)).Rows(rowIndex)(StringTable.jv(-265463130))
            pageNumber = 1
            acceptedCount = 0
            skippedCount = 0
            counteredCount = 0
            stopPaging = False
            AppState.ActivityLog.ShowLatest()
            AppState.ActivityLog.Write(String.Empty, 1, -1)
            ' The returned line number is kept so that later writes can mark this account's line
            ' when its pages are done, or when a page fails to parse.
            accountLogLine = AppState.ActivityLog.Write(StringTable.jv(-265478881) & accountName & StringTable.jv(-265478801), 1, -1)

            ' Called with the account name before any fetch for that account.
            PageLoader.AccountCookies(accountName, False)
            pageHtml = HttpFetcher.FetchPage(StringTable.jv(-265478824), accountName)
            ' In VB a Nothing string equals String.Empty, so the first test already catches both.
            ' An empty page ends the whole run, not just this account, and later accounts are not
            ' visited.
            If pageHtml = String.Empty Or pageHtml Is Nothing Then
                AppState.ActivityLog.Write(StringTable.jv(-265485758), 3, -1)
                AppState.ActivityLog.Write(StringTable.jv(-265485433), 3, -1)
                isRunning = False
                Return
            End If

            ' pageNumber starts at 1 and is set to 0 to end the loop. Each pass fetches one
            ' numbered page.
            Do
                pageLogLine = AppState.ActivityLog.Write(StringTable.jv(-265485348) & CStr(pageNumber) & StringTable.jv(-265485566), 1, -1)
                pageHtml = HttpFetcher.FetchPage(StringTable.jv(-265485539) & CStr(pageNumber) & StringTable.jv(-265486286), accountName)
                If pageHtml = String.Empty Or pageHtml Is Nothing Then
                    AppState.ActivityLog.Write(StringTable.jv(-265485758), 3, -1)
                    AppState.ActivityLog.Write(StringTable.jv(-265485433), 3, -1)
                    isRunning = False
                    Return
                End If
                ' The marker's position both confirms the page and is where the item scan starts.
                ' Without it, the text that follows another marker is shown in the log and in a
                ' three-second tray notice, and the whole run ends.
                position = InStr(1, pageHtml, StringTable.jv(-265486229))
                If position = 0 Then
                    '<--- Write to Activity Log --->
                    errorText = TextUtils.TextAfter(StringTable.jv(-265486223), pageHtml)
                    AppState.ActivityLog.ShowLatest()
                    AppState.ActivityLog.Write(StringTable.jv(-265461781), 1, accountLogLine)
                    AppState.ActivityLog.Write(StringTable.jv(-265462266), 3, pageLogLine)
                    AppState.ActivityLog.Write(StringTable.jv(-265486265), 3, -1)
                    AppState.ActivityLog.Write(StringTable.jv(-265485942) & errorText, 3, -1)
                    AppState.ActivityLog.Write(StringTable.jv(-265485850), 3, -1)
                    AppState.TrayNotice.Show(StringTable.jv(-265486031) & errorText & StringTable.jv(-265486000), AppState.TrayNotice.ErrorIcon, 3000)
                    isRunning = False
                    Return
                End If

                ' Item scan. Each pass finds the next occurrence of one marker after the current
                ' position, then the next occurrence of a second marker from there. A position of
                ' 0, or one at or past the page length, ends the scan.
                pageLength = Len(pageHtml)
                Do
                    position = InStr(position + 1, pageHtml, StringTable.jv(-265484562))
                    If position > 0 Then
                        position = InStr(position, pageHtml, StringTable.jv(-265484558))
                    End If
                    If position >= pageLength Then
                        position = 0
                    End If
                    If position > 0 Then
                        endPosition = InStr(position + 1, pageHtml, StringTable.jv(-265465441))
                        If endPosition > 0 Then
                            ' The id starts five characters after the second marker and runs to
                            ' the end marker. It is then cut at the first separator, if there is
                            ' one.
                            itemId = Mid(pageHtml, position + 5, endPosition - position - 5)
                            offerPosition = InStr(1, itemId, StringTable.jv(-265465465))
                            If offerPosition > 0 Then
                                itemId = Left(itemId, offerPosition - 1)
                            End If
                            itemHtml = HttpFetcher.FetchPage(StringTable.jv(-265484594) & itemId, accountName)
                            ' Replacing this string with the separator makes later cuts at the
                            ' separator also stop at this string.
                            itemHtml = itemHtml.Replace(StringTable.jv(-265484691), StringTable.jv(-265465465))
                            ' The start of the offers section is tried with three markers in
                            ' order, and the first one found is used.
                            offerPosition = InStr(1, itemHtml, StringTable.jv(-265484679))
                            If offerPosition = 0 Then
                                offerPosition = InStr(1, itemHtml, StringTable.jv(-265484730))
                            End If
                            If offerPosition = 0 Then
                                offerPosition = InStr(1, itemHtml, StringTable.jv(-265484384))
                            End If
                            If offerPosition > 0 Then
                                ' The section end is likewise tried with several markers. It stays
                                ' 0 if none of them is found.
                                sectionEnd = InStr(offerPosition, itemHtml, StringTable.jv(-265484362))
                                If sectionEnd = 0 Then
                                    sectionEnd = InStr(offerPosition, itemHtml, StringTable.jv(-265484385))
                                End If
                                If sectionEnd = 0 Then
                                    sectionEnd = InStr(offerPosition, itemHtml, StringTable.jv(-265484362))
                                End If
                                If sectionEnd = 0 Then
                                    sectionEnd = InStr(offerPosition, itemHtml, StringTable.jv(-265484291))
                                End If
                                If offerPosition > 0 Then
                                    Do
                                        ' Each pass looks for the next offer link built from the
                                        ' item id, always starting past the previous hit. The loop
                                        ' ends when InStr returns 0.
                                        offerPosition = InStr(offerPosition + 1, itemHtml, StringTable.jv(-265484349) & itemId & StringTable.jv(-265484335))
                                        ' Hits lying after the section end but before a further
                                        ' marker are skipped. If that marker is absent, InStr
                                        ' gives 0, the window is empty and every hit is taken. For
                                        ' example, with the section end at 500 and the marker at
                                        ' 900, a hit at 700 is skipped, while hits at 300 or 1000
                                        ' are processed.
                                        If offerPosition > 0 And Not (offerPosition > sectionEnd And offerPosition < InStr(1, itemHtml, StringTable.jv(-265484510))) Then
                                            valueEnd = InStr(offerPosition, itemHtml, StringTable.jv(-265484518))
                                            If valueEnd > 0 Then
                                                ' The offer id is the text between the end of the
                                                ' link pattern and the next delimiter, cut again at
                                                ' the separator.
                                                offerId = Mid(itemHtml, offerPosition + Len(StringTable.jv(-265484349) & itemId & StringTable.jv(-265484335)), valueEnd - offerPosition - Len(StringTable.jv(-265484349) & itemId & StringTable.jv(-265484335)))
                                                valueEnd = InStr(offerId, StringTable.jv(-265465465))
                                                If valueEnd > 0 Then
                                                    offerId = Left(offerId, valueEnd - 1)
                                                End If
                                                ' Each offer is handled in full, including any
                                                ' fetches and a possible prompt, before the scan
                                                ' moves on.
                                                ProcessOffer(itemId, offerId, accountName)
                                            End If
                                        End If
                                    Loop Until offerPosition = 0
                                End If
                            Else
                                ' No offers section was found. The item is reported in the log and
                                ' a tray notice, using text from the listing page that follows a
                                ' marker joined with the item id, and the scan continues with the
                                ' next item.
                                errorText = TextUtils.TextAfter(StringTable.jv(-265484525) & itemId, pageHtml)
                                AppState.ActivityLog.ShowLatest()
                                AppState.ActivityLog.Write(StringTable.jv(-265484448) & itemId, 3, -1)
                                AppState.ActivityLog.Write(StringTable.jv(-265485942) & errorText, 3, -1)
                                AppState.ActivityLog.Write(StringTable.jv(-265485850), 3, -1)
                                AppState.TrayNotice.Show(StringTable.jv(-265484464) & errorText & StringTable.jv(-265486000), AppState.TrayNotice.ErrorIcon, 3000)
                            End If
                        End If
                    End If
                    ' Keeps the UI responsive between items.
                    Application.DoEvents()
                Loop While (position <> 0)

                ' Marks the page's line done. A next page is fetched only if any of three markers
                ' appears on this page, so a page with none of them ends this account.
                AppState.ActivityLog.Write(StringTable.jv(-265461781), 1, pageLogLine)
                If InStr(1, pageHtml, StringTable.jv(-265485081)) > 0 Or InStr(1, pageHtml, StringTable.jv(-265485066)) > 0 Or InStr(1, pageHtml, StringTable.jv(-265485103)) > 0 Then
                    pageNumber += 1
                Else
                    pageNumber = 0
                End If
                If stopPaging = True Then
                    pageNumber = 0
                End If
            Loop While pageNumber <> 0
            ' Marks the account's line done before the summary is written.
            AppState.ActivityLog.Write(StringTable.jv(-265461781), 1, accountLogLine)
            AppState.ActivityLog.ShowLatest()

            ' All three tallies at zero means no offer for this account reached a counted outcome.
            If (acceptedCount + counteredCount + skippedCount) = 0 Then
                AppState.ActivityLog.Write(StringTable.jv(-265485277), 2, -1)
            Else
                ' The options flag that also suppresses ProcessOffer's accept and counter fetches
                ' chooses the summary form. When it is set, one log line is written; otherwise a
                ' tray notice with the accepted count is shown as well as a longer log line.
                ' PluralEnding and WasOrWere only adjust the wording to each count.
                If gudsAuction.Tables(StringTable.jv(-265465574)).Rows(0)(StringTable.jv(-265462868)) = True Then
                    AppState.ActivityLog.Write(CStr(acceptedCount) & StringTable.jv(-265485293) & TextUtils.PluralEnding(acceptedCount) & StringTable.jv(-265485216) & CStr(counteredCount) & StringTable.jv(-265485237) & TextUtils.PluralEnding(counteredCount) & StringTable.jv(-265485232) & CStr(skippedCount) & StringTable.jv(-265485293) & TextUtils.PluralEnding(skippedCount) & StringTable.jv(-265484869), 2, -1)
                Else
                    AppState.TrayNotice.Show(StringTable.jv(-265484823) & CStr(acceptedCount) & StringTable.jv(-265485293) & TextUtils.PluralEnding(acceptedCount) & StringTable.jv(-265484814), AppState.TrayNotice.InfoIcon, 8000)
                    AppState.ActivityLog.Write(CStr(acceptedCount) & StringTable.jv(-265485293) & TextUtils.PluralEnding(acceptedCount) & StringTable.jv(-265464274) & TextUtils.WasOrWere(CStr(acceptedCount)) & StringTable.jv(-265484854) & CStr(counteredCount) & StringTable.jv(-265485237) & TextUtils.PluralEnding(counteredCount) & StringTable.jv(-265464274) & TextUtils.WasOrWere(CStr(counteredCount)) & StringTable.jv(-265484836) & CStr(skippedCount) & StringTable.jv(-265485293) & TextUtils.PluralEnding(skippedCount) & StringTable.jv(-265485010), 2, -1)
                End If
            End If

        Next

        ' Reached only when every account row finishes without an early return.
        isRunning = False
    End Sub

    ''' <summary>
    ''' Scrapes one offer's page and decides what to do with it. Fields are read in a fixed order:
    ''' list price, amount, buyer, title, quantity and note. Any field that fails to parse skips the
    ''' offer with a logged reason. After that, either the token path runs, or a prompt may hold the
    ''' offer back, or the rule percentages choose to counter, only log, or accept.
    ''' </summary>
    Private Sub ProcessOffer(ByVal itemId As String, ByVal offerId As String, ByVal accountName As String)
        Dim offerHtml As String
        Dim startPos As Integer
        Dim endPos As Integer
        Dim ruleIndex As Integer
        Dim listPrice As String = Nothing
        Dim offerAmount As String = Nothing
        Dim buyerId As String = Nothing
        Dim quantity As Integer
        Dim offerPercent As Integer
        Dim formToken As String = Nothing
        Dim acceptPercent As Single
        Dim minimumPercent As Single
        Dim itemTitle As String = Nothing
        Dim offerNote As String
        Dim counterMessage As String
        Dim logLine As Integer = 0
        Dim errorText As String
        Dim requestUrl As String
        ' Set only when the list price is read in full through the first layout's markers. Every
        ' later field is then read with that layout's markers and offsets.
        Dim isNewLayout As Boolean = False

        offerHtml = HttpFetcher.FetchPage(StringTable.jv(-265484995) & itemId & StringTable.jv(-265484335) & offerId, accountName)

        ' If the first marker is found but a later step fails, isNewLayout stays False and
        ' listPrice stays Nothing. Val reads Nothing as 0, so the offer is skipped just below.
        startPos = InStr(1, offerHtml, StringTable.jv(-265484941))
        If startPos > 0 Then
            startPos = InStr(startPos, offerHtml, StringTable.jv(-265484976))
            If startPos > 0 Then
                endPos = InStr(startPos, offerHtml, StringTable.jv(-265483606))
                If endPos > 0 Then
                    ' The value starts three characters after the second marker. PriceDigits
                    ' reduces it to a plain number for Val and for FindBestRow's exact price
                    ' comparison.
                    listPrice = Mid(offerHtml, startPos + 3, endPos - startPos - 3)
                    listPrice = TextUtils.PriceDigits(listPrice)
                    isNewLayout = True
                End If
            End If
        Else
            startPos = InStr(1, offerHtml, StringTable.jv(-265483611))
            If startPos > 0 Then
                startPos = InStr(startPos, offerHtml, StringTable.jv(-265483633))
                If startPos > 0 Then
                    endPos = InStr(startPos, offerHtml, StringTable.jv(-265483631))
                    If endPos > 0 Then
                        ' The same idea for the other layout, with the value starting eleven
                        ' characters in.
                        listPrice = Mid(offerHtml, startPos + 11, endPos - startPos - 11)
                        listPrice = TextUtils.PriceDigits(listPrice)
                    End If
                End If
            End If
        End If

        ' Val of Nothing, or of text with no leading digits, is 0. So any failure to read the
        ' price, as well as a zero price, skips the offer. This also keeps the division by
        ' listPrice further down from seeing 0.
        If Val(listPrice) = 0 Then
            skippedCount += 1
            AppState.ActivityLog.Write(AppState.OfferIndent & StringTable.jv(-265483537), 3, -1)
            errorText = TextUtils.TextAfter(StringTable.jv(-265483561), offerHtml)
            AppState.ActivityLog.Write(AppState.OfferIndent & StringTable.jv(-265483720) & errorText, 3, -1)
            AppState.ActivityLog.Write(StringTable.jv(-265462266), 3, logLine)
            Return
        End If

        If isNewLayout Then
            ' Two markers can start the amount, and the second is used only when both are present
            ' and it comes first. With the first at 900 and the second at 400, the search starts
            ' at 400. With the first missing, nothing is read even if the second exists.
            startPos = InStr(1, offerHtml, StringTable.jv(-265483754))
            endPos = InStr(1, offerHtml, StringTable.jv(-265483653))
            If startPos > endPos And endPos > 0 Then
                startPos = endPos
            End If
            If startPos > 0 Then
                startPos = InStr(startPos, offerHtml, StringTable.jv(-265484518))
                If startPos > 0 Then
                    endPos = InStr(startPos, offerHtml, StringTable.jv(-265483705))
                    If endPos > 0 Then
                        ' Takes the text between the delimiter and the end marker, skipping two
                        ' characters. If the delimiter occurs again inside that text, only what
                        ' follows it is kept.
                        offerAmount = Mid(offerHtml, startPos + 2, endPos - startPos - 2)
                        startPos = InStr(1, offerAmount, StringTable.jv(-265484518))
                        If startPos > 0 Then
                            offerAmount = Mid(offerAmount, startPos + 2)
                        End If
                        offerAmount = TextUtils.PriceDigits(offerAmount)
                    End If
                End If
            End If
        Else
            ' Uses the same start rule as the other layout. The value is then read starting eleven
            ' characters after a further marker.
            startPos = InStr(1, offerHtml, StringTable.jv(-265483696))
            endPos = InStr(1, offerHtml, StringTable.jv(-265483356))
            If startPos > endPos And endPos > 0 Then
                startPos = endPos
            End If
            If startPos > 0 Then
                startPos = InStr(startPos, offerHtml, StringTable.jv(-265484518))
                If startPos > 0 Then
                    startPos = InStr(startPos, offerHtml, StringTable.jv(-265483633))
                    If startPos > 0 Then
                        endPos = InStr(startPos, offerHtml, StringTable.jv(-265483631))
                        If endPos > 0 Then
                            offerAmount = Mid(offerHtml, startPos + 11, endPos - startPos - 11)
                            offerAmount = TextUtils.PriceDigits(offerAmount)
                        End If
                    End If
                End If
            End If
        End If

        ' A zero or unreadable amount skips the offer. A nonzero amount is later divided by the
        ' quantity and compared with the list price.
        If Val(offerAmount) = 0 Then
            skippedCount += 1
            AppState.ActivityLog.Write(AppState.OfferIndent & StringTable.jv(-265483377), 3, -1)
            errorText = TextUtils.TextAfter(StringTable.jv(-265483561), offerHtml)
            AppState.ActivityLog.Write(AppState.OfferIndent & StringTable.jv(-265483720) & errorText, 3, -1)
            AppState.ActivityLog.Write(StringTable.jv(-265462266), 3, logLine)
            Return
        End If

        If isNewLayout Then
            ' In this layout the buyer id begins 19 characters after the marker and ends at the
            ' next occurrence of the end string.
            startPos = InStr(1, offerHtml, StringTable.jv(-265483278))
            If startPos > 0 Then
                endPos = InStr(startPos, offerHtml, StringTable.jv(-265464274))
                If endPos > 0 Then
                    buyerId = Mid(offerHtml, startPos + 19, endPos - startPos - 19)
                End If
            End If
        Else
            ' In this layout InStrRev searches backwards from the end marker for a delimiter. The
            ' buyer id is the trimmed text between the two, cut at the first occurrence of the
            ' same end string used by the other layout.
            startPos = InStr(1, offerHtml, StringTable.jv(-265483300))
            If startPos > 0 Then
                endPos = InStr(startPos, offerHtml, StringTable.jv(-265483470))
                If endPos > 0 Then
                    startPos = InStrRev(offerHtml, StringTable.jv(-265483505), endPos)
                    If startPos > 0 Then
                        buyerId = Mid(offerHtml, startPos + 1, endPos - startPos - 1).Trim()
                        startPos = InStr(1, buyerId, StringTable.jv(-265464274))
                        If startPos > 0 Then
                            buyerId = Left(buyerId, startPos - 1)
                        End If
                    End If
                End If
            End If
        End If

        ' String.Empty here also catches Nothing, which is what buyerId still holds if any search
        ' above failed.
        If buyerId = String.Empty Then
            skippedCount += 1
            AppState.ActivityLog.Write(AppState.OfferIndent & StringTable.jv(-265483513), 3, -1)
            errorText = TextUtils.TextAfter(StringTable.jv(-265483561), offerHtml)
            AppState.ActivityLog.Write(AppState.OfferIndent & StringTable.jv(-265483720) & errorText, 3, -1)
            AppState.ActivityLog.Write(StringTable.jv(-265462266), 3, logLine)
            Return
        End If

        If isNewLayout Then
            ' The title marker is built around the item id, so only this item's title is read.
            startPos = InStr(1, offerHtml, StringTable.jv(-265483456) & itemId & StringTable.jv(-265483428))
            If startPos > 0 Then
                startPos = InStr(startPos, offerHtml, StringTable.jv(-265484518))
                If startPos > 0 Then
                    endPos = InStr(startPos, offerHtml, StringTable.jv(-265484125))
                    If endPos > 0 Then
                        itemTitle = Mid(offerHtml, startPos + 2, endPos - startPos - 2)
                    End If
                End If
            End If
        Else
            startPos = InStr(1, offerHtml, StringTable.jv(-265484558))
            If startPos > 0 Then
                startPos = InStr(startPos, offerHtml, StringTable.jv(-265484518))
                If startPos > 0 Then
                    endPos = InStr(startPos, offerHtml, StringTable.jv(-265484097))
                    If endPos > 0 Then
                        itemTitle = Mid(offerHtml, startPos + 2, endPos - startPos - 2)
                    End If
                End If
            End If
        End If
        ' Entities are decoded before the title is logged, shown in the prompt and matched by
        ' FindBestRow. A title that was never found stays Nothing and is caught by the empty test.
        itemTitle = System.Web.HttpUtility.HtmlDecode(itemTitle)
        If itemTitle = String.Empty Then
            skippedCount += 1
            AppState.ActivityLog.Write(AppState.OfferIndent & StringTable.jv(-265484150), 3, -1)
            errorText = TextUtils.TextAfter(StringTable.jv(-265483561), offerHtml)
            AppState.ActivityLog.Write(AppState.OfferIndent & StringTable.jv(-265483720) & errorText, 3, -1)
            AppState.ActivityLog.Write(StringTable.jv(-265462266), 3, logLine)
            Return
        End If

        ' Quantity defaults to 1 when its markers are absent. When it is read, Val takes the
        ' leading number and CInt rounds halves to even, so 2.5 would become 2.
        quantity = 1
        startPos = InStr(1, offerHtml, StringTable.jv(-265484510))
        If startPos > 0 Then
            startPos = InStr(startPos, offerHtml, StringTable.jv(-265484057))
            If startPos > 0 Then
                If isNewLayout Then
                    startPos = InStr(startPos, offerHtml, StringTable.jv(-265484087))
                    If startPos > 0 Then
                        endPos = InStr(startPos, offerHtml, StringTable.jv(-265484072))
                        If endPos > 0 Then
                            quantity = CInt(Val(Mid(offerHtml, startPos + 8, endPos - startPos - 8)))
                        End If
                    End If
                Else
                    startPos = InStr(startPos, offerHtml, StringTable.jv(-265484518))
                    If startPos > 0 Then
                        endPos = InStr(startPos, offerHtml, StringTable.jv(-265484072))
                        If endPos > 0 Then
                            quantity = CInt(Val(Mid(offerHtml, startPos + 2, endPos - startPos - 2)))
                        End If
                    End If
                End If
            End If
        End If
        ' A zero or negative quantity is skipped, which also keeps the per-unit division below
        ' from dividing by 0.
        If quantity <= 0 Then
            skippedCount += 1
            AppState.ActivityLog.Write(AppState.OfferIndent & StringTable.jv(-265484080), 3, -1)
            errorText = TextUtils.TextAfter(StringTable.jv(-265483561), offerHtml)
            AppState.ActivityLog.Write(AppState.OfferIndent & StringTable.jv(-265483720) & errorText, 3, -1)
            AppState.ActivityLog.Write(StringTable.jv(-265462266), 3, logLine)
            Return
        End If

        offerNote = String.Empty
        ' The note marker is looked for in a lowercased copy, but the position is then used on the
        ' original page. This relies on lowercasing keeping the length of the text.
        startPos = InStr(1, offerHtml.ToLower(), StringTable.jv(-265484282))
        If startPos > 0 Then
            If isNewLayout Then
                startPos = InStr(startPos, offerHtml, StringTable.jv(-265484518))
                If startPos > 0 Then
                    endPos = InStr(startPos, offerHtml, StringTable.jv(-265483705))
                    If endPos > 0 Then
                        offerNote = Mid(offerHtml, startPos + 2, endPos - startPos - 2)
                    End If
                End If
            Else
                startPos = InStr(startPos, offerHtml, StringTable.jv(-265484518))
                If startPos > 0 Then
                    endPos = InStr(startPos, offerHtml, StringTable.jv(-265484072))
                    If endPos > 0 Then
                        offerNote = Mid(offerHtml, startPos + 2, endPos - startPos - 2).Trim()
                    End If
                End If
            End If
            ' A note equal to this fixed text is treated as no note, so it cannot trigger the
            ' prompt below.
            If offerNote = StringTable.jv(-265484177) Then
                offerNote = String.Empty
            End If
        ElseIf Not (gudsAuction.Tables(StringTable.jv(-265465574)).Rows(0)(StringTable.jv(-265463023)) = StringTable.jv(-265479845)) Then
            skippedCount += 1
            AppState.ActivityLog.Write(AppState.OfferIndent & StringTable.jv(-265484168), 3, -1)
            AppState.ActivityLog.Write(AppState.OfferIndent & StringTable.jv(-265484203), 3, -1)
            errorText = TextUtils.TextAfter(StringTable.jv(-265483561), offerHtml)
            AppState.ActivityLog.Write(AppState.OfferIndent & StringTable.jv(-265483720) & errorText, 3, -1)
            AppState.ActivityLog.Write(StringTable.jv(-265462266), 3, logLine)
            Return
        End If

        ' Everything from here works per unit. An offer of 45 for quantity 3 becomes 15, and with
        ' a list price of 20, offerPercent is CInt(75) = 75; CInt rounds halves to even, so 62.5
        ' gives 62. The reformatted amount is also what IsOfferRecorded compares and what the
        ' accept request sends.
        Dim unitAmount As Double = CDbl(offerAmount) / quantity
        offerAmount = unitAmount.ToString(StringTable.jv(-265483788))
        offerPercent = CInt(Val(offerAmount) / Val(listPrice) * 100)
        AppState.ActivityLog.ShowLatest()

        ' Later status writes for this offer target this line.
        logLine = AppState.ActivityLog.Write(StringTable.jv(-265483826) & buyerId & StringTable.jv(-265483824) & itemId & StringTable.jv(-265483999) & itemTitle & StringTable.jv(-265483974), 1, -1)

        ' When this options flag is set, the offer never reaches the prompt or the rules, because
        ' every branch of this block returns.
        If gudsAuction.Tables(StringTable.jv(-265465574)).Rows(0)(StringTable.jv(-265463008)) = True Then
            startPos = InStr(1, offerHtml, StringTable.jv(-265483978))
            If startPos > 0 Then
                endPos = InStr(startPos, offerHtml, StringTable.jv(-265484518))
                If endPos > 0 Then
                    ' The token starts 13 characters after its marker and runs to the next
                    ' delimiter.
                    formToken = Mid(offerHtml, startPos + 13, endPos - startPos - 13)
                    If formToken = String.Empty Then
                        skippedCount += 1
                        AppState.ActivityLog.Write(AppState.OfferIndent & StringTable.jv(-265484006), 3, -1)
                        errorText = TextUtils.TextAfter(StringTable.jv(-265483561), offerHtml)
                        AppState.ActivityLog.Write(AppState.OfferIndent & StringTable.jv(-265483720) & errorText, 3, -1)
                        AppState.ActivityLog.Write(StringTable.jv(-265462266), 3, logLine)
                        Return
                    End If
                End If
            End If

            ' With sending allowed, this is a two-request exchange: the first response supplies a
            ' second token, which the second request must carry.
            If Not gudsAuction.Tables(StringTable.jv(-265465574)).Rows(0)(StringTable.jv(-265462868)) Then
                requestUrl = StringTable.jv(-265483958) & itemId & StringTable.jv(-265482620) & formToken & StringTable.jv(-265482603) & offerId
                offerHtml = HttpFetcher.FetchPage(requestUrl, accountName)
                Dim responseToken As String = String.Empty
                Dim lowerHtml As String
                lowerHtml = offerHtml.ToLower()
                ' Positions are found in the lowercased copy, but the token is cut from the
                ' original response. It starts seven characters past the second marker and is
                ' trimmed.
                startPos = InStr(1, lowerHtml, StringTable.jv(-265482521))
                If startPos > 0 Then
                    endPos = InStr(startPos, lowerHtml, StringTable.jv(-265462621))
                    If endPos > 0 Then
                        Dim tokenEnd As Integer
                        tokenEnd = InStr(endPos + 7, lowerHtml, StringTable.jv(-265462608))
                        If tokenEnd > 0 Then
                            responseToken = Mid(offerHtml, endPos + 7, tokenEnd - endPos - 7).Trim()
                        End If
                    End If
                End If

                requestUrl = StringTable.jv(-265482552) & itemId & StringTable.jv(-265482738) & formToken & StringTable.jv(-265484335) & offerId & StringTable.jv(-265482722) & responseToken
                offerHtml = HttpFetcher.FetchPage(requestUrl, accountName)
                ' Success here writes a line but raises no tally, so it does not appear in the
                ' per-account summary counts.
                If InStr(1, offerHtml, StringTable.jv(-265482646)) > 0 Then
                    AppState.ActivityLog.Write(AppState.OfferIndent & StringTable.jv(-265482639), 1, -1)
                    '<--- Write to Activity Log --->
                    AppState.ActivityLog.Write(StringTable.jv(-265461781), 1, logLine)
                    Return
                End If
                skippedCount += 1
                AppState.ActivityLog.Write(AppState.OfferIndent & StringTable.jv(-265482321), 1, -1)
                errorText = TextUtils.TextAfter(StringTable.jv(-265483561), offerHtml)
                AppState.ActivityLog.Write(AppState.OfferIndent & StringTable.jv(-265483720) & errorText, 3, -1)
                AppState.ActivityLog.Write(StringTable.jv(-265462266), 3, logLine)
                Return
            End If
            '<--- Write to Activity Log --->
            AppState.ActivityLog.Write(AppState.OfferIndent & StringTable.jv(-265482351), 1, -1)
            AppState.ActivityLog.Write(StringTable.jv(-265461781), 1, logLine)
            Return
        End If

        ' A prompt is raised only for an offer that carries a note, when the options row allows
        ' prompts, and when no earlier Yes for this buyer, item and per-unit amount is on record.
        If offerNote <> String.Empty And gudsAuction.Tables(StringTable.jv(-265465574)).Rows(0)(StringTable.jv(-265463224)) = True Then
            If IsOfferRecorded(itemId, buyerId, offerAmount) = False Then
                '<--- Check offered amounts --->
                Dim offerPrompt As New CounterOffer.cMessageBox()
                ' No is made the default choice.
                offerPrompt.DefaultNo = True
                offerPrompt.Display(buyerId & StringTable.jv(-265482452) & offerAmount & StringTable.jv(-265483824) & itemId & StringTable.jv(-265482487) & itemTitle & StringTable.jv(-265482493) & listPrice & StringTable.jv(-265482465) & offerNote & StringTable.jv(-265482431), MsgBoxStyle.YesNo, StringTable.jv(-265483086), 30)
                ' Spins, pumping messages, until the prompt reports a non-zero result.
                Do
                    Application.DoEvents()
                Loop While offerPrompt.Results = 0
                ' Yes records the offer and leaves it untouched for now. On the next run
                ' IsOfferRecorded finds the row, the prompt is skipped and the offer goes through
                ' the rules. Once PurgeOldRows drops the row after ten days, the prompt can appear
                ' again.
                If offerPrompt.Results = vbYes Then
                    Dim recordRow As DataRow
                    recordRow = gudsAuction.Tables(StringTable.jv(-265463241)).NewRow()
                    recordRow(StringTable.jv(-265463269)) = itemId
                    recordRow(StringTable.jv(-265463130)) = buyerId
                    recordRow(StringTable.jv(-265463188)) = offerAmount
                    recordRow(StringTable.jv(-265463171)) = Now
                    gudsAuction.Tables(StringTable.jv(-265463241)).Rows.Add(recordRow)
                    Return
                ElseIf offerPrompt.Results = vbNo Then
                    ' No skips the offer and counts it as skipped.
                    skippedCount += 1
                    AppState.ActivityLog.Write(AppState.OfferIndent & StringTable.jv(-265483132), 3, -1)
                    '<--- Write to Activity Log --->
                    AppState.ActivityLog.Write(StringTable.jv(-265462266), 3, logLine)
                    Return
                Else
                    '<--- Write to Activity Log --->
                    AppState.ActivityLog.Write(StringTable.jv(-265483046), 3, logLine)
                    Return
                End If
            End If
        End If

        ' The list price, already reduced by PriceDigits, is what a rule's price must equal.
        ruleIndex = FindBestRow(itemTitle, listPrice)
        If ruleIndex = -1 Then
            acceptPercent = Val(gudsAuction.Tables(StringTable.jv(-265465574)).Rows(0)(StringTable.jv(-265463254)))
            ' No rule matched, so the accept percentage and the counter message come from the
            ' options row. The message passes through a late-bound HttpUtility member before it is
            ' used.
            counterMessage = CStr(NewLateBinding.LateGet(Nothing, GetType(System.Web.HttpUtility), StringTable.jv(-265483230), New Object() {gudsAuction.Tables(StringTable.jv(-265465574)).Rows(0)(StringTable.jv(-265463052))}, Nothing, Nothing, Nothing))
        Else
            acceptPercent = Val(gudsAuction.Tables(StringTable.jv(-265463152)).Rows(ruleIndex)(StringTable.jv(-265463254)))
            counterMessage = CStr(NewLateBinding.LateGet(Nothing, GetType(System.Web.HttpUtility), StringTable.jv(-265483230), New Object() {gudsAuction.Tables(StringTable.jv(-265463152)).Rows(ruleIndex)(StringTable.jv(-265463052))}, Nothing, Nothing, Nothing))
        End If
        ' Percentages outside 1 to 100, including 0 from an empty or unreadable value, skip the
        ' offer rather than accept or counter it.
        If acceptPercent < 1 Or acceptPercent > 100 Then
            skippedCount += 1
            AppState.ActivityLog.Write(AppState.OfferIndent & StringTable.jv(-265483214), 3, -1)
            errorText = TextUtils.TextAfter(StringTable.jv(-265483561), offerHtml)
            AppState.ActivityLog.Write(AppState.OfferIndent & StringTable.jv(-265483720) & errorText, 3, -1)
            AppState.ActivityLog.Write(StringTable.jv(-265462266), 3, logLine)
            Return
        End If
        minimumPercent = Val(gudsAuction.Tables(StringTable.jv(-265465574)).Rows(0)(StringTable.jv(-265462845)))
        If minimumPercent < 1 Or minimumPercent > 100 Then
            skippedCount += 1
            AppState.ActivityLog.Write(AppState.OfferIndent & StringTable.jv(-265483151), 3, -1)
            errorText = TextUtils.TextAfter(StringTable.jv(-265483561), offerHtml)
            AppState.ActivityLog.Write(AppState.OfferIndent & StringTable.jv(-265483720) & errorText, 3, -1)
            AppState.ActivityLog.Write(StringTable.jv(-265462266), 3, logLine)
            Return
        End If

        ' There are three outcomes. With accept at 90 and minimum at 70, an offer at 60% is
        ' countered, one at 75% is only logged, and one at 95% is accepted. When the minimum is
        ' not below the accept percentage, the middle band is empty and everything under accept is
        ' countered.
        If offerPercent < acceptPercent And offerPercent < minimumPercent Then
            '<--- Given Counter Offer --->
            Dim counterAmount As Double = Math.Round(Val(listPrice) * (acceptPercent / 100), 2)
            If gudsAuction.Tables(StringTable.jv(-265465574)).Rows(0)(StringTable.jv(-265462853)) = True Then
                counterAmount = Math.Round(counterAmount)
            End If
            ' This can happen only when the rounded result is 0. For example, 0.40 at 100% becomes
            ' 0 once rounded to a whole amount.
            If counterAmount <= 0 Then
                skippedCount += 1
                AppState.ActivityLog.Write(AppState.OfferIndent & StringTable.jv(-265482832), 3, -1)
                errorText = TextUtils.TextAfter(StringTable.jv(-265483561), offerHtml)
                AppState.ActivityLog.Write(AppState.OfferIndent & StringTable.jv(-265483720) & errorText, 3, -1)
                AppState.ActivityLog.Write(StringTable.jv(-265462266), 3, logLine)
                Return
            End If

            If Not gudsAuction.Tables(StringTable.jv(-265465574)).Rows(0)(StringTable.jv(-265462868)) Then
                ' The quantity is sent alongside the per-unit counter amount.
                requestUrl = StringTable.jv(-265482779) & itemId & StringTable.jv(-265483000) & CStr(quantity) & StringTable.jv(-265482983) & CStr(counterAmount) & StringTable.jv(-265482985) & counterMessage & StringTable.jv(-265482905) & offerId & StringTable.jv(-265482914)

                Dim messageDropped As Boolean = False
RetryAlt:
                offerHtml = HttpFetcher.FetchPage(requestUrl, accountName)
                ' When the response carries this marker, the request is rebuilt without the
                ' counter message and fetched once more.
                If Not messageDropped And InStr(1, offerHtml.ToLower(), StringTable.jv(-265473396)) > 0 Then
                    ' The flag limits the retry to one. A second response that still carries the
                    ' marker falls through to the success test instead of looping.
                    messageDropped = True
                    requestUrl = StringTable.jv(-265482779) & itemId & StringTable.jv(-265483000) & CStr(quantity) & StringTable.jv(-265482983) & CStr(counterAmount) & StringTable.jv(-265482905) & offerId & StringTable.jv(-265482914)
                    AppState.ActivityLog.Write(AppState.OfferIndent & StringTable.jv(-265473298), 1, -1)
                    GoTo RetryAlt
                End If

                ' Only the success marker counts as countered. Any other response is counted as
                ' skipped, with its error text logged.
                If InStr(1, offerHtml, StringTable.jv(-265473490)) > 0 Then
                    counteredCount += 1
                    AppState.ActivityLog.Write(AppState.OfferIndent & StringTable.jv(-265473523) & offerAmount & StringTable.jv(-265473519) & CStr(quantity) & StringTable.jv(-265473429) & CStr(offerPercent) & StringTable.jv(-265473436) & counterAmount.ToString(StringTable.jv(-265483788)) & StringTable.jv(-265473519) & CStr(quantity) & StringTable.jv(-265473429) & CStr(acceptPercent) & StringTable.jv(-265473446), 1, -1)
                    '<--- Write to Activity Log --->
                    AppState.ActivityLog.Write(StringTable.jv(-265461781), 1, logLine)
                    Return
                End If
                skippedCount += 1
                AppState.ActivityLog.Write(AppState.OfferIndent & StringTable.jv(-265473523) & offerAmount & StringTable.jv(-265473519) & CStr(quantity) & StringTable.jv(-265473429) & CStr(offerPercent) & StringTable.jv(-265473436) & counterAmount.ToString(StringTable.jv(-265483788)) & StringTable.jv(-265473519) & CStr(quantity) & StringTable.jv(-265473429) & CStr(acceptPercent) & StringTable.jv(-265473092), 1, -1)
                errorText = TextUtils.TextAfter(StringTable.jv(-265483561), offerHtml)
                AppState.ActivityLog.Write(AppState.OfferIndent & StringTable.jv(-265483720) & errorText, 3, -1)
                '<--- Write to Activity Log --->
                AppState.ActivityLog.Write(StringTable.jv(-265462266), 3, logLine)
                Return
            End If
            ' With sending suppressed, the decision is counted as countered even though no request
            ' was made.
            counteredCount += 1
            AppState.ActivityLog.Write(AppState.OfferIndent & StringTable.jv(-265473523) & offerAmount & StringTable.jv(-265473519) & CStr(quantity) & StringTable.jv(-265473429) & CStr(offerPercent) & StringTable.jv(-265473436) & counterAmount.ToString(StringTable.jv(-265483788)) & StringTable.jv(-265473519) & CStr(quantity) & StringTable.jv(-265473429) & CStr(acceptPercent) & StringTable.jv(-265473134), 1, -1)
            '<--- Write to Activity Log --->
            AppState.ActivityLog.Write(StringTable.jv(-265461781), 1, logLine)
            Return
        End If

        ' This is the middle band: the offer is logged and its line marked, but nothing is sent or
        ' counted.
        If offerPercent < acceptPercent And offerPercent >= minimumPercent Then
            AppState.ActivityLog.Write(AppState.OfferIndent & StringTable.jv(-265473523) & offerAmount & StringTable.jv(-265473519) & CStr(quantity) & StringTable.jv(-265473429) & CStr(offerPercent) & StringTable.jv(-265473063) & CStr(minimumPercent) & StringTable.jv(-265473227), 1, -1)
            AppState.ActivityLog.Write(StringTable.jv(-265461781), 1, logLine)
        End If

        If offerPercent >= acceptPercent Then
            '<--- Got Counter Offer --->
            startPos = InStr(1, offerHtml, StringTable.jv(-265473176))
            If startPos > 0 Then
                endPos = InStr(startPos, offerHtml, StringTable.jv(-265484518))
                If endPos > 0 Then
                    formToken = Mid(offerHtml, startPos + 22, endPos - startPos - 22)
                    If formToken = String.Empty Then
                        skippedCount += 1
                        AppState.ActivityLog.Write(AppState.OfferIndent & StringTable.jv(-265484006), 3, -1)
                        errorText = TextUtils.TextAfter(StringTable.jv(-265483561), offerHtml)
                        AppState.ActivityLog.Write(AppState.OfferIndent & StringTable.jv(-265483720) & errorText, 3, -1)
                        AppState.ActivityLog.Write(StringTable.jv(-265462266), 3, logLine)
                        Return
                    End If

                    If Not gudsAuction.Tables(StringTable.jv(-265465574)).Rows(0)(StringTable.jv(-265462868)) Then
                        ' The accept request carries the per-unit offer amount, the quantity, the
                        ' offer id and the token.
                        offerHtml = HttpFetcher.FetchPage(StringTable.jv(-265473163) & itemId & StringTable.jv(-265483000) & CStr(quantity) & StringTable.jv(-265482983) & offerAmount & StringTable.jv(-265473910) & offerId & StringTable.jv(-265473900) & formToken & StringTable.jv(-265473820), accountName)
                        If InStr(1, offerHtml, StringTable.jv(-265473831)) > 0 Then
                            acceptedCount += 1
                            ' The logged accept figure is recomputed from the list price and
                            ' percentage, rounded to cents without the whole-amount option.
                            AppState.ActivityLog.Write(AppState.OfferIndent & StringTable.jv(-265473523) & offerAmount & StringTable.jv(-265473519) & CStr(quantity) & StringTable.jv(-265473429) & CStr(offerPercent) & StringTable.jv(-265474016) & Math.Round(Val(listPrice) * (acceptPercent / 100), 2).ToString(StringTable.jv(-265483788)) & StringTable.jv(-265473519) & CStr(quantity) & StringTable.jv(-265473429) & CStr(acceptPercent) & StringTable.jv(-265474021), 1, -1)
                            '<--- Write to Activity Log --->
                            AppState.ActivityLog.Write(StringTable.jv(-265461781), 1, logLine)
                            Return
                        End If
                        skippedCount += 1
                        AppState.ActivityLog.Write(AppState.OfferIndent & StringTable.jv(-265473523) & offerAmount & StringTable.jv(-265473519) & CStr(quantity) & StringTable.jv(-265473429) & CStr(offerPercent) & StringTable.jv(-265474016) & Math.Round(Val(listPrice) * (acceptPercent / 100), 2).ToString(StringTable.jv(-265483788)) & StringTable.jv(-265473519) & CStr(quantity) & StringTable.jv(-265473429) & CStr(acceptPercent) & StringTable.jv(-265473925), 3, -1)
                        errorText = TextUtils.TextAfter(StringTable.jv(-265483561), offerHtml)
                        AppState.ActivityLog.Write(AppState.OfferIndent & StringTable.jv(-265483720) & errorText, 3, -1)
                        '<--- Write to Activity Log --->
                        AppState.ActivityLog.Write(StringTable.jv(-265462266), 3, logLine)
                        Return
                    End If
                    ' With sending suppressed, the offer is counted as accepted even though no
                    ' request was made.
                    acceptedCount += 1
                    AppState.ActivityLog.Write(AppState.OfferIndent & StringTable.jv(-265473523) & offerAmount & StringTable.jv(-265473519) & CStr(quantity) & StringTable.jv(-265473429) & CStr(offerPercent) & StringTable.jv(-265474016) & Math.Round(Val(listPrice) * (acceptPercent / 100), 2).ToString(StringTable.jv(-265483788)) & StringTable.jv(-265473519) & CStr(quantity) & StringTable.jv(-265473429) & CStr(acceptPercent) & StringTable.jv(-265473953), 1, -1)
                    '<--- Write to Activity Log --->
                    AppState.ActivityLog.Write(StringTable.jv(-265461781), 1, logLine)
                End If
            End If
        End If

    End Sub

End Module
