''' <summary>A browser's part in the tests: signs in, opens the page and posts it back as its UpdatePanel does.</summary>
Public Class SiteClient

    Public Shared ReadOnly Address As String = "http://127.0.0.1:" & If(Environment.GetEnvironmentVariable("PORT"), "8080")
    Public Const Page As String = "/PharmacyStore/CancelPurchaseOrder.aspx"

    Private ReadOnly _Client As New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False, .CookieContainer = New CookieContainer}) With {.BaseAddress = New Uri(Address)}

    ''' <summary>The fields that the browser would post: the page's inputs as they now stand.</summary>
    Public Fields As New Dictionary(Of String, String)
    Public Response As String

    Public Function [Get](ByVal Path As String) As HttpResponseMessage
        Return _Client.GetAsync(Path).Result
    End Function

    Public Sub SignIn(ByVal StoreCounter As String)
        _Client.PostAsync("/SignIn.aspx", New FormUrlEncodedContent(New Dictionary(Of String, String) From {{"UserCode", "TESTER"}, {"StoreCounter", StoreCounter}})).Wait()
        Response = [Get](Page).Content.ReadAsStringAsync().Result
        Fields.Clear()
        ReadFields()
    End Sub

    ''' <summary>An asynchronous postback by Target (a button's name) with the fields changed as given; returns the response.</summary>
    Public Function PostBack(ByVal Target As String, ParamArray Changes As String()) As String
        Dim _Form As New Dictionary(Of String, String)(Fields)
        For i As Integer = 0 To Changes.Length - 1 Step 2
            _Form(Changes(i)) = Changes(i + 1)
        Next
        _Form("ScriptManager1") = "UpdatePanel1|" & Target
        _Form("__ASYNCPOST") = "true"
        If Target = "btSave" OrElse Target = "btnClose" Then
            _Form(Target) = Target
        Else
            _Form("__EVENTTARGET") = Target
        End If
        Dim _Request As New HttpRequestMessage(HttpMethod.Post, Page) With {.Content = New FormUrlEncodedContent(_Form)}
        _Request.Headers.Add("X-MicrosoftAjax", "Delta=true")
        Response = _Client.SendAsync(_Request).Result.Content.ReadAsStringAsync().Result
        For Each _Key As String In Fields.Keys.Where(Function(k) Not k.StartsWith("__")).ToList()
            Fields.Remove(_Key)
        Next
        ReadFields()
        For Each _Match As Match In Regex.Matches(Response, "\|hiddenField\|(\w+)\|([^|]*)\|")
            Fields(_Match.Groups(1).Value) = _Match.Groups(2).Value
        Next
        Return Response
    End Function

    ''' <summary>The list's row of the order: its HTML from the row's first cell to the next row.</summary>
    Public Function Row(ByVal PONo As String) As String
        Return Regex.Match(Response, "<tr>\s*<td style=""width: 5%; text-align: center;"">(?:(?!<tr>).)*?value=""" & PONo & """(?:(?!<tr>).)*", RegexOptions.Singleline).Value
    End Function

    ''' <summary>The name prefix of the row's inputs, such as rptPurchaseList$ctl01.</summary>
    Public Function RowName(ByVal PONo As String) As String
        Return Regex.Match(Response, "name=""([^""]+)\$hdnPONo""[^>]*value=""" & PONo & """").Groups(1).Value
    End Function

    Private Sub ReadFields()
        For Each _Input As Match In Regex.Matches(Response, "<input\b[^>]*>")
            Dim _Tag As String = _Input.Value
            Dim _Name As String = Regex.Match(_Tag, "\bname=""([^""]*)""").Groups(1).Value
            Dim _Type As String = Regex.Match(_Tag, "\btype=""([^""]*)""").Groups(1).Value
            If _Name = "" OrElse _Tag.Contains("disabled=") OrElse _Type = "submit" OrElse _Type = "button" OrElse (_Type = "checkbox" AndAlso Not _Tag.Contains("checked=")) Then Continue For
            Fields(_Name) = If(_Type = "checkbox", "on", WebUtility.HtmlDecode(Regex.Match(_Tag, "\bvalue=""([^""]*)""").Groups(1).Value))
        Next
    End Sub

End Class
