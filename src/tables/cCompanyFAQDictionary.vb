Partial Public Class AspNetMaker9_Travel_System_Centralized

    Public CompanyFAQDictionary As cCompanyFAQDictionary

    ' Table CompanyFAQDictionary, the detail of CompanyFAQ: the add page names it for a detail
    ' grid, which shows only when CompanyFAQ's current detail table is this one
    Public Class cCompanyFAQDictionary
        Inherits cTable

        Public FAQID As cField
        Public DetailAdd As Boolean
        Public DetailParms As String = ""

        Public Sub New(ByVal APage As AspNetMakerPage)
            MyBase.New("CompanyFAQDictionary", "CompanyFAQDictionary")
            FAQID = AddField("FAQID")
        End Sub
    End Class

End Class
