''' <summary>The Step 2 choice lists, each filled from the one chosen before it.</summary>
Public Class ChoiceListTests

    ''' <summary>
    ''' The form the tests type into txtPurchaseDate, built with the invariant culture so it does
    ''' not change with the machine's locale.
    ''' </summary>
    Public Shared ReadOnly Today As String = DateTime.Today.ToString("M/d/yyyy", Globalization.CultureInfo.InvariantCulture)

    ''' <summary>
    ''' Opens Step 2 as a new user, picks state CA, then posts the city together with the purchase
    ''' date, since the dealer names depend on both.
    ''' </summary>
    Private Shared Function Fresno(ByVal purchaseDate As String) As PageSession
        Dim page = New PageSession().SignIn(NewUser()).Open("/Step2.aspx")
        page.Post("ddlDealerState", "ddlDealerState", "CA")
        Return page.Post("ddlCity", "ddlCity", "Fresno", "txtPurchaseDate", purchaseDate)
    End Function

    <Fact>
    Public Sub StateListsItsCities_AndCityListsTheDealersTakingPartOnThePurchaseDate()
        Dim page = New PageSession().SignIn(NewUser()).Open("/Step2.aspx")
        ' The first expected option is the list's placeholder, then the cities in order.
        Assert.Equal({"*Dealer City", "Fresno", "San Diego"}, page.Post("ddlDealerState", "ddlDealerState", "CA").Options("ddlCity"))
        Assert.Equal({"*Dealer Name", "Any Other Dealer", "Sierra Tire", "Valley Tire"}, Fresno(Today).Options("ddlDealerName"))
        Dim lastYear = DateTime.Today.AddDays(-300).ToString("M/d/yyyy", Globalization.CultureInfo.InvariantCulture)
        ' A date 300 days back lists a dealer that today's exact list above leaves out, since
        ' names are filtered by the purchase date.
        Assert.Contains("Closed Tire", Fresno(lastYear).Options("ddlDealerName"))
    End Sub

    <Fact>
    Public Sub CityWithNoValidDate_GoesBackToItsPlaceholder_AndLoadsNoNames()
        ' An impossible month 13 must send the city back to its placeholder's empty value and
        ' leave the name list with no options.
        Dim page = Fresno("2026-13-45")
        Assert.Equal("", page.Value("ddlCity"))
        Assert.Empty(page.Options("ddlDealerName"))
    End Sub

    <Fact>
    Public Sub DealerNameListsItsLocations_OneIsChosen_AndOtherIsChosenAndHidden()
        Dim page = Fresno(Today)
        page.Post("ddlDealerName", "ddlDealerName", "Valley Tire")
        Assert.Equal({"2200 Shaw Ave", "5400 Kings Canyon Rd"}, page.Options("rblDealerLocation"))
        ' With two locations none is preselected, while Sierra Tire's single location, value 3,
        ' is.
        Assert.Null(page.Value("rblDealerLocation"))
        page.Post("ddlDealerName", "ddlDealerName", "Sierra Tire")
        Assert.Equal("3", page.Value("rblDealerLocation"))
        page.Post("ddlDealerName", "ddlDealerName", "Any Other Dealer")
        ' Choosing Any Other Dealer takes the location list off the page altogether.
        Assert.DoesNotContain("rblDealerLocation", page.Html)
    End Sub

    <Fact>
    Public Sub TireModelListsSizes_YearListsMakes_MakeListsModels()
        Dim page = New PageSession().SignIn(NewUser()).Open("/Step2.aspx")
        Assert.Equal({"*Tire Size Purchased", "215/60R16", "225/65R17"}, page.Post("ddlTireModel", "ddlTireModel", "Summit Trail").Options("ddlTireSize"))
        Assert.Equal({"*Make of Car(e.g. Ford)", "Ford", "Honda"}, page.Post("ddlYear", "ddlYear", "2").Options("ddlCarMake"))
        Assert.Equal({"*Model of Car", "Escape", "F-150"}, page.Post("ddlCarMake", "ddlCarMake", "1").Options("ddlCarModel"))
    End Sub

    <Fact>
    Public Sub SoccerFlow_ShowsLeaguesAndBrands_AndABrandListsOnlyItsModels()
        Dim page = New PageSession().SignIn(NewUser()).Open("/Step2.aspx?scr=1")
        ' ?scr=1 opens the soccer flow, so the soccer table's opening tag must not hide it.
        Assert.DoesNotContain("display:none", Regex.Match(page.Html, "<table id=""tblSoccer""[^>]*>").Value)
        Assert.Equal({"Soccer League", "Central Valley Youth Soccer", "Coastal Soccer League"}, page.Options("ddlSoccerLeague"))
        Assert.Equal({"*Tire Brand", "Ridgeline", "Summit"}, page.Options("ddlTireBrand"))
        ' Brand value 2 narrows the models to that brand's own.
        Assert.Equal({"*Tire Model Purchased", "Summit Touring", "Summit Trail"}, page.Post("ddlTireBrand", "ddlTireBrand", "2").Options("ddlTireModel"))
    End Sub

End Class
