' Stand-in for the MYOB AccountRight SDK (MYOB.AccountRight.SDK): its contract (data) types of
' namespace MYOB.AccountRight.SDK.Contracts.Version2.Company, written from LordaRen's uses of them.
' JSON field names are the property names; unknown fields are kept (ContractBase.ExtensionData).

Imports System.Collections.Generic

Namespace MYOB.AccountRight.SDK.Contracts.Version2.Company

    Public Class CompanyPreferences
        Inherits ContractBase
        Public Property System As CompanyPreferencesSystem
    End Class

    Public Class CompanyPreferencesSystem
        Inherits ContractBase
        Public Property CategoryTracking As String
    End Class

    Public Class CustomList
        Inherits ContractBase
        Public Property ListType As String
        Public Property ListIndex As Integer
        Public Property ListName As String
        Public Property Values As IList(Of CustomListValue)
    End Class

    Public Class CustomListValue
        Inherits ContractBase
        Public Property Value As String
    End Class
End Namespace
