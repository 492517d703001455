''' <summary>
''' Exercises the Show button, which turns the selection view of categories, dates and day values
''' into an entry view of items with suggested quantities. ShowSampleMonth signs in counter 1, ticks
''' two categories and posts November 2026 plus any extra changes; SaveTests reuses it. Rows reads
''' the entry view back through the repeater's ctlNN prefixes. A refused Show reports one message
''' and stays on the selection view, where txtMinDays exists and no rows do.
''' </summary>
Public Class ShowTests

    ''' <summary>Counter 1 signed in, Tablets and Capsules ticked, the sample's month typed.</summary>
    Friend Shared Function ShowSampleMonth(ByVal ParamArray changes() As String) As Browser
        Dim browser As Browser = Browser.SignedIn("1")
        ' Tick matches the HTML-encoded code, so a code with an apostrophe can be ticked. The
        ' changes come last, and Press applies them in order, so they override the dates.
        browser.Press("btnShow", {browser.Tick("TAB"), browser.Tick("D'CAP"), "txtFromDate=01/11/2026", "txtToDate=30/11/2026"}.Concat(changes).ToArray())
        Return browser
    End Function

    ''' <summary>Each row of the entry view as "item code: the five quantities".</summary>
    Friend Shared Function Rows(ByVal browser As Browser) As List(Of String)
        ' An empty list means the entry view is not on the page.
        Return (From row In Regex.Matches(browser.Html, "name=""(rptReorderUpdation\$ctl\d+\$)hdnItemcode""").Cast(Of Match)()
                Let prefix = row.Groups(1).Value
                Select browser.Value(prefix & "hdnItemcode") & ": " & String.Join(",", {"txtMinStock", "txtMaxStock", "txtReorderMin", "txtReorderMedium", "txtReorderMax"}.Select(Function(name) browser.Value(prefix & name)))).ToList()
    End Function

    <Fact>
    Public Sub ShowListsTheTickedCategoriesItemsSoldByTheCounterWithSuggestedQuantities()
        Dim browser As Browser = ShowSampleMonth()
        Assert.Empty(browser.Messages())
        ' With days 7,30,10,15,20 over 30 days, sales of 10 give 3,10,4,5,7, and sales of 30 give
        ' the day values themselves.
        Assert.Equal({"2: 3,10,4,5,7", "1: 7,30,10,15,20"}, Rows(browser))
        Assert.Matches("Amoxicillin 250 mg</span>[\s\S]*Paracetamol 500 mg</span>", browser.Html)
        ' Newlines are removed because "." does not cross them.
        Assert.Matches("lblIssueFrom"">01/11/2026<.*lblIssueTo"">30/11/2026<.*lblMinQty"">7<.*lblMaxQty"">30<.*lblReorderMin"">10<.*lblReorderMed"">15<.*lblReorderMax"">20<", browser.Html.Replace(vbLf, ""))
        ' Null means the selection view's field is gone.
        Assert.Null(browser.Value("txtMinDays"))
    End Sub

    <Theory>
    <InlineData("Warning: Enter minimum stock in days", "txtMinDays=")>
    <InlineData("Warning: Enter maximum stock in days", "txtMaxDays=")>
    <InlineData("Warning: Enter minimum re-order level stock in days", "txtReOrderMin=")>
    <InlineData("Warning: Enter medium re-order level stock in days", "txtReOrderMedium=")>
    <InlineData("Warning: Enter maximum re-order level stock in days", "txtReOrderMax=")>
    <InlineData("Warning: Minimum reorder level must not be greater than medium reorder level", "txtMinDays=7", "txtMaxDays=30", "txtReOrderMin=12", "txtReOrderMedium=10", "txtReOrderMax=20")>
    <InlineData("Warning: No records found for these values", "txtFromDate=01/10/2026", "txtToDate=31/10/2026")>
    Public Sub ShowStopsAtTheFirstBrokenRuleOnTheSelectionView(ByVal message As String, ByVal ParamArray changes() As String)
        ' An empty value clears one day field. October has no sales, so it produces the no-records
        ' warning.
        Dim browser As Browser = ShowSampleMonth(changes)
        Assert.Equal({message}, browser.Messages())
        Assert.NotNull(browser.Value("txtMinDays"))
        Assert.Empty(Rows(browser))
    End Sub

    <Fact>
    Public Sub ShowWithoutATickedCategoryAsksForOne()
        Dim browser As Browser = Browser.SignedIn("1")
        browser.Press("btnShow")
        Assert.Equal({"Warning: Please select category"}, browser.Messages())
    End Sub

    <Fact>
    Public Sub ShowWithADayValueThatIsNotANumberFailsAndWritesTheLog()
        Dim log As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "App_Data", "Error.log")
        Dim before As Long = If(IO.File.Exists(log), New IO.FileInfo(log).Length, 0)
        Dim browser As Browser = ShowSampleMonth("txtMinDays=seven")
        Assert.Equal({"Error: Failed to load details"}, browser.Messages())
        ' Only text written after the earlier file length is searched, so just this run's entry
        ' counts.
        Assert.Contains("Method : btnShow_Click , Exception: ", IO.File.ReadAllText(log).Substring(CInt(before)))
    End Sub

End Class
