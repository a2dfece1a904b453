Partial Public Class AspNetMaker9_Travel_System_Centralized

    Public zLanguage As czLanguage

    ' Table Language: its variable takes a "z" because the page's Language names the phrases
    Public Class czLanguage
        Inherits cTable

        ''' <summary>
        ''' The four UserID_ and Date_ fields recur with the same names in
        ''' cCompanyApplicationServices and cSocialNetwork.
        ''' </summary>
        Public LanguageID, LanguageName, LanguageCode, Description, LanguageIcon, UserID_Add, Date_Add, UserID_Edit, Date_Edit As cField

        Public Sub New(ByVal APage As AspNetMakerPage)
            ' Unlike every other table file, the two names differ here. zLanguage matches the page
            ' field declared above, and Language is the table itself.
            MyBase.New("zLanguage", "Language")
            ' Only LanguageID is added with True.
            LanguageID = AddField("LanguageID", True)
            LanguageName = AddField("LanguageName")
            LanguageCode = AddField("LanguageCode")
            Description = AddField("Description")
            LanguageIcon = AddField("LanguageIcon")
            UserID_Add = AddField("UserID_Add")
            Date_Add = AddField("Date_Add")
            UserID_Edit = AddField("UserID_Edit")
            Date_Edit = AddField("Date_Edit")
        End Sub
    End Class

End Class
