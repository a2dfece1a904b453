Partial Public Class AspNetMaker9_Travel_System_Centralized

    Public Company As cCompany

    ' Table Company
    Public Class cCompany
        Inherits cTable

        Public CompanyID, CompanyName As cField

        Public Sub New(ByVal APage As AspNetMakerPage)
            ' Both names are the same here. czLanguage shows them differing, with the first
            ' matching its page field.
            MyBase.New("Company", "Company")
            ' True is passed for the ID column alone.
            CompanyID = AddField("CompanyID", True)
            CompanyName = AddField("CompanyName")
        End Sub
    End Class

End Class
