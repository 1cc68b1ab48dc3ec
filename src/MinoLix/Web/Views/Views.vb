Namespace MinoLix.Web.Views

    ''' <summary>What MembershipPresenter hands to a page about the signed-in user.</summary>
    Public Interface IMembershipView
        ''' <summary>
        ''' Every member is write-only: a presenter sets it and the page keeps the value;
        ''' MembershipPresenter sets this to Nothing when the login name has no user.
        ''' </summary>
        WriteOnly Property LoginUserInformation() As UserInformation
        WriteOnly Property LoginResult() As UserLogin
        WriteOnly Property IsExistingUser() As Boolean
        ''' <summary>
        ''' Set by Step2Presenter.GetUniqueIdentifierID, not by MembershipPresenter.
        ''' </summary>
        WriteOnly Property LoginUserUID() As Integer
    End Interface

    ''' <summary>What Step2Presenter hands to the Step 2 page.</summary>
    Public Interface IStep2View
        Inherits IMembershipView

        WriteOnly Property VehicleMakes() As List(Of GenericListItem)
        WriteOnly Property VehicleModels() As List(Of GenericListItem)
        WriteOnly Property VehicleYears() As List(Of GenericListItem)
        WriteOnly Property DealerStates() As List(Of GenericListItem)
        WriteOnly Property DealerCities() As List(Of GenericListItem)
        WriteOnly Property DealerNames() As List(Of GenericListItem)
        ''' <summary>
        ''' Dealers rather than list items, so each choice carries the dealer ID and its location
        ''' text.
        ''' </summary>
        WriteOnly Property DealerLocations() As List(Of Dealer)
        WriteOnly Property TireModels() As List(Of GenericListItem)
        WriteOnly Property TireSizes() As List(Of GenericListItem)
        WriteOnly Property TireModel() As String
        ''' <summary>
        ''' -1 when SaveData found no cart row, otherwise the saved cart's ID.
        ''' </summary>
        WriteOnly Property SaveCartID() As Integer
        ''' <summary>
        ''' Set by LoadSavedData after the lists its saved choices need.
        ''' </summary>
        WriteOnly Property SavedData() As Step2Values
        WriteOnly Property Promotions() As List(Of Promotion)
        WriteOnly Property SoccerLeagues() As List(Of GenericListItem)
        WriteOnly Property DealerBrands() As List(Of GenericListItem)
    End Interface

End Namespace
