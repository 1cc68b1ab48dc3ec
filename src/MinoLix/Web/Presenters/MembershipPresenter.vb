Namespace MinoLix.Web.Presenters

    Public Class MembershipPresenter
        Private ReadOnly _view As IMembershipView

        Public Sub New(ByVal view As IMembershipView)
            _view = view
        End Sub

        ''' <summary>Hands the view the user with that login name, or Nothing when there is none.</summary>
        Public Sub GetExistingUserInformation(ByVal userLogin As UserLogin)
            ' Scalar gives Nothing when no users row has this login name; otherwise the first row
            ' read supplies the ID.
            Dim userID As Object = Database.Scalar("SELECT user_id FROM users WHERE login_name = @p0", userLogin.LoginName)
            If userID Is Nothing Then
                _view.LoginUserInformation = Nothing
            Else
                _view.LoginUserInformation = New UserInformation With {.UserID = CStr(userID)}
            End If
            ' Set after LoginUserInformation, and False exactly when that was set to Nothing.
            _view.IsExistingUser = userID IsNot Nothing
        End Sub

    End Class

End Namespace
