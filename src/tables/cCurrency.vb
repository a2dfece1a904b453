Partial Public Class AspNetMaker9_Travel_System_Centralized

    Public Currency As cCurrency

    ' Table Currency
    Public Class cCurrency
        Inherits cTable

        Public CurrencyID, CurrencyName As cField

        Public Sub New(ByVal APage As AspNetMakerPage)
            MyBase.New("Currency", "Currency")
            ' CurrencyID is the only column added with True. cCompanyApplicationServices has a
            ' CurrencyID field of its own, added without it.
            CurrencyID = AddField("CurrencyID", True)
            CurrencyName = AddField("CurrencyName")
        End Sub
    End Class

End Class
