''' <summary>
''' Drives the served page as a browser does: GET, then POST of the form's fields with the pressed
''' button's name, cookies kept and redirects followed.
''' </summary>
Friend Class Browser

    Public Const PageUrl As String = "http://127.0.0.1:8080/src/StoreReorderUpdationSales.aspx"

    Private ReadOnly _client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer})

    Public Property Html As String
    Public Property Address As Uri

    Public Sub Open(ByVal url As String)
        Receive(_client.GetAsync(url).Result)
    End Sub

    ''' <summary>Opens the page and signs in on the stand-in, which returns to the page.</summary>
    Public Shared Function SignedIn(ByVal storeCounter As String) As Browser
        Dim browser As New Browser
        browser.Open(PageUrl)
        browser.Press("btnSignIn", "txtStoreCounter=" & storeCounter)
        Return browser
    End Function

    ''' <summary>
    ''' Posts the form's text and hidden fields and its ticked boxes, with the given "name=value"
    ''' changes, as the pressed button does.
    ''' </summary>
    Public Sub Press(ByVal button As String, ByVal ParamArray changes() As String)
        Dim fields As New Dictionary(Of String, String)
        For Each input As Match In Regex.Matches(Html, "<input[^>]*>")
            Dim type As String = Attribute(input.Value, "type")
            If type = "text" OrElse type = "hidden" OrElse (type = "checkbox" AndAlso input.Value.Contains("checked")) Then
                fields(Attribute(input.Value, "name")) = If(type = "checkbox", "on", Attribute(input.Value, "value"))
            End If
        Next
        For Each change As String In changes
            fields(change.Split("="c)(0)) = change.Substring(change.IndexOf("="c) + 1)
        Next
        fields(button) = button
        Receive(_client.PostAsync(Address, New FormUrlEncodedContent(fields)).Result)
    End Sub

    ''' <summary>The value of the input whose name ends with the given name.</summary>
    Public Function Value(ByVal name As String) As String
        Dim input As Match = Regex.Match(Html, "<input[^>]*name=""[^""]*" & Regex.Escape(name) & """[^>]*>")
        Return If(input.Success, Attribute(input.Value, "value"), Nothing)
    End Function

    ''' <summary>The "name=on" change that ticks the category with the given code.</summary>
    Public Function Tick(ByVal categoryCode As String) As String
        Dim hidden As Match = Regex.Match(Html, "name=""([^""]*)hdnCatCode""[^>]*value=""" & Regex.Escape(WebUtility.HtmlEncode(categoryCode)) & """")
        Return hidden.Groups(1).Value & "chkRoWSelect=on"
    End Function

    ''' <summary>The messages that the page's startup scripts show.</summary>
    Public Function Messages() As List(Of String)
        Return (From found In Regex.Matches(Html, "ShowError\(\s*'([^']*)',\s*'((?:[^'\\]|\\.)*)'\)").Cast(Of Match)()
                Select found.Groups(1).Value & ": " & Regex.Unescape(found.Groups(2).Value).Trim()).ToList()
    End Function

    Private Sub Receive(ByVal response As HttpResponseMessage)
        Html = response.Content.ReadAsStringAsync().Result
        Address = response.RequestMessage.RequestUri
        response.EnsureSuccessStatusCode()
    End Sub

    Private Shared Function Attribute(ByVal tag As String, ByVal name As String) As String
        Dim found As Match = Regex.Match(tag, "\s" & name & "=""([^""]*)""")
        Return If(found.Success, WebUtility.HtmlDecode(found.Groups(1).Value), "")
    End Function

End Class
