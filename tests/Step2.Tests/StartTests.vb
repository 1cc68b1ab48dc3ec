''' <summary>Opening Step 2: sign-in, title, first lists, the dashboard for a user with no cart, trace.</summary>
Public Class StartTests

    <Fact>
    Public Sub NotSignedIn_IsSentToSignIn_WhichLeadsBackToStep2()
        Dim page As New PageSession()
        page.Open("/Step2.aspx")
        ' Without signing in, opening Step 2 ends on the sign-in page rather than the requested
        ' page.
        Assert.Equal("/Obsalia/Login.aspx", page.Location)
        ' Signing in from that page must return the session to Step 2.
        page.SignIn("sample")
        Assert.Equal("/Step2.aspx", page.Location)
        ' A second open of Step 2 now succeeds directly instead of redirecting.
        Assert.Equal(HttpStatusCode.OK, page.Open("/Step2.aspx").Status)
    End Sub

    <Fact>
    Public Sub SignedIn_OpensWithTitleFirstListsAndSoccerHidden()
        Dim page = New PageSession().SignIn(NewUser()).Open("/Step2.aspx")
        Assert.Matches("<title>\s*Tire Rebate - Vehicle and Tire Info\s*</title>", page.Html)
        ' Each list must match exactly: its starred prompt comes first, then the values in this
        ' order.
        Assert.Equal({"*Dealer State", "CA", "OR", "TX"}, page.Options("ddlDealerState"))
        Assert.Equal({"*Tire Model Purchased", "Ridgeline AT", "Summit Touring", "Summit Trail"}, page.Options("ddlTireModel"))
        Assert.Equal({"*Year of Car", "2026", "2025", "2024"}, page.Options("ddlYear"))
        ' The soccer table is in the markup but hidden, while the tire brand list must not appear
        ' at all.
        Assert.Contains("<table id=""tblSoccer"" style=""display:none;"">", page.Html)
        Assert.DoesNotContain("ddlTireBrand", page.Html)
    End Sub

    <Fact>
    Public Sub SignedInWithNoCart_IsSentToDashboard()
        ' A user with no cart is redirected to the dashboard instead of seeing Step 2.
        Dim page = New PageSession().SignIn("nocart").Open("/Step2.aspx")
        Assert.Equal("/Obsalia/dashboard.aspx", page.Location)
    End Sub

    <Fact>
    Public Sub AdrFlag_RunsAndLoadPageDataIsTraced()
        ' Clearing the trace first keeps earlier requests out of the lookup below.
        Dim page = New PageSession().SignIn(NewUser()).Open("/trace.axd?clear=1")
        Assert.Equal(HttpStatusCode.OK, page.Open("/Step2.aspx?adr=1").Status)
        ' The highest trace id is taken as the most recent request, which is the Step 2 open with
        ' the adr flag.
        Dim lastRequest = Regex.Matches(page.Open("/trace.axd").Html, "trace\.axd\?id=(\d+)", RegexOptions.IgnoreCase).Max(Function(m) CInt(m.Groups(1).Value))
        Assert.Contains("LoadPageData()", page.Open("/trace.axd?id=" & lastRequest).Html)
    End Sub

End Class
