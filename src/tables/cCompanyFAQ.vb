Partial Public Class AspNetMaker9_Travel_System_Centralized

    Public CompanyFAQ As cCompanyFAQ

    ' Table CompanyFAQ
    Public Class cCompanyFAQ
        Inherits cTable

        Public FAQID, CompanyID, FAQName_Unused, Sort, Show, ApplicationIDs As cField

        Public Sub New(ByVal APage As AspNetMakerPage)
            ' The two names match here, as in every table file but czLanguage.
            MyBase.New("CompanyFAQ", "CompanyFAQ")
            ' FAQID is added with True here, while CompanyFAQDictionary adds its own FAQID without
            ' it.
            FAQID = AddField("FAQID", True)
            CompanyID = AddField("CompanyID")
            FAQName_Unused = AddField("FAQName_Unused")
            Sort = AddField("Sort")
            Show = AddField("Show")
            ApplicationIDs = AddField("ApplicationIDs")
        End Sub
    End Class

End Class
