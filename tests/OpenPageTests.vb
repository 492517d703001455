<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class OpenPageTests

    <Fact>
    Public Sub WithoutSignInThePageSendsTheBrowserToTheStandIn()
        Dim browser As New Browser
        browser.Open(Browser.PageUrl)
        Assert.Equal("/stubs/Login.aspx", browser.Address.AbsolutePath)
        Assert.Contains("txtStoreCounter", browser.Html)
    End Sub

    <Fact>
    Public Sub SignedInTheCounterSeesTodayItsLimitsAndTheCategories()
        Dim browser As Browser = Browser.SignedIn("1")
        Dim today As String = DateTime.Now.ToString("dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture)
        Assert.Equal(Browser.PageUrl, browser.Address.ToString())
        Assert.Equal({today, today}, {browser.Value("txtFromDate"), browser.Value("txtToDate")})
        ' These are counter 1's stored limits, in the order min, max, re-min, re-medium and re-max
        ' days.
        Assert.Equal({"7", "30", "10", "15", "20"}, {"txtMinDays", "txtMaxDays", "txtReOrderMin", "txtReOrderMedium", "txtReOrderMax"}.Select(AddressOf browser.Value))
        ' Categories are listed by name.
        Assert.Matches("Capsules[\s\S]*Syrups[\s\S]*Tablets", browser.Html)
        Assert.Empty(browser.Messages())
    End Sub

    <Fact>
    Public Sub ACounterWithoutLimitsIsToldTheyFailedToLoad()
        Dim browser As Browser = Browser.SignedIn("3")
        ' Counter 3 has no limits row, so exactly one error shows and the day fields stay empty.
        Assert.Equal({"Error: Failed to load parameters"}, browser.Messages())
        Assert.Equal("", browser.Value("txtMinDays"))
    End Sub

End Class
