''' <summary>Next: the checks before saving, the save, the saved values shown again, and the error mail.</summary>
Public Class NextTests

    Private Shared Function DateText(ByVal day As DateTime) As String
        Return day.ToString("M/d/yyyy", Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>Fills every choice as a user would, up to Next: Valley Tire's second location, Summit Trail 225/65R17,
    ''' a 2025 Ford Escape.</summary>
    Private Shared Function Filled(ByVal login As String, ByVal query As String) As PageSession
        ' query is either empty or ?scr=1; a non-empty query also picks tire brand 2, since the
        ' soccer flow lists models by brand.
        Dim page = New PageSession().SignIn(login).Open("/Step2.aspx" & query)
        page.Post("ddlDealerState", "ddlDealerState", "CA")
        page.Post("ddlCity", "ddlCity", "Fresno", "txtPurchaseDate", DateText(DateTime.Today))
        page.Post("ddlDealerName", "ddlDealerName", "Valley Tire")
        If query <> "" Then page.Post("ddlTireBrand", "ddlTireBrand", "2")
        page.Post("ddlTireModel", "ddlTireModel", "Summit Trail")
        page.Post("ddlYear", "ddlYear", "2")
        Return page.Post("ddlCarMake", "ddlCarMake", "1")
    End Function

    Private Shared Function PressNext(ByVal page As PageSession, ByVal ParamArray changes() As String) As PageSession
        ' These fields are set only in the Next post itself; changes given later override them,
        ' since Post applies the pairs in order.
        Return page.Post("", {"btnNext", "Next", "rblDealerLocation", "2", "txtInvoiceNum", "INV-42", "ddlTireSize", "2", "ddlCarModel", "2"}.Concat(changes).ToArray())
    End Function

    <Fact>
    Public Sub BadDateOrNoLocation_SavesNothingAndStays_AndADateOneYearBackPasses()
        Dim login = NewUser()
        Dim page = Filled(login, "")
        ' The cart's values before any save, to show that a rejected Next writes nothing.
        Dim unsaved = SavedCart(login)
        ' Rejected dates: empty, a form other than M/d/yyyy, tomorrow, and one day more than a
        ' year back.
        For Each badDate In {"", "2026-12-01", DateText(DateTime.Today.AddDays(1)), DateText(DateTime.Today.AddYears(-1).AddDays(-1))}
            Assert.Null(PressNext(page, "txtPurchaseDate", badDate).Location)
            Assert.Contains("1 error(s) found.", page.Html)
            Assert.Equal(unsaved, SavedCart(login))
        Next
        ' No rblDealerLocation is posted and Valley Tire has two locations, so Next must stop with
        ' the multiple-locations message.
        Dim noLocation = Filled(login, "").Post("", "btnNext", "Next", "txtInvoiceNum", "INV-42", "ddlTireSize", "2", "ddlCarModel", "2")
        Assert.Null(noLocation.Location)
        Assert.Contains("1 error(s) found.", noLocation.Html)
        Assert.Contains("There are multiple locations for this dealer.", noLocation.Html)
        Assert.Equal(unsaved, SavedCart(login))
        Dim yearBack = DateTime.Today.AddYears(-1)
        ' Exactly one year back is the oldest date accepted.
        Assert.Equal("/Obsalia/User/Step3.aspx", PressNext(page, "txtPurchaseDate", DateText(yearBack)).Location)
        Assert.StartsWith(yearBack.ToString("yyyy-MM-dd") & "|INV-42|2|", SavedCart(login))
    End Sub

    <Fact>
    Public Sub Next_SavesTheCartAndGoesToStep3_AndReopeningShowsTheSavedChoices()
        Dim login = NewUser()
        Assert.Equal("/Obsalia/User/Step3.aspx", PressNext(Filled(login, "")).Location)
        ' SavedCart order: date, invoice, dealer 2, model, size 2, year 2, make 1, model 2, no
        ' league, no code, no brand, then submission ID 0, though NewUser wrote 7.
        Assert.Equal(DateTime.Today.ToString("yyyy-MM-dd") & "|INV-42|2|Summit Trail|2|2|1|2|0||0|0", SavedCart(login))
        ' A fresh session reopening Step 2 must show each saved choice as the field's value.
        Dim fields = New PageSession().SignIn(login).Open("/Step2.aspx").Fields()
        For Each pair In {"txtPurchaseDate=" & DateText(DateTime.Today), "txtInvoiceNum=INV-42", "ddlDealerState=CA", "ddlCity=Fresno", "ddlDealerName=Valley Tire",
                          "rblDealerLocation=2", "ddlTireModel=Summit Trail", "ddlTireSize=2", "ddlYear=2", "ddlCarMake=1", "ddlCarModel=2"}
            Assert.Equal(pair, pair.Split("="c)(0) & "=" & fields(pair.Split("="c)(0)))
        Next
    End Sub

    <Fact>
    Public Sub SoccerNext_PassesLeagueCodeAndBrandOn_AndReopeningShowsThem()
        Dim login = NewUser()
        Dim page = PressNext(Filled(login, "?scr=1"), "ddlSoccerLeague", "2", "txtRebateCode", "GOAL7")
        ' The soccer flow hands the league, rebate code and brand on to Step 3 in the query
        ' string.
        Assert.Equal("/Obsalia/User/Step3.aspx?scr=1&rbc=GOAL7&slid=2&tbid=2", page.Location)
        Assert.EndsWith("|2|GOAL7|2|0", SavedCart(login))
        Dim fields = New PageSession().SignIn(login).Open("/Step2.aspx?scr=1").Fields()
        Assert.Equal({"2", "GOAL7", "2", "Summit Trail"}, {fields("ddlSoccerLeague"), fields("txtRebateCode"), fields("ddlTireBrand"), fields("ddlTireModel")})
    End Sub

    <Fact>
    Public Sub NextWithNoCartRow_WritesNothing_AndMailsTheError()
        ' The pickup folder the site writes error mail to; STEP2_MAIL overrides the relative
        ' default.
        Dim mailFolder = If(Environment.GetEnvironmentVariable("STEP2_MAIL"), "../../../../../src/App_Data/Mail")
        Dim before = IO.Directory.GetFiles(mailFolder)
        ' The profile points at cart 99999, which has no row, so the save updates nothing.
        Dim page = PressNext(Filled(NewUser(withCartRow:=False), ""))
        Assert.Equal(HttpStatusCode.OK, page.Status)
        Assert.Null(page.Location)
        Dim mail = IO.Directory.GetFiles(mailFolder).Except(before).Single()
        ' SendErrorEmail makes the exception's message the mail's subject.
        Assert.Contains("Subject: Stored procedure returned -1.", IO.File.ReadAllText(mail))
    End Sub

End Class
