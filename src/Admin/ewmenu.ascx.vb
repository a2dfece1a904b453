' Menu of the admin pages that open without a key
Partial Public Class ewmenu
    Inherits System.Web.UI.UserControl
End Class
