''' <summary>The site's shared pop-up. Step 2 shows the errors that stop Next in it.</summary>
Public Class GenericPopup
    Inherits UserControl
    Protected WithEvents pnlPopup As Panel
    Protected WithEvents litMessage As Literal

    ''' <summary>Shows the message, which is HTML, in this response only.</summary>
    Public Sub Show(ByVal message As String)
        litMessage.Text = message
        pnlPopup.Visible = True
    End Sub
End Class
