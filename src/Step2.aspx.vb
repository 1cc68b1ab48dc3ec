' Code-behind for a form step that collects vehicle, dealer, tire and purchase-date details for a
' cart. It acts as the view for two presenters, which push list data and saved values back through
' the write-only properties. On the first load it reads the cart and promotion IDs from the user
' profile, asks the presenters for the top-level lists, and then restores any previously saved
' selections. Each cascading dropdown's change handler clears the lists below it and requests the
' next one. Next validates the form, saves the values and redirects to the following step, adding
' soccer-related query values when "scr" is "1".
Imports MinoLix.Web
Imports MinoLix.Web.Presenters
Imports MinoLix.Web.Views
Imports MinoLix.Web.BusinessObjects
Imports System.Security.Principal
Imports System.Web.Security
Imports System.Text
Imports System.Web
Imports System.Configuration
Imports System.Web.UI
Imports System.Web.UI.WebControls

Partial Class User_Step2
    Inherits MinoLix.Web.UI.BasePage
    Implements MinoLix.Web.Views.IMembershipView
    Implements MinoLix.Web.Views.IStep2View

    ''' <summary>
    ''' Starts at -1 and changes only when the SaveCartID setter is called during SavePageData.
    ''' btnNext_Click treats a value still at -1 as a failed save and sends an error email instead
    ''' of redirecting. It is not kept in ViewState, so it is -1 again on every request.
    ''' </summary>
    Dim _saveCartID As Integer = -1

#Region "View Properties"
    ''' <summary>
    ''' Only the user ID is kept, in ViewState through UserID, and a Nothing value leaves the
    ''' current UserID unchanged. LoadPageData asks for the existing user information before calling
    ''' GetUniqueIdentifierID(Me.UserID), so a value set here is in place before it is read.
    ''' </summary>
    Public WriteOnly Property LoginUserInformation() As BusinessObjects.UserInformation Implements IMembershipView.LoginUserInformation
        Set(ByVal value As BusinessObjects.UserInformation)
            If value IsNot Nothing Then
                Me.UserID = value.UserID
            End If

        End Set
    End Property
    Public WriteOnly Property LoginResult() As BusinessObjects.UserLogin Implements IMembershipView.LoginResult
        Set(ByVal value As BusinessObjects.UserLogin)
        End Set
    End Property
    Public WriteOnly Property IsExistingUser() As Boolean Implements IMembershipView.IsExistingUser
        Set(ByVal value As Boolean)
            _isExistingUser = value
        End Set
    End Property
    ''' <summary>
    ''' Routed through UniqueIdentifierID, so the value survives postbacks in ViewState.
    ''' </summary>
    Public WriteOnly Property LoginUserUID() As Integer Implements IMembershipView.LoginUserUID
        Set(ByVal value As Integer)
            Me.UniqueIdentifierID = value
        End Set
    End Property
    ''' <summary>
    ''' Each list setter follows the same pattern: clear the list, add a placeholder with an empty
    ''' value, bind Value/Text, and reset to index 0. The change handlers treat index 0 as "nothing
    ''' chosen" through their SelectedIndex &gt; 0 checks.
    ''' </summary>
    Public WriteOnly Property VehicleMakes() As System.Collections.Generic.List(Of BusinessObjects.GenericListItem) Implements IStep2View.VehicleMakes
        Set(ByVal value As System.Collections.Generic.List(Of BusinessObjects.GenericListItem))
            Me.ddlCarMake.Items.Clear()
            Me.ddlCarMake.Items.Add(New ListItem("*Make of Car(e.g. Ford)", String.Empty))
            Me.ddlCarMake.DataSource = value
            Me.ddlCarMake.DataValueField = "Value"
            Me.ddlCarMake.DataTextField = "Text"
            Me.ddlCarMake.DataBind()
            Me.ddlCarMake.SelectedIndex = 0
        End Set
    End Property
    Public WriteOnly Property VehicleModels() As System.Collections.Generic.List(Of BusinessObjects.GenericListItem) Implements IStep2View.VehicleModels
        Set(ByVal value As System.Collections.Generic.List(Of BusinessObjects.GenericListItem))
            Me.ddlCarModel.Items.Clear()
            Me.ddlCarModel.Items.Add(New ListItem("*Model of Car", String.Empty))
            Me.ddlCarModel.DataSource = value
            Me.ddlCarModel.DataValueField = "Value"
            Me.ddlCarModel.DataTextField = "Text"
            Me.ddlCarModel.DataBind()
            Me.ddlCarModel.SelectedIndex = 0
        End Set
    End Property
    Public WriteOnly Property VehicleYears() As System.Collections.Generic.List(Of BusinessObjects.GenericListItem) Implements IStep2View.VehicleYears
        Set(ByVal value As System.Collections.Generic.List(Of BusinessObjects.GenericListItem))
            Me.ddlYear.Items.Clear()
            Me.ddlYear.Items.Add(New ListItem("*Year of Car", String.Empty))
            Me.ddlYear.DataSource = value
            Me.ddlYear.DataValueField = "Value"
            Me.ddlYear.DataTextField = "Text"
            Me.ddlYear.DataBind()
            Me.ddlYear.SelectedIndex = 0
        End Set
    End Property
    Public WriteOnly Property DealerStates() As System.Collections.Generic.List(Of BusinessObjects.GenericListItem) Implements IStep2View.DealerStates
        Set(ByVal value As System.Collections.Generic.List(Of BusinessObjects.GenericListItem))
            Me.ddlDealerState.Items.Clear()
            Me.ddlDealerState.Items.Add(New ListItem("*Dealer State", String.Empty))
            Me.ddlDealerState.DataSource = value
            Me.ddlDealerState.DataValueField = "Value"
            Me.ddlDealerState.DataTextField = "Text"
            Me.ddlDealerState.DataBind()
            Me.ddlDealerState.SelectedIndex = 0
        End Set
    End Property
    Public WriteOnly Property DealerCities() As System.Collections.Generic.List(Of BusinessObjects.GenericListItem) Implements IStep2View.DealerCities
        Set(ByVal value As System.Collections.Generic.List(Of BusinessObjects.GenericListItem))
            Me.ddlCity.Items.Clear()
            Me.ddlCity.Items.Add(New ListItem("*Dealer City", String.Empty))
            Me.ddlCity.DataSource = value
            Me.ddlCity.DataValueField = "Value"
            Me.ddlCity.DataTextField = "Text"
            Me.ddlCity.DataBind()
            Me.ddlCity.SelectedIndex = 0
        End Set
    End Property
    Public WriteOnly Property DealerNames() As System.Collections.Generic.List(Of BusinessObjects.GenericListItem) Implements IStep2View.DealerNames
        Set(ByVal value As System.Collections.Generic.List(Of BusinessObjects.GenericListItem))
            Me.ddlDealerName.Items.Clear()
            Me.ddlDealerName.Items.Add(New ListItem("*Dealer Name", String.Empty))
            Me.ddlDealerName.DataSource = value
            Me.ddlDealerName.DataValueField = "Value"
            Me.ddlDealerName.DataTextField = "Text"
            Me.ddlDealerName.DataBind()
            Me.ddlDealerName.SelectedIndex = 0
        End Set
    End Property
    ''' <summary>
    ''' Unlike the dropdowns, this list has no placeholder, and each item's value is the DealerID
    ''' that SavePageData parses as an integer. With exactly one dealer, that dealer is pre-selected
    ''' so validation passes without user action. If its text starts with "other" in any letter
    ''' case, the list is also hidden, but the item stays selected.
    ''' </summary>
    Public WriteOnly Property DealerLocations() As System.Collections.Generic.List(Of BusinessObjects.Dealer) Implements IStep2View.DealerLocations
        Set(ByVal value As System.Collections.Generic.List(Of BusinessObjects.Dealer))
            Me.rblDealerLocation.Items.Clear()
            Me.rblDealerLocation.DataSource = value
            Me.rblDealerLocation.DataValueField = "DealerID"
            Me.rblDealerLocation.DataTextField = "DealerDisplay"
            Me.rblDealerLocation.DataBind()
            Me.rblDealerLocation.Visible = True
            If value.Count = 1 Then
                Me.rblDealerLocation.Items(0).Selected = True
                'if list only has "other", hide Dealer Location radio button list
                If Me.rblDealerLocation.Items(0).Text.ToLower().StartsWith("other") Then
                    Me.rblDealerLocation.Visible = False

                End If
            End If
        End Set
    End Property
    Public WriteOnly Property TireModels() As System.Collections.Generic.List(Of BusinessObjects.GenericListItem) Implements IStep2View.TireModels
        Set(ByVal value As System.Collections.Generic.List(Of BusinessObjects.GenericListItem))
            Me.ddlTireModel.Items.Clear()
            Me.ddlTireModel.Items.Add(New ListItem("*Tire Model Purchased", String.Empty))
            Me.ddlTireModel.DataSource = value
            Me.ddlTireModel.DataValueField = "Value"
            Me.ddlTireModel.DataTextField = "Text"
            Me.ddlTireModel.DataBind()
            Me.ddlTireModel.SelectedIndex = 0
        End Set
    End Property
    Public WriteOnly Property TireSizes() As System.Collections.Generic.List(Of BusinessObjects.GenericListItem) Implements IStep2View.TireSizes
        Set(ByVal value As System.Collections.Generic.List(Of BusinessObjects.GenericListItem))
            Me.ddlTireSize.Items.Clear()
            Me.ddlTireSize.Items.Add(New ListItem("*Tire Size Purchased", String.Empty))
            Me.ddlTireSize.DataSource = value
            Me.ddlTireSize.DataValueField = "Value"
            Me.ddlTireSize.DataTextField = "Text"
            Me.ddlTireSize.DataBind()
            Me.ddlTireSize.SelectedIndex = 0
        End Set
    End Property
    Public WriteOnly Property TireModel() As String Implements IStep2View.TireModel
        Set(ByVal value As String)
            Me.ddlTireSize.DataSource = value
            Me.ddlTireModel.DataBind()
        End Set
    End Property
    Public WriteOnly Property SaveCartID() As Integer Implements IStep2View.SaveCartID
        Set(ByVal value As Integer)
            _saveCartID = value
        End Set
    End Property

    ''' <summary>
    ''' Saved values are applied only when both the cart and the dealer IDs are positive. Otherwise
    ''' the form keeps its freshly loaded defaults. LoadPageData requests saved data last, after the
    ''' static lists are bound, so the selections have items to match.
    ''' </summary>
    Public WriteOnly Property SavedData() As BusinessObjects.Step2Values Implements IStep2View.SavedData
        Set(ByVal value As BusinessObjects.Step2Values)
            If value.CartID > 0 AndAlso value.DealerID > 0 Then
                DisplaySavedSelections(value)
            End If
        End Set
    End Property
    Public WriteOnly Property Promotions() As System.Collections.Generic.List(Of BusinessObjects.Promotion) Implements IStep2View.Promotions
        Set(ByVal value As System.Collections.Generic.List(Of BusinessObjects.Promotion))
        End Set
    End Property
    ''' <summary>
    ''' The placeholder is inserted after DataBind rather than before, and its value is "-1".
    ''' SavePageData checks for "-1" to skip all soccer fields when no league is chosen.
    ''' </summary>
    Public WriteOnly Property SoccerLeagues() As System.Collections.Generic.List(Of BusinessObjects.GenericListItem) Implements IStep2View.SoccerLeagues
        Set(ByVal value As System.Collections.Generic.List(Of BusinessObjects.GenericListItem))
            Me.ddlSoccerLeague.Items.Clear()
            Me.ddlSoccerLeague.DataSource = value
            Me.ddlSoccerLeague.DataValueField = "Value"
            Me.ddlSoccerLeague.DataTextField = "Text"
            Me.ddlSoccerLeague.DataBind()
            'insert default selection
            Me.ddlSoccerLeague.Items.Insert(0, New ListItem("Soccer League", "-1"))
            Me.ddlSoccerLeague.SelectedIndex = 0
            Me.ddlSoccerLeague.Visible = True
        End Set
    End Property
    ''' <summary>
    ''' Like the league list, the placeholder has value "-1". LoadPageData's Integer.Parse(...) &gt;
    ''' -1 test therefore treats the placeholder as "no brand".
    ''' </summary>
    Public WriteOnly Property DealerBrands() As System.Collections.Generic.List(Of BusinessObjects.GenericListItem) Implements IStep2View.DealerBrands
        Set(ByVal value As System.Collections.Generic.List(Of BusinessObjects.GenericListItem))
            Me.ddlTireBrand.Items.Clear()
            Me.ddlTireBrand.DataSource = value
            Me.ddlTireBrand.DataValueField = "Value"
            Me.ddlTireBrand.DataTextField = "Text"
            Me.ddlTireBrand.DataBind()
            'insert default selection
            Me.ddlTireBrand.Items.Insert(0, New ListItem("*Tire Brand", "-1"))
            Me.ddlTireBrand.SelectedIndex = 0
            Me.ddlTireBrand.Visible = True
        End Set
    End Property

#End Region

    Private membershipPresenter As MembershipPresenter
    Private step2Presenter As Step2Presenter
    ''' <summary>
    ''' Written by the IsExistingUser setter only.
    ''' </summary>
    Private _isExistingUser As Boolean
    ''' <summary>
    ''' The four backing fields below cache ViewState values for the current request. Their
    ''' properties fall back to ViewState while the field still holds its default.
    ''' </summary>
    Private _userID As String
    Private _cartID As Integer
    Private _uniqueIdentifierID As Integer
    Private _promotionID As Integer

#Region "Properties"
    ''' <summary>
    ''' VB's string comparison treats Nothing as equal to "", so an unset or empty field triggers
    ''' the ViewState read. The setter writes both the field and ViewState, which keeps the value
    ''' across postbacks.
    ''' </summary>
    Public Property UserID() As String
        Get
            If _userID = "" Then
                _userID = ViewState("UserID")
            End If
            Return _userID
        End Get
        Set(ByVal value As String)
            _userID = value
            ViewState("UserID") = value
        End Set
    End Property
    ''' <summary>
    ''' For an Integer, "= Nothing" means 0, so a cart ID of 0 always re-reads ViewState, and a
    ''' missing ViewState entry converts back to 0. For example, on a postback the field starts at
    ''' 0, and the getter reads ViewState("CartID"), say 42, and caches it.
    ''' </summary>
    Public Property CartID() As Integer
        Get
            If _cartID = Nothing Then
                _cartID = ViewState("CartID")
            End If
            Return _cartID
        End Get
        Set(ByVal value As Integer)
            _cartID = value
            ViewState("CartID") = value
        End Set
    End Property
    ''' <summary>
    ''' Same caching rule as CartID: 0 means "not loaded yet" and forces a ViewState read.
    ''' </summary>
    Public Property UniqueIdentifierID() As Integer
        Get
            If _uniqueIdentifierID = Nothing Then
                _uniqueIdentifierID = ViewState("UniqueIdentifierID")
            End If
            Return _uniqueIdentifierID
        End Get
        Set(ByVal value As Integer)
            _uniqueIdentifierID = value
            ViewState("UniqueIdentifierID") = value
        End Set
    End Property
    ''' <summary>
    ''' Same caching rule as CartID. Every presenter call on this page passes this value, so it must
    ''' be set in Load before any loader runs.
    ''' </summary>
    Public Property PromotionID() As Integer
        Get
            If _promotionID = Nothing Then
                _promotionID = ViewState("PromotionID")
            End If
            Return _promotionID
        End Get
        Set(ByVal value As Integer)
            _promotionID = value
            ViewState("PromotionID") = value
        End Set
    End Property
#End Region

#Region "Page Event Handlers"
    Protected Sub User_Step2_Error(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Error


    End Sub
    ''' <summary>
    ''' Both presenters are created in Init with the page as their view, so they exist before Load
    ''' and the control event handlers use them.
    ''' </summary>
    Protected Sub User_Step2_Init(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Init
        Me.membershipPresenter = New MembershipPresenter(Me)
        Me.step2Presenter = New Step2Presenter(Me)

    End Sub
    ''' <summary>
    ''' The page title is the URL-decoded "WebSiteName" app setting followed directly by a fixed
    ''' suffix.
    ''' </summary>
    Protected Sub User_Step2_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Page.Title = Server.UrlDecode(System.Configuration.ConfigurationManager.AppSettings("WebSiteName")) + "Vehicle and Tire Info"

        If (Request.IsAuthenticated = True) Then
            ' An "adr" value of "1" stores "True" in session under "useroverridden", and any other
            ' non-empty value stores "False". When "adr" is absent, the session entry is left as
            ' it was.
            If Not String.IsNullOrEmpty(Request.QueryString("adr")) Then
                Session.Item("useroverridden") = If(Request.QueryString("adr") = "1", "True", "False")
            End If
            ' get the cartID from user profile. if it doesn't exist send user back to dashboard
            If Profile.CartID > 0 Then
                ' Redirect with False does not stop execution, so the PromotionID check and
                ' LoadPageData below still run in this request.
                Me.CartID = Profile.CartID
            Else
                HttpContext.Current.Response.Redirect("~/Obsalia/dashboard.aspx", False)
            End If
          
            ' get the promotionID from user profile. if it doesn't exist send user back to dashboard
            If Profile.PromotionID > 0 Then
                Me.PromotionID = Profile.PromotionID
            Else
                HttpContext.Current.Response.Redirect("~/Obsalia/dashboard.aspx", False)
            End If
          
            ' Lists are loaded only on the first request. Postbacks rely on ViewState for the list
            ' contents and on the change handlers for the dependent lists.
            If (Page.IsPostBack = False) Then
                LoadPageData()
            End If
        Else
            'redirect to login page for secured pages
            HttpContext.Current.Response.Redirect("~/Obsalia/Login.aspx", False)
            ' CompleteRequest skips the remaining pipeline events after the redirect to the login
            ' page.
            HttpContext.Current.ApplicationInstance.CompleteRequest()
        End If

    End Sub
    ''' <summary>
    ''' Clearing city, name and location keeps stale choices from a previous state out of the
    ''' dependent lists. New cities are requested only when a real state is chosen, because index 0
    ''' is the placeholder.
    ''' </summary>
    Protected Sub ddlDealerState_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ddlDealerState.SelectedIndexChanged
        'clear the following fields
        Me.ddlCity.Items.Clear()
        Me.ddlDealerName.Items.Clear()
        Me.rblDealerLocation.Items.Clear()


        If (ddlDealerState.SelectedIndex > 0) Then


            LoadDealerCities()
        End If

    End Sub
    ''' <summary>
    ''' A new city invalidates the dealer name and location choices. Names are loaded only for a
    ''' real city, and only if the purchase date parses (see LoadDealerNames).
    ''' </summary>
    Protected Sub ddlCity_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ddlCity.SelectedIndexChanged
        'clear the following fields
        Me.ddlDealerName.Items.Clear()
        Me.rblDealerLocation.Items.Clear()

        If (ddlCity.SelectedIndex > 0) Then
            LoadDealerNames()


        End If
    End Sub
    ''' <summary>
    ''' Locations depend on state, city and dealer name together, so they are cleared first and
    ''' reloaded only for a real dealer name.
    ''' </summary>
    Protected Sub ddlDealerName_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ddlDealerName.SelectedIndexChanged
        'clear the following fields
        Me.rblDealerLocation.Items.Clear()


        If (ddlDealerName.SelectedIndex > 0) Then
            LoadDealerLocations()

        End If
    End Sub
    ''' <summary>
    ''' Sizes depend on the chosen tire model, so they are cleared first and reloaded only for a
    ''' real model.
    ''' </summary>
    Protected Sub ddlTireModel_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ddlTireModel.SelectedIndexChanged

        Me.ddlTireSize.Items.Clear()

        If (ddlTireModel.SelectedIndex > 0) Then
            LoadTireSizes()
        End If
    End Sub
    ''' <summary>
    ''' Make and model both depend on the year. Makes are requested only when the selected year
    ''' value parses as an integer, and the placeholder's empty value fails that parse.
    ''' </summary>
    Protected Sub ddlYear_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ddlYear.SelectedIndexChanged
        Me.ddlCarMake.Items.Clear()
        Me.ddlCarModel.Items.Clear()

        Dim yearID As Integer
        If ddlYear.SelectedIndex > 0 Then

            If Integer.TryParse(Me.ddlYear.SelectedValue, yearID) Then
                LoadVehicleMakeData(yearID)
            End If
        End If
    End Sub
    ''' <summary>
    ''' The year is parsed with Integer.Parse rather than TryParse. This relies on the make list
    ''' being filled only after a year with a numeric value was chosen.
    ''' </summary>
    Protected Sub ddlCarMake_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ddlCarMake.SelectedIndexChanged
        Me.ddlCarModel.Items.Clear()
        Dim makeID As Integer
        If ddlCarMake.SelectedIndex > 0 Then

            If Integer.TryParse(Me.ddlCarMake.SelectedValue, makeID) Then
                LoadVehicleModelData(Me.PromotionID, makeID, Integer.Parse(Me.ddlYear.SelectedValue))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Reloads tire models filtered by the brand's display text. This is the same call LoadPageData
    ''' makes in soccer mode when a brand is already selected.
    ''' </summary>
    Protected Sub ddlTireBrand_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        step2Presenter.GetTireModels(Me.PromotionID, 1, Me.ddlTireBrand.SelectedItem.Text)
    End Sub
    ''' <summary>
    ''' Saving happens only after validation succeeds. Whether to redirect depends on _saveCartID,
    ''' which the save may update through the SaveCartID setter.
    ''' </summary>
    Protected Sub btnNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNext.Click
        If ValidatePageData() Then
            SavePageData()
            If _saveCartID = -1 Then
                'unexpected invalid cartID value. stored procedure returned -1.
                Dim ex As New Exception("Stored procedure returned -1.")
                Diagnostics.CurrentContext.SendErrorEmail(ex)
            Else
                ' setting submissionID to 0.
                Profile.SubmissionID = 0
                Profile.Save()
                If Request.QueryString("scr") = "1" Then

                    ' In soccer mode, the next step receives "scr", the trimmed and URL-encoded
                    ' rebate code, and the raw league and brand values. The league and brand
                    ' values are "-1" when their placeholders are selected.
                    HttpContext.Current.Response.Redirect("~/Obsalia/User/Step3.aspx?scr=" & Request.QueryString("scr") & "&rbc=" & HttpUtility.UrlEncode(txtRebateCode.Text.Trim()) & "&slid=" & ddlSoccerLeague.SelectedValue & "&tbid=" & ddlTireBrand.SelectedValue)
                    HttpContext.Current.ApplicationInstance.CompleteRequest()
                Else
                    HttpContext.Current.Response.Redirect("~/Obsalia/User/Step3.aspx", False)
                    HttpContext.Current.ApplicationInstance.CompleteRequest()
                End If

            End If

        End If
    End Sub
    ''' <summary>
    ''' Collects every problem before reporting, so the user sees all errors at once. The message is
    ''' the error count followed by the accumulated text. For example, an empty date and no dealer
    ''' give count 2 and a popup starting "2 error(s) found.".
    ''' </summary>
    Protected Function ValidatePageData() As Boolean
        Dim count As Integer = 0
        Dim MyDate As DateTime
        Dim dateError As New StringBuilder(" error(s) found.<br />Please correct the following item(s) and try again:<br /><hr />")
        If (String.IsNullOrEmpty(txtPurchaseDate.Text)) Then
            dateError.Append("'Date of purchase'").Append(" is a required entry.<br />")
            count += 1
        Else
            ' The exact "M/d/yyyy" pattern accepts one- or two-digit months and days but only a
            ' four-digit year. A null provider means the current culture's date separator is used.
            ' A parsed date must fall between one year before today and today, both ends included.
            If DateTime.TryParseExact(txtPurchaseDate.Text, "M/d/yyyy", Nothing, System.Globalization.DateTimeStyles.None, MyDate) Then
                If (MyDate > DateTime.Today) Then
                    dateError.Append("'Date of purchase' cannot be in the future.<br />")
                    count += 1
                End If
                If (MyDate < DateTime.Today.AddYears(-1)) Then
                    dateError.Append("'Date of purchase' cannot be more than one year old.<br />")
                    count += 1
                End If
            Else
                dateError.Append("'Date of purchase'").Append(" is not a valid date. Valid format is MM/DD/YYYY.<br />")
                count += 1
            End If

        End If
        'rblDealerLocation is required
        If Me.rblDealerLocation.SelectedIndex = -1 Then
            ' A list with one unselected item gets a "required" message. Any other count,
            ' including an empty list, gets the message about choosing among multiple locations.
            ' Either way, count goes up by 1.
            If rblDealerLocation.Items.Count = 1 Then
                dateError.Append("'Dealer'").Append(" is a required selection.<br />")
            Else
                dateError.Append("There are multiple locations for this dealer. Please choose the location of the dealer where your tire purchase was made.")
            End If
            count += 1
        End If

        ' A popup is shown only on failure. The count is concatenated in front of the builder's
        ' text, which begins with " error(s) found.".
        If count > 0 Then
            ModalPopup.Show(count & dateError.ToString())
            Return False
        Else
            Return True
        End If

    End Function
#End Region

#Region "Utility Methods"

    ''' <summary>
    ''' Order matters here. The user lookup fills UserID before the unique-identifier call, and the
    ''' static lists are bound before LoadSavedData so saved selections can be matched against them.
    ''' </summary>
    Protected Sub LoadPageData()
        Dim methodName = "LoadPageData"
        Diagnostics.CurrentContext.AddTraceInfo(Me.GetType().Name, methodName, String.Empty)

        Dim userLogin As New BusinessObjects.UserLogin
        userLogin.LoginName = User.Identity.Name
        userLogin.LoginStatus = BusinessObjects.UserLogin.Status.Succeeded
        membershipPresenter.GetExistingUserInformation(userLogin)

        step2Presenter.GetUniqueIdentifierID(Me.UserID)

        step2Presenter.GetDealerStates(Me.PromotionID)

        ' When "scr" is absent or "0", all tire models for the promotion are loaded. In any other
        ' case, models are loaded only when a brand with a value of 0 or more is already selected.
        If String.IsNullOrEmpty(Request.QueryString("scr")) OrElse Request.QueryString("scr") = "0" Then
            step2Presenter.GetTireModels(Me.PromotionID)
        ElseIf Not Me.ddlTireBrand.SelectedItem Is Nothing AndAlso Integer.Parse(Me.ddlTireBrand.SelectedValue) > -1 Then
            step2Presenter.GetTireModels(Me.PromotionID, 1, Me.ddlTireBrand.SelectedItem.Text)
        End If

        ' Soccer mode shows the soccer table by clearing its inline display style, and loads
        ' leagues and brands. It also makes the brand list and its validator visible. Outside
        ' soccer mode the table is hidden with display:none, and the brand list and validator are
        ' turned off.
        If Request.QueryString("scr") = "1" Then
            Me.tblSoccer.Style("display") = String.Empty
            step2Presenter.GetSoccerLeagues(Me.PromotionID)
            step2Presenter.GetDealerBrands()
            Me.ddlTireBrand.Visible = True
            Me.rfvTireBrand.Visible = True
        Else
            Me.tblSoccer.Style("display") = "none"
            Me.ddlTireBrand.Visible = False
            Me.rfvTireBrand.Visible = False
        End If

        'load car year dropdown data
        step2Presenter.GetVehicleYears(Me.PromotionID)

        'after loading the non dynamic drop downs. load the data database saved values
        step2Presenter.LoadSavedData(Me.PromotionID, Me.CartID)

    End Sub
    ''' <summary>
    ''' Builds the values to save from the controls' current selections. The Integer.Parse calls
    ''' throw if any of those lists still has its empty-valued placeholder selected.
    ''' </summary>
    Protected Sub SavePageData()
        Dim methodName = "SavePageData"
        Diagnostics.CurrentContext.AddTraceInfo(Me.GetType().Name, methodName, String.Empty)

        Dim step2Data As New BusinessObjects.Step2Values

        step2Data.CartID = Me.CartID
        step2Data.DealerState = Me.ddlDealerState.SelectedValue
        step2Data.DealerCity = Me.ddlCity.SelectedValue
        step2Data.DealerName = Me.ddlDealerName.SelectedValue
        step2Data.DealerID = Integer.Parse(Me.rblDealerLocation.SelectedValue)
        ' DealerNameOther is always sent empty. TireModelOther and TireSizeOther carry the display
        ' texts, which DisplaySavedSelections later matches by text.
        step2Data.DealerNameOther = String.Empty

        step2Data.InvoiceNumber = txtInvoiceNum.Text.Trim()
        ' DateTime.Parse uses the current culture, while validation used the exact "M/d/yyyy"
        ' pattern. A value that passed validation parses to the same date when the culture's date
        ' order is month first.
        step2Data.PurchaseDate = DateTime.Parse(txtPurchaseDate.Text.Trim())

        step2Data.TireSizeID = Integer.Parse(Me.ddlTireSize.SelectedValue)
        step2Data.TireModel = Me.ddlTireModel.SelectedValue
        step2Data.TireModelOther = Me.ddlTireModel.SelectedItem.Text
        step2Data.TireSizeOther = Me.ddlTireSize.SelectedItem.Text
        step2Data.VehicleYearID = Integer.Parse(Me.ddlYear.SelectedValue)
        step2Data.VehicleMakeID = Integer.Parse(Me.ddlCarMake.SelectedValue)
        step2Data.VehicleModelID = Integer.Parse(Me.ddlCarModel.SelectedValue)

        ' League, rebate code and brand are saved only when a real league is chosen, meaning a
        ' value that is neither empty nor the "-1" placeholder. Otherwise those fields keep their
        ' defaults.
        If Not String.IsNullOrEmpty(Me.ddlSoccerLeague.SelectedValue) AndAlso Me.ddlSoccerLeague.SelectedValue <> "-1" Then
            step2Data.SoccerLeagueID = Integer.Parse(Me.ddlSoccerLeague.SelectedValue)
            step2Data.SoccerRebateCode = Me.txtRebateCode.Text
            step2Data.BrandID = Integer.Parse(Me.ddlTireBrand.SelectedValue)
        End If

        ' The presenter performs the save, and btnNext_Click then checks _saveCartID.
        step2Presenter.SaveData(step2Data)

    End Sub


    ''' <summary>
    ''' Pushes saved values back into the controls. It is called from the SavedData setter only when
    ''' both the cart and the dealer IDs are positive.
    ''' </summary>
    Protected Sub DisplaySavedSelections(ByVal selections As BusinessObjects.Step2Values)
        Me.txtPurchaseDate.Text = selections.PurchaseDate.ToShortDateString()
        Me.txtInvoiceNum.Text = selections.InvoiceNumber
        Me.ddlDealerState.SelectedValue = selections.DealerState
        Me.ddlCity.SelectedValue = selections.DealerCity
        Me.ddlDealerName.SelectedValue = selections.DealerName
        Me.rblDealerLocation.SelectedValue = selections.DealerID

        ' Tire model and size are matched by their saved display text. The current selection is
        ' cleared first because a DropDownList throws on render when more than one item is
        ' selected.
        If Not Me.ddlTireModel.Items.FindByText(selections.TireModelOther) Is Nothing Then
            If Me.ddlTireModel.SelectedIndex >= 0 Then
                Me.ddlTireModel.Items(Me.ddlTireModel.SelectedIndex).Selected = False
            End If
            Me.ddlTireModel.Items.FindByText(selections.TireModelOther).Selected = True
        End If

        If Not Me.ddlTireSize.Items.FindByText(selections.TireSizeOther) Is Nothing Then
            If Me.ddlTireSize.SelectedIndex >= 0 Then
                Me.ddlTireSize.Items(Me.ddlTireSize.SelectedIndex).Selected = False
            End If
            Me.ddlTireSize.Items.FindByText(selections.TireSizeOther).Selected = True
        End If


        Me.ddlTireModel.SelectedValue = selections.TireModelOther
        Me.ddlYear.SelectedValue = selections.VehicleYearID
        Me.ddlCarMake.SelectedValue = selections.VehicleMakeID.ToString()
        Me.ddlCarModel.SelectedValue = selections.VehicleModelID.ToString()

        ' Soccer values are restored only in soccer mode with a positive saved league. "And"
        ' evaluates both sides, which is harmless here because neither side has side effects.
        If Request.QueryString("scr") = "1" And selections.SoccerLeagueID > 0 Then
            Me.ddlTireBrand.SelectedValue = selections.BrandID
            Me.ddlSoccerLeague.SelectedValue = selections.SoccerLeagueID
            Me.ddlTireModel.SelectedValue = selections.TireModelOther
            Me.txtRebateCode.Text = selections.SoccerRebateCode
        End If

    End Sub
    ''' <summary>
    ''' Cities need only the chosen state and the promotion. Unlike names and locations, they do not
    ''' depend on the purchase date.
    ''' </summary>
    Protected Sub LoadDealerCities()
        Dim methodName = "LoadDealerCities"
        Diagnostics.CurrentContext.AddTraceInfo(Me.GetType().Name, methodName, String.Empty)


        Dim dealerCity As BusinessObjects.Step2Values
        dealerCity = New BusinessObjects.Step2Values() With { _
            .DealerState = ddlDealerState.SelectedValue, _
            .PromotionID = Me.PromotionID}
        step2Presenter.GetDealerCities(dealerCity)
    End Sub
    ''' <summary>
    ''' Dealer names are filtered by the purchase date as well as state and city, so a date that
    ''' does not parse under the current culture loads nothing. The city is then reset to its
    ''' placeholder, forcing the user to pick it again once the date is valid.
    ''' </summary>
    Protected Sub LoadDealerNames()
        Dim methodName = "LoadDealerNames"
        Diagnostics.CurrentContext.AddTraceInfo(Me.GetType().Name, methodName, String.Empty)

        Dim purchaseDate As DateTime
        If DateTime.TryParse(Me.txtPurchaseDate.Text, purchaseDate) Then
            Dim dealerName As BusinessObjects.Step2Values
            dealerName = New BusinessObjects.Step2Values() With { _
                .DealerState = ddlDealerState.SelectedValue, _
                .DealerCity = ddlCity.SelectedValue, _
                .PromotionID = Me.PromotionID, _
                .PurchaseDate = purchaseDate}
            step2Presenter.GetDealerNames(dealerName)
        Else
            'invalid date will not reload drop down lists
            Me.ddlCity.SelectedIndex = 0
        End If
    End Sub
    ''' <summary>
    ''' With an unparseable date, the location list stays empty, because the calling handler already
    ''' cleared it, and Dealer validation will then fail.
    ''' </summary>
    Protected Sub LoadDealerLocations()
        Dim methodName = "LoadDealerLocations"
        Diagnostics.CurrentContext.AddTraceInfo(Me.GetType().Name, methodName, String.Empty)

        Dim purchaseDate As DateTime
        If DateTime.TryParse(Me.txtPurchaseDate.Text, purchaseDate) Then
            Dim dealer As BusinessObjects.Step2Values
            dealer = New BusinessObjects.Step2Values() With { _
                .DealerState = ddlDealerState.SelectedValue, _
                .DealerCity = ddlCity.SelectedValue, _
                .DealerName = Me.ddlDealerName.SelectedValue, _
                .PromotionID = Me.PromotionID, _
                .PurchaseDate = purchaseDate}
            step2Presenter.GetDealerLocations(dealer)
        End If
    End Sub

    ''' <summary>
    ''' Sizes are looked up by the selected model's value, not its text, within the current
    ''' promotion.
    ''' </summary>
    Protected Sub LoadTireSizes()
        Dim methodName = "LoadTireSizes"
        Diagnostics.CurrentContext.AddTraceInfo(Me.GetType().Name, methodName, String.Empty)

        step2Presenter.GetTireSizes(Me.PromotionID, Me.ddlTireModel.SelectedValue)

    End Sub
    ''' <summary>
    ''' The trace parameters are written as "name=value". For example, year ID 7 is logged as
    ''' "yearID=7".
    ''' </summary>
    Protected Sub LoadVehicleMakeData(ByVal yearID As Integer)
        Dim methodName = "LoadVehicleMakeData"
        Dim methodParams As String = String.Empty

        methodParams = "yearID=" + yearID.ToString()
        Diagnostics.CurrentContext.AddTraceInfo(Me.GetType().Name, methodName, methodParams)

        step2Presenter.GetVehicleMakes(Me.PromotionID, yearID)

    End Sub
    ''' <summary>
    ''' The trace parameters are joined with semicolons. For example, promotion 5, make 12 and year
    ''' 3 give "promotionID=5;makeID=12;yearID=3". The promotion is passed in by the caller rather
    ''' than read from PromotionID.
    ''' </summary>
    Protected Sub LoadVehicleModelData(ByVal promotionID As Integer, ByVal makeID As Integer, ByVal yearID As Integer)
        Dim methodName = "LoadVehicleModelData"
        Dim methodParams As String = String.Empty

        methodParams = "promotionID=" + promotionID.ToString()
        methodParams += ";makeID=" + makeID.ToString()
        methodParams += ";yearID=" + yearID.ToString()
        Diagnostics.CurrentContext.AddTraceInfo(Me.GetType().Name, methodName, methodParams)

        step2Presenter.GetVehicleModels(promotionID, makeID, yearID)
    End Sub

#End Region


End Class
