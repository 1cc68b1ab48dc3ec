Namespace MinoLix.Web.BusinessObjects

    ''' <summary>
    ''' Filled by MembershipPresenter and passed on as the user ID that
    ''' Step2Presenter.GetUniqueIdentifierID looks up.
    ''' </summary>
    Public Class UserInformation
        Public Property UserID() As String
    End Class

    Public Class UserLogin
        Public Enum Status
            Succeeded
        End Enum

        ''' <summary>
        ''' MembershipPresenter.GetExistingUserInformation matches this against users.login_name.
        ''' </summary>
        Public Property LoginName() As String
        Public Property LoginStatus() As Status
    End Class

    ''' <summary>One choice of a drop-down list.</summary>
    Public Class GenericListItem
        ''' <summary>
        ''' Database.Items fills Value from the query's first column and Text from its second, both
        ''' by ToString; for states, cities, dealer names and tire models the query selects one
        ''' column twice, so the two are equal.
        ''' </summary>
        Public Property Value() As String
        Public Property Text() As String
    End Class

    ''' <summary>One location of a dealer.</summary>
    Public Class Dealer
        Public Property DealerID() As Integer
        ''' <summary>
        ''' Filled from the dealers.location column by Step2Presenter.GetDealerLocations.
        ''' </summary>
        Public Property DealerDisplay() As String
    End Class

    Public Class Promotion
    End Class

    ''' <summary>The Step 2 values of a cart, and the filters of the dealer lists.</summary>
    Public Class Step2Values
        Public Property CartID() As Integer
        Public Property PromotionID() As Integer
        Public Property DealerState() As String
        Public Property DealerCity() As String
        Public Property DealerName() As String
        Public Property DealerID() As Integer
        Public Property DealerNameOther() As String
        Public Property InvoiceNumber() As String
        ''' <summary>
        ''' Only the date part is used: the dealer queries and SaveData pass PurchaseDate.Date.
        ''' </summary>
        Public Property PurchaseDate() As DateTime
        Public Property TireSizeID() As Integer
        Public Property TireModel() As String
        Public Property TireModelOther() As String
        Public Property TireSizeOther() As String
        Public Property VehicleYearID() As Integer
        Public Property VehicleMakeID() As Integer
        Public Property VehicleModelID() As Integer
        Public Property SoccerLeagueID() As Integer
        ''' <summary>
        ''' SaveData writes an empty string when this is Nothing.
        ''' </summary>
        Public Property SoccerRebateCode() As String
        Public Property BrandID() As Integer
    End Class

End Namespace
