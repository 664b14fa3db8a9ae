' Adapts the database side of contact sync: creating an account from a bare name, looking one up
' by name, and mapping a country name to its cached country data.
Imports WellaBex.DataLayer
Imports WellaBex.CommonData
Imports WellaBex.Integration.Outlook.OutlookSync
Imports WellaBex.Integration.Outlook.OutlookSync.DataContracts

Friend Class ContactManagerSyncDatabaseServices
    Implements IContactManagerDatabaseServices
    Public Function CreateAccountByName(ByVal name As String) As System.Guid Implements IContactManagerDatabaseServices.CreateAccountByName
        Dim newAccount = Account.NewAccount()
        newAccount.CoreName = name
        Try
            newAccount.Save()
            Return newAccount.AccountId
        Catch ex As Exception
            ' A save failure is logged rather than thrown. The Guid.Empty result tells the caller
            ' that no account was created.
            GCF.LogService.Notify(ex, String.Format("Cannot save Account '{0}', isNew:{1}", newAccount.Name, newAccount.IsNew))
            Return Guid.Empty
        End Try
    End Function

    Public Function GetAccountRefByName(ByVal name As String) As CommonData.IAccountRefObject Implements IContactManagerDatabaseServices.GetAccountRefByName
        Return Account.GetAccount(name, Guid.Empty)
    End Function

    Public Function ResolveCountry(ByVal countryName As String) As CommonData.CCountryInfo Implements IContactManagerDatabaseServices.ResolveCountry
        ' When the cache finds no country, GetValueOrDefault yields the structure's default value.
        ' Its CommonData is then returned instead of an exception being raised.
        Return GlobalCache.Instance.ResolveCountry(countryName).GetValueOrDefault.CommonData
    End Function
End Class
