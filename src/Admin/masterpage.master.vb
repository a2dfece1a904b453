' Master page of the admin pages: the menu beside the page's content, the content alone when
' exporting
Partial Public Class masterpage
    Inherits System.Web.UI.MasterPage
End Class
