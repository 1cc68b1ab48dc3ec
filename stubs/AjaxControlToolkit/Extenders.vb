' Stand-in for the AjaxControlToolkit extenders that Step2.aspx uses; no registry here serves the
' toolkit. The real extenders are browser-side helpers; these keep the markup's properties and do
' only the plain part of the work on the server, as attributes on the target control.

Namespace AjaxControlToolkit

    Public MustInherit Class ExtenderBase
        Inherits Control

        Public Property TargetControlID() As String

        Protected Function FindTarget(ByVal id As String) As WebControl
            Return TryCast(NamingContainer.FindControl(id), WebControl)
        End Function
    End Class

    ''' <summary>The date is typed in; no calendar is drawn.</summary>
    Public Class CalendarExtender
        Inherits ExtenderBase
    End Class

    ''' <summary>The validator shows its own message; the callout balloon is not drawn.</summary>
    Public Class ValidatorCalloutExtender
        Inherits ExtenderBase
    End Class

    ''' <summary>Shows the watermark text as the text box's placeholder.</summary>
    Public Class TextBoxWatermarkExtender
        Inherits ExtenderBase

        Public Property WatermarkText() As String

        Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
            MyBase.OnPreRender(e)
            FindTarget(TargetControlID).Attributes("placeholder") = WatermarkText
        End Sub
    End Class

    ''' <summary>A click on the target shows or hides the balloon's panel.</summary>
    Public Class BalloonPopupExtender
        Inherits ExtenderBase

        Public Property BalloonPopupControlID() As String

        Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
            MyBase.OnPreRender(e)
            Dim balloon As WebControl = FindTarget(BalloonPopupControlID)
            FindTarget(TargetControlID).Attributes("onclick") =
                "var b=document.getElementById('" & balloon.ClientID & "');b.style.display=b.style.display=='none'?'':'none';"
        End Sub
    End Class

End Namespace
