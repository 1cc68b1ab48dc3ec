Namespace MinoLix.Web.Presenters

    ''' <summary>
    ''' Each method runs one query through Database and writes the result to one write-only property
    ''' of the IStep2View, so the page reads its own properties after the call rather than a return
    ''' value.
    ''' </summary>
    Public Class Step2Presenter
        Private ReadOnly _view As IStep2View

        Public Sub New(ByVal view As IStep2View)
            _view = view
        End Sub

        Public Sub GetUniqueIdentifierID(ByVal userID As String)
            ' CInt(Nothing) is 0, so a user ID with no users row sets LoginUserUID to 0.
            _view.LoginUserUID = CInt(Database.Scalar("SELECT unique_identifier_id FROM users WHERE user_id = @p0", userID))
        End Sub

        Public Sub GetDealerStates(ByVal promotionID As Integer)
            ' Selecting state twice makes each item's Value and Text the state; DISTINCT leaves
            ' one item per state however many dealers share it.
            _view.DealerStates = Database.Items("SELECT DISTINCT state, state FROM dealers WHERE promotion_id = @p0 ORDER BY 1", promotionID)
        End Sub

        Public Sub GetDealerCities(ByVal values As Step2Values)
            ' Needs PromotionID and DealerState set; a state with no dealers gives an empty list,
            ' not Nothing.
            _view.DealerCities = Database.Items("SELECT DISTINCT city, city FROM dealers WHERE promotion_id = @p0 AND state = @p1 ORDER BY 1",
                                                values.PromotionID, values.DealerState)
        End Sub

        ''' <summary>The dealers of the state and city that take part in the promotion on the purchase date.</summary>
        Public Sub GetDealerNames(ByVal values As Step2Values)
            ' The time of day is dropped, and BETWEEN includes both ends, so a dealer whose
            ' start_date or end_date is the purchase day is listed.
            _view.DealerNames = Database.Items("SELECT DISTINCT name, name FROM dealers WHERE promotion_id = @p0 AND state = @p1 AND city = @p2" &
                                               " AND @p3 BETWEEN start_date AND end_date ORDER BY 1",
                                               values.PromotionID, values.DealerState, values.DealerCity, values.PurchaseDate.Date)
        End Sub

        Public Sub GetDealerLocations(ByVal values As Step2Values)
            ' Same filters as GetDealerNames plus the name; each row becomes a Dealer of dealer_id
            ' and location, so a name with one location gives a one-item list.
            _view.DealerLocations = Database.Rows("SELECT dealer_id, location FROM dealers WHERE promotion_id = @p0 AND state = @p1 AND city = @p2" &
                                                  " AND name = @p3 AND @p4 BETWEEN start_date AND end_date ORDER BY dealer_id",
                                                  values.PromotionID, values.DealerState, values.DealerCity, values.DealerName, values.PurchaseDate.Date) _
                .Select(Function(row) New Dealer With {.DealerID = CInt(row(0)), .DealerDisplay = CStr(row(1))}).ToList()
        End Sub

        ''' <summary>All the promotion's tire models, or with filterType 1 only those of the brand with that name.
        ''' A model's name is both its value and its text.</summary>
        Public Sub GetTireModels(ByVal promotionID As Integer, Optional ByVal filterType As Byte = 0, Optional ByVal brandName As String = Nothing)
            ' The brand join is always made, but only filterType 1 filters on the brand's name;
            ' any other value lists every model of the promotion.
            Dim sql As String = "SELECT m.name, m.name FROM tire_models m JOIN tire_brands b ON b.brand_id = m.brand_id WHERE m.promotion_id = @p0"
            If filterType = 1 Then
                sql &= " AND b.name = @p1"
            End If
            ' With filterType 1 and brandName Nothing, @p1 is sent as DBNull, and b.name = NULL
            ' matches no row, so the list comes back empty.
            _view.TireModels = Database.Items(sql & " ORDER BY 1", promotionID, brandName)
        End Sub

        Public Sub GetTireSizes(ByVal promotionID As Integer, ByVal tireModel As String)
            ' Value is tire_size_id and Text the size; the model is matched by name within the
            ' promotion, not by ID.
            _view.TireSizes = Database.Items("SELECT s.tire_size_id, s.size FROM tire_sizes s JOIN tire_models m ON m.tire_model_id = s.tire_model_id" &
                                             " WHERE m.promotion_id = @p0 AND m.name = @p1 ORDER BY s.size", promotionID, tireModel)
        End Sub

        Public Sub GetVehicleYears(ByVal promotionID As Integer)
            _view.VehicleYears = Database.Items("SELECT year_id, year FROM vehicle_years WHERE promotion_id = @p0 ORDER BY year DESC", promotionID)
        End Sub

        Public Sub GetVehicleMakes(ByVal promotionID As Integer, ByVal yearID As Integer)
            ' Makes come through models of the chosen year, so a make is listed only if it has a
            ' model in that year; DISTINCT keeps one item per make, sorted by name.
            _view.VehicleMakes = Database.Items("SELECT DISTINCT k.make_id, k.name FROM vehicle_makes k JOIN vehicle_models m ON m.make_id = k.make_id" &
                                                " JOIN vehicle_years y ON y.year_id = m.year_id WHERE y.promotion_id = @p0 AND y.year_id = @p1 ORDER BY 2",
                                                promotionID, yearID)
        End Sub

        Public Sub GetVehicleModels(ByVal promotionID As Integer, ByVal makeID As Integer, ByVal yearID As Integer)
            ' All three must match: a make chosen under one year lists no models under another.
            _view.VehicleModels = Database.Items("SELECT m.model_id, m.name FROM vehicle_models m JOIN vehicle_years y ON y.year_id = m.year_id" &
                                                 " WHERE y.promotion_id = @p0 AND m.make_id = @p1 AND m.year_id = @p2 ORDER BY 2",
                                                 promotionID, makeID, yearID)
        End Sub

        Public Sub GetSoccerLeagues(ByVal promotionID As Integer)
            _view.SoccerLeagues = Database.Items("SELECT league_id, name FROM soccer_leagues WHERE promotion_id = @p0 ORDER BY 2", promotionID)
        End Sub

        ''' <summary>The tire brands.</summary>
        Public Sub GetDealerBrands()
            ' Takes no promotion, so every brand in the table is listed.
            _view.DealerBrands = Database.Items("SELECT brand_id, name FROM tire_brands ORDER BY 2")
        End Sub

        ''' <summary>Writes the values onto their cart row and hands back its ID, or -1 when there is no such row.</summary>
        Public Sub SaveData(ByVal values As Step2Values)
            ' UPDATE ... RETURNING yields a row only when cart_id matched, so Scalar gives Nothing
            ' for a missing cart; CartID goes first as @p0 and the rest follow @p1 to @p17 in
            ' order.
            Dim cartID As Object = Database.Scalar(
                "UPDATE carts SET dealer_state = @p1, dealer_city = @p2, dealer_name = @p3, dealer_id = @p4, dealer_name_other = @p5," &
                " invoice_number = @p6, purchase_date = @p7, tire_size_id = @p8, tire_model = @p9, tire_model_other = @p10," &
                " tire_size_other = @p11, vehicle_year_id = @p12, vehicle_make_id = @p13, vehicle_model_id = @p14," &
                " soccer_league_id = @p15, soccer_rebate_code = @p16, brand_id = @p17 WHERE cart_id = @p0 RETURNING cart_id",
                values.CartID, values.DealerState, values.DealerCity, values.DealerName, values.DealerID, values.DealerNameOther,
                values.InvoiceNumber, values.PurchaseDate.Date, values.TireSizeID, values.TireModel, values.TireModelOther,
                values.TireSizeOther, values.VehicleYearID, values.VehicleMakeID, values.VehicleModelID,
                values.SoccerLeagueID, If(values.SoccerRebateCode, String.Empty), values.BrandID)
            ' A matched row hands back its own cart_id; -1 tells the view nothing was updated.
            _view.SaveCartID = If(cartID Is Nothing, -1, CInt(cartID))
        End Sub

        ''' <summary>Hands the view the cart's saved values, after filling the lists that the saved choices sit in.</summary>
        Public Sub LoadSavedData(ByVal promotionID As Integer, ByVal cartID As Integer)
            ' PromotionID is set first so the list reloads below filter by it; with no cart row
            ' every other value stays at its default.
            Dim saved As New Step2Values With {.PromotionID = promotionID}
            ' dealer_name_other is not read, so SavedData.DealerNameOther stays Nothing.
            For Each row In Database.Rows(
                "SELECT cart_id, dealer_state, dealer_city, dealer_name, dealer_id, invoice_number, purchase_date, tire_size_id, tire_model," &
                " tire_model_other, tire_size_other, vehicle_year_id, vehicle_make_id, vehicle_model_id, soccer_league_id, soccer_rebate_code," &
                " brand_id FROM carts WHERE cart_id = @p0", cartID)
                saved.CartID = CInt(row(0))
                saved.DealerState = CStr(row(1))
                saved.DealerCity = CStr(row(2))
                saved.DealerName = CStr(row(3))
                saved.DealerID = CInt(row(4))
                saved.InvoiceNumber = CStr(row(5))
                saved.PurchaseDate = CDate(row(6))
                saved.TireSizeID = CInt(row(7))
                saved.TireModel = CStr(row(8))
                saved.TireModelOther = CStr(row(9))
                saved.TireSizeOther = CStr(row(10))
                saved.VehicleYearID = CInt(row(11))
                saved.VehicleMakeID = CInt(row(12))
                saved.VehicleModelID = CInt(row(13))
                saved.SoccerLeagueID = CInt(row(14))
                saved.SoccerRebateCode = CStr(row(15))
                saved.BrandID = CInt(row(16))
            Next
            ' The dependent lists are refilled only when a dealer ID above 0 was saved.
            If saved.DealerID > 0 Then
                ' The order follows the choice chain: cities need the state, names and locations
                ' need the city and purchase date, sizes need the model, and models need the make
                ' and year.
                GetDealerCities(saved)
                GetDealerNames(saved)
                GetDealerLocations(saved)
                If saved.BrandID > 0 Then
                    ' GetTireModels filters by brand name, so the saved brand's name is looked up
                    ' from its ID; with BrandID 0 the model list is not reloaded here.
                    GetTireModels(promotionID, 1, CStr(Database.Scalar("SELECT name FROM tire_brands WHERE brand_id = @p0", saved.BrandID)))
                End If
                GetTireSizes(promotionID, saved.TireModel)
                GetVehicleMakes(promotionID, saved.VehicleYearID)
                GetVehicleModels(promotionID, saved.VehicleMakeID, saved.VehicleYearID)
            End If
            ' Set after the lists, so the view already holds the choices these saved values
            ' select.
            _view.SavedData = saved
        End Sub

    End Class

End Namespace
