''' <summary>
''' Checks the data file round trip in modGlobals. A first load with no file builds one settings row
''' of defaults, a save and reload keeps rules, settings, accounts and offers, and PurgeOldRows
''' drops offers by age. Each test calls UseNewDataFile first and then works on the shared
''' gudsAuction.
''' </summary>
Public Class DataStoreTests

    ''' <summary>
    ''' Row 0 of the settings table; with no file, LoadAuctionDataset adds exactly one row, which
    ''' the first test checks.
    ''' </summary>
    Private Shared ReadOnly Property Settings As DataRow
        Get
            Return gudsAuction.Tables(gsSETTINGS).Rows(0)
        End Get
    End Property

    <Fact>
    Public Sub NoFileGivesOneSettingsRowOfDefaults()
        UseNewDataFile()
        Assert.Equal(1, gudsAuction.Tables(gsSETTINGS).Rows.Count)
        ' The columns are Single, so the expected literals carry F; a boxed Double 80.0 would not
        ' equal the boxed Single.
        Assert.Equal(80.0F, Settings(gsPERCENTAGE_DISCOUNT))
        Assert.Equal(60.0F, Settings(StringTable.jv(-265462845)))
        Assert.Equal(String.Empty, Settings(gsBEST_OFFER_MESSAGE))
        For Each flag As Integer In {-265462853, -265462868, -265463224, -265463008}
            Assert.Equal(False, Settings(StringTable.jv(flag)))
        Next
        Assert.Equal(StringTable.jv(-265479845), Settings(StringTable.jv(-265463023)))
    End Sub

    <Fact>
    Public Sub RulesSettingsAndOffersComeBackOnTheNextLoad()
        UseNewDataFile()
        Dim key As String = NewDatasetEntry()
        ' Values follow the column order LoadAuctionDataset sets: gsKEY, gsAUCTION,
        ' gsPERCENTAGE_DISCOUNT, gsBEST_OFFER_MESSAGE, then the extra "Key" column holding the
        ' GUID that finds the row after reload.
        gudsAuction.Tables(gsAUCTION_SPECIFIC).Rows.Add("red shoes", "25.00", 75.0F, "thanks", key)
        Settings(gsPERCENTAGE_DISCOUNT) = 85.0F
        Settings(StringTable.jv(-265462868)) = True
        AddAccount("seller1")
        Dim offered As Date = Now.AddDays(-3)
        gudsAuction.Tables(StringTable.jv(-265463241)).Rows.Add("item1", "buyer1", "12.50", offered)
        UpdateAuctionDataset()

        ' Dropping the dataset makes the asserts see only what ReadXml brings back from the file
        ' with its written schema.
        gudsAuction = Nothing
        LoadAuctionDataset()

        Dim rule As DataRow = gudsAuction.Tables(gsAUCTION_SPECIFIC).Rows(FindStringInDataset(gsAUCTION_SPECIFIC, "Key", key))
        Assert.Equal({"red shoes", "25.00", "thanks"}, {rule(gsKEY), rule(gsAUCTION), rule(gsBEST_OFFER_MESSAGE)})
        Assert.Equal(75.0F, rule(gsPERCENTAGE_DISCOUNT))
        Assert.Equal(85.0F, Settings(gsPERCENTAGE_DISCOUNT))
        Assert.Equal(True, Settings(StringTable.jv(-265462868)))
        Assert.Equal("seller1", gudsAuction.Tables(StringTable.jv(-265463126)).Rows(0)(StringTable.jv(-265463130)))
        Assert.Equal(offered, gudsAuction.Tables(StringTable.jv(-265463241)).Rows(0)(StringTable.jv(-265463171)))
    End Sub

    <Fact>
    Public Sub PurgeOldRowsDeletesOffersOlderThanTenDays()
        UseNewDataFile()
        Dim offers As DataTable = gudsAuction.Tables(StringTable.jv(-265463241))
        offers.Rows.Add("saved old", "buyer", "1.00", Now.AddDays(-11))
        offers.Rows.Add("saved new", "buyer", "1.00", Now.AddDays(-2))
        UpdateAuctionDataset()
        ' These rows come after the save, so they are still Added when PurgeOldRows runs, while
        ' the first two are Unchanged.
        offers.Rows.Add("added new", "buyer", "1.00", Now.AddDays(-10))
        offers.Rows.Add("added old", "buyer", "1.00", Now.AddDays(-30))

        PurgeOldRows()
        UpdateAuctionDataset()

        ' Per this result, offers 2 and 10 days old stay and those 11 and 30 days old go, whether
        ' saved or just added; sorting keeps row order out of the check.
        Assert.Equal({"added new", "saved new"}, offers.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r(0))).OrderBy(Function(t) t).ToArray())
    End Sub

End Class
