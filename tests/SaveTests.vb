''' <summary>
''' Checks Save and Close on the entry view against the rows committed to item_reorder_level, which
''' SavedLevels reads straight from the database rather than through the page. Each test shows
''' counter 1's sample month through ShowTests.ShowSampleMonth, edits repeater fields by their ctlNN
''' prefix, then presses a button. Rows appear by item name, so ctl00 is item 2 and ctl01 is item 1.
''' Saved levels are compared as text with item codes descending. The tests share database state,
''' and the assembly attribute runs them one at a time.
''' </summary>
Public Class SaveTests

    ''' <summary>The store counter's saved re-order levels as "item code: the five quantities".</summary>
    Private Shared Function SavedLevels(ByVal storeCounter As Integer) As List(Of String)
        Dim levels As New List(Of String)
        Using connection As New Npgsql.NpgsqlConnection("Host=127.0.0.1;Database=pharmacy;Username=pharmacy;Password=pharmacy"),
              command As New Npgsql.NpgsqlCommand("SELECT item_code || ': ' || concat_ws(',', min_qty, max_qty, reorder_min, reorder_medium, reorder_max) FROM item_reorder_level WHERE store_counter = @storeCounter ORDER BY item_code DESC", connection)
            command.Parameters.AddWithValue("storeCounter", storeCounter)
            connection.Open()
            Using reader As Npgsql.NpgsqlDataReader = command.ExecuteReader()
                While reader.Read()
                    levels.Add(reader.GetString(0))
                End While
            End Using
        End Using
        Return levels
    End Function

    <Fact>
    Public Sub SaveStoresEveryListedItemsLevelsForTheCounterAndReplacesThemOnTheNextSave()
        Dim otherCounter As List(Of String) = SavedLevels(2)
        Dim browser As Browser = ShowTests.ShowSampleMonth()
        ' Only item 2's minimum and re-order maximum change. Item 1 is still stored with its
        ' suggested 7,30,10,15,20, because every listed row is saved.
        browser.Press("btSave", "rptReorderUpdation$ctl00$txtMinStock=2", "rptReorderUpdation$ctl00$txtReorderMax=9")
        Assert.Equal({"Info: Data saved successfully"}, browser.Messages())
        Assert.NotNull(browser.Value("txtMinDays"))
        Assert.Equal({"2: 2,10,4,5,9", "1: 7,30,10,15,20"}, SavedLevels(1))

        browser = ShowTests.ShowSampleMonth()
        browser.Press("btSave", "rptReorderUpdation$ctl01$txtMaxStock=40")
        ' The second save replaces item 2's earlier edits with its suggestions and raises item 1's
        ' maximum to 40. Counter 2's rows are unaffected.
        Assert.Equal({"2: 3,10,4,5,7", "1: 7,40,10,15,20"}, SavedLevels(1))
        Assert.Equal(otherCounter, SavedLevels(2))
    End Sub

    <Fact>
    Public Sub ARowThatBreaksARuleIsNamedAndNothingIsSaved()
        Dim saved As List(Of String) = SavedLevels(1)
        Dim browser As Browser = ShowTests.ShowSampleMonth()
        browser.Press("btSave", "rptReorderUpdation$ctl01$txtReorderMax=31")
        ' Item 1's maximum stock is 30, so a re-order maximum of 31 breaks the rule and the whole
        ' save is refused.
        Assert.Equal({"Warning: (Item-Paracetamol 500 mg) Maximum stock must not be less than maximum reorder level"}, browser.Messages())
        Assert.Equal(saved, SavedLevels(1))

        browser = Browser.SignedIn("1")
        browser.Press("btnShow", browser.Tick("SYR"), "txtFromDate=01/11/2026", "txtToDate=30/11/2026")
        browser.Press("btSave", "rptReorderUpdation$ctl00$txtMinStock=99")
        Assert.Equal({"Warning: (Item-Children's cough syrup 100 ml) Maximum stock must be greater than minimum stock"}, browser.Messages())
        Assert.Equal(saved, SavedLevels(1))
    End Sub

    <Fact>
    Public Sub CloseGoesBackToTheSelectionWithoutSaving()
        Dim saved As List(Of String) = SavedLevels(1)
        Dim browser As Browser = ShowTests.ShowSampleMonth("txtMinDays=1")
        browser.Press("btnClose")
        Assert.Empty(browser.Messages())
        Assert.Equal("1", browser.Value("txtMinDays"))
        ' Close keeps the typed day value and empties the entry view.
        Assert.Empty(ShowTests.Rows(browser))
        Assert.Equal(saved, SavedLevels(1))
    End Sub

End Class
