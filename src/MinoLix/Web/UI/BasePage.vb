Namespace MinoLix.Web.UI

    ''' <summary>The base of the site's pages: gives them the signed-in user's profile.</summary>
    Public Class BasePage
        Inherits Page

        ''' <summary>
        ''' Cached for the life of the page object, so the profile row is read at most once per
        ''' request.
        ''' </summary>
        Private _profile As ProfileCommon

        Public ReadOnly Property Profile() As ProfileCommon
            Get
                If _profile Is Nothing Then
                    ' User.Identity.Name is the signed-in login name, whose profiles row the
                    ' constructor loads.
                    _profile = New ProfileCommon(User.Identity.Name)
                End If
                Return _profile
            End Get
        End Property
    End Class

    ''' <summary>A user's profile, kept in the profiles table under the login name.</summary>
    Public Class ProfileCommon
        ''' <summary>
        ''' Kept so Save writes back under the same login name the profile was loaded for.
        ''' </summary>
        Private ReadOnly _loginName As String

        Public Property CartID() As Integer
        Public Property PromotionID() As Integer
        Public Property SubmissionID() As Integer

        Public Sub New(ByVal loginName As String)
            _loginName = loginName
            ' With no profiles row the three IDs stay 0.
            For Each row In Database.Rows("SELECT cart_id, promotion_id, submission_id FROM profiles WHERE login_name = @p0", loginName)
                CartID = CInt(row(0))
                PromotionID = CInt(row(1))
                SubmissionID = CInt(row(2))
            Next
        End Sub

        Public Sub Save()
            ' An upsert on login_name: the first Save inserts the row, and later ones overwrite
            ' all three IDs.
            Database.Rows("INSERT INTO profiles (login_name, cart_id, promotion_id, submission_id) VALUES (@p0, @p1, @p2, @p3)" &
                          " ON CONFLICT (login_name) DO UPDATE SET cart_id = @p1, promotion_id = @p2, submission_id = @p3",
                          _loginName, CartID, PromotionID, SubmissionID)
        End Sub
    End Class

End Namespace
