Partial Public Class AspNetMaker9_Travel_System_Centralized

    Public MailingList As cMailingList

    ' Table MailingList
    Public Class cMailingList
        Inherits cTable

        ''' <summary>
        ''' There are eight fields. zName and zEmail are the two whose names differ from their
        ''' columns, Name and Email.
        ''' </summary>
        Public MailingListID, RegisterDate, zName, CompanyName, MobileNo, zEmail, Active, Remove As cField

        Public Sub New(ByVal APage As AspNetMakerPage)
            MyBase.New("MailingList", "MailingList")
            ' Only MailingListID, the first field of the table, is added with True.
            MailingListID = AddField("MailingListID", True)
            RegisterDate = AddField("RegisterDate")
            ' A renamed column uses the three-argument form: the column name, False, then the
            ' field name.
            zName = AddField("Name", False, "zName")
            CompanyName = AddField("CompanyName")
            MobileNo = AddField("MobileNo")
            zEmail = AddField("Email", False, "zEmail")
            Active = AddField("Active")
            Remove = AddField("Remove")
        End Sub
    End Class

End Class
