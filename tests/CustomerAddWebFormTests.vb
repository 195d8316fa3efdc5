' Uses the page over HTTP as a browser does, on the site that the README's test command starts.
Public Class CustomerAddWebFormTests
    Private Const PageUrl = "http://127.0.0.1:8080/CustomerAddWebForm.aspx"
    Private Shared ReadOnly Client As New HttpClient

    ' GETs the page, posts back its hidden fields with the name and the button, and returns what
    ' XMLResponse shows.
    Private Shared Function AddCustomer(name As String) As String
        ' Posting the button's name and value is what makes ASP.NET raise its click handler on the
        ' postback.
        Dim fields As New Dictionary(Of String, String) From {{"Name", name}, {"CustomerAdd", "Add Customer"}}
        ' Copies each hidden field whose name starts with two underscores, such as the view state,
        ' so the server treats the POST as a postback.
        For Each m As Match In Regex.Matches(Client.GetStringAsync(PageUrl).Result, "name=""(__\w+)"" id=""\1"" value=""([^""]*)""")
            fields(m.Groups(1).Value) = m.Groups(2).Value
        Next
        Dim answer = Client.PostAsync(PageUrl, New FormUrlEncodedContent(fields)).Result.Content.ReadAsStringAsync().Result
        Return Regex.Match(answer, "<span id=""XMLResponse"">(.*?)</span>", RegexOptions.Singleline).Groups(1).Value
    End Function

    Private Shared Function ListID(response As String) As String
        Return Regex.Match(response, "Customer ListID = (\S+)").Groups(1).Value
    End Function

    <Fact>
    Public Sub NewNamesAreAddedUnderListIDsOfTheirOwn()
        ' A GUID keeps the name unique, since added customers stay listed for as long as the site
        ' runs.
        Dim id = Guid.NewGuid.ToString
        Dim first = AddCustomer("Smith & Sons " & id)
        Assert.StartsWith("statusCode = 0, statusMessage = Status OK", first)
        ' The page HTML-encodes the name, so & arrives as &amp;.
        Assert.Contains("Customer FullName=Smith &amp; Sons " & id, first)
        Dim second = AddCustomer(Guid.NewGuid.ToString)
        ' ListID returns an empty string when nothing matches, so this keeps the next check from
        ' passing on two empty IDs.
        Assert.NotEmpty(ListID(first))
        Assert.NotEqual(ListID(first), ListID(second))
    End Sub

    <Fact>
    Public Sub ANameOfOnlySpacesIsAskedForAgain()
        Assert.Equal("Please enter a name.", AddCustomer("   "))
    End Sub

    <Fact>
    Public Sub ANameAlreadyAddedIsRefused()
        Dim name = Guid.NewGuid.ToString
        AddCustomer(name)
        Dim again = AddCustomer(name)
        Assert.StartsWith("statusCode = 3100, ", again)
        Assert.DoesNotContain("Customer ListID", again)
    End Sub
End Class
