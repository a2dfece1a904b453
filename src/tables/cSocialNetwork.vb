Partial Public Class AspNetMaker9_Travel_System_Centralized

    Public SocialNetwork As cSocialNetwork

    ' Table SocialNetwork
    Public Class cSocialNetwork
        Inherits cTable

        ''' <summary>
        ''' Besides its own three columns, the table carries UserID_Add, Date_Add, UserID_Edit and
        ''' Date_Edit. cCompanyApplicationServices and czLanguage declare these same four fields by
        ''' name.
        ''' </summary>
        Public SocialNetworkID, SocialNetworkName, SocialNetworkIcon, UserID_Add, Date_Add, UserID_Edit, Date_Edit As cField

        Public Sub New(ByVal APage As AspNetMakerPage)
            MyBase.New("SocialNetwork", "SocialNetwork")
            ' Only SocialNetworkID is added with True.
            SocialNetworkID = AddField("SocialNetworkID", True)
            SocialNetworkName = AddField("SocialNetworkName")
            SocialNetworkIcon = AddField("SocialNetworkIcon")
            UserID_Add = AddField("UserID_Add")
            Date_Add = AddField("Date_Add")
            UserID_Edit = AddField("UserID_Edit")
            Date_Edit = AddField("Date_Edit")
        End Sub
    End Class

End Class
