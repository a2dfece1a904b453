Partial Public Class AspNetMaker9_Travel_System_Centralized

    Public CompanyApplicationServices As cCompanyApplicationServices

    ' Table CompanyApplicationServices
    Public Class cCompanyApplicationServices
        Inherits cTable

        ''' <summary>
        ''' There are seventeen fields, one per column, each assigned in the constructor in the same
        ''' order. zEmail is the only one whose name differs from its column.
        ''' </summary>
        Public ComAppServ_ID, CompanyID, ApplicationID, ApplicationServiceID, FromDate, ToDate, IsActive, Price, CurrencyID, IsPaid, PayDate, zEmail, Notes, UserID_Add, Date_Add, UserID_Edit, Date_Edit As cField

        Public Sub New(ByVal APage As AspNetMakerPage)
            MyBase.New("CompanyApplicationServices", "CompanyApplicationServices")
            ' Only ComAppServ_ID is added with True. Every other column takes the one-argument or
            ' three-argument form.
            ComAppServ_ID = AddField("ComAppServ_ID", True)
            CompanyID = AddField("CompanyID")
            ApplicationID = AddField("ApplicationID")
            ApplicationServiceID = AddField("ApplicationServiceID")
            FromDate = AddField("FromDate")
            ToDate = AddField("ToDate")
            IsActive = AddField("IsActive")
            Price = AddField("Price")
            CurrencyID = AddField("CurrencyID")
            IsPaid = AddField("IsPaid")
            PayDate = AddField("PayDate")
            ' The column is Email but the field is zEmail, so the field name goes as a third
            ' argument, after an explicit False in the second place.
            zEmail = AddField("Email", False, "zEmail")
            Notes = AddField("Notes")
            UserID_Add = AddField("UserID_Add")
            Date_Add = AddField("Date_Add")
            UserID_Edit = AddField("UserID_Edit")
            Date_Edit = AddField("Date_Edit")
        End Sub
    End Class

End Class
