''' <summary>The site's shared pop-up; Step 2 only places it.</summary>
Public Class GenericPopup
    Inherits UserControl
End Class
