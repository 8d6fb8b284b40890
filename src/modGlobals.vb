''' <summary>
''' The one dataset that the processor, the rules dialogs and the settings form share, with the
''' names of its tables and columns, and its loading and saving.
''' </summary>
Module modGlobals

    Public gudsAuction As DataSet

    ' Rules table and its columns; the processor reads the same ones through the same ids.
    Public ReadOnly gsAUCTION_SPECIFIC As String = StringTable.jv(-265463152)
    Public ReadOnly gsKEY As String = StringTable.jv(-265463066)
    Public ReadOnly gsAUCTION As String = StringTable.jv(-265463077)
    Public ReadOnly gsPERCENTAGE_DISCOUNT As String = StringTable.jv(-265463254)
    Public ReadOnly gsBEST_OFFER_MESSAGE As String = StringTable.jv(-265463052)
    Public ReadOnly gsSETTINGS As String = StringTable.jv(-265465574)

    Public Const gsPERCENT As String = "%"
    Public Const gsADDRECORD As String = "Add Auction Specific Discount"
    Public Const gsMODIFYRECORD As String = "Modify Auction Specific Discount"

    ''' <summary>Key of the rule being edited; empty for a new rule or after a cancel.</summary>
    Public gsAUCTIONID As String = String.Empty

    Public gsDATAFILE As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "CounterOffer", "CounterOffer.xml")

    ''' <summary>
    ''' Index of the first row of the table whose column equals value, or -1. Rows marked deleted
    ''' are passed over.
    ''' </summary>
    Public Function FindStringInDataset(ByVal table As String, ByVal column As String, ByVal value As String) As Integer
        For rowIndex As Integer = 0 To gudsAuction.Tables(table).Rows.Count - 1
            With gudsAuction.Tables(table).Rows(rowIndex)
                If .RowState <> DataRowState.Deleted AndAlso CStr(.Item(column)) = value Then
                    Return rowIndex
                End If
            End With
        Next
        Return -1
    End Function

    Public Function NewDatasetEntry() As String
        Return Guid.NewGuid().ToString()
    End Function

    ''' <summary>Reads the data file, or builds the tables and one settings row of defaults.</summary>
    Public Sub LoadAuctionDataset()
        gudsAuction = New DataSet()
        If IO.File.Exists(gsDATAFILE) Then
            gudsAuction.ReadXml(gsDATAFILE, XmlReadMode.ReadSchema)
            Return
        End If

        With gudsAuction.Tables.Add(gsAUCTION_SPECIFIC).Columns
            .Add(gsKEY, GetType(String))
            .Add(gsAUCTION, GetType(String))
            .Add(gsPERCENTAGE_DISCOUNT, GetType(Single))
            .Add(gsBEST_OFFER_MESSAGE, GetType(String))
            .Add("Key", GetType(String))
        End With

        With gudsAuction.Tables.Add(gsSETTINGS)
            .Columns.Add(gsPERCENTAGE_DISCOUNT, GetType(Single))
            .Columns.Add(StringTable.jv(-265462845), GetType(Single))
            .Columns.Add(gsBEST_OFFER_MESSAGE, GetType(String))
            For Each flag As Integer In New Integer() {-265462853, -265462868, -265463224, -265463008}
                .Columns.Add(StringTable.jv(flag), GetType(Boolean))
            Next
            .Columns.Add(StringTable.jv(-265463023), GetType(String))
            .Rows.Add(80, 60, String.Empty, False, False, False, False, StringTable.jv(-265479845))
        End With

        gudsAuction.Tables.Add(StringTable.jv(-265463126)).Columns.Add(StringTable.jv(-265463130), GetType(String))

        With gudsAuction.Tables.Add(StringTable.jv(-265463241)).Columns
            .Add(StringTable.jv(-265463269), GetType(String))
            .Add(StringTable.jv(-265463130), GetType(String))
            .Add(StringTable.jv(-265463188), GetType(String))
            .Add(StringTable.jv(-265463171), GetType(DateTime))
        End With
    End Sub

    ''' <summary>Accepts the changes and writes the dataset with its schema to the data file.</summary>
    Public Sub UpdateAuctionDataset()
        gudsAuction.AcceptChanges()
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(gsDATAFILE))
        gudsAuction.WriteXml(gsDATAFILE, XmlWriteMode.WriteSchema)
    End Sub

End Module
