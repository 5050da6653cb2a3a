' Stand-in for the MYOB AccountRight SDK (MYOB.AccountRight.SDK): its contract (data) types of
' namespace MYOB.AccountRight.SDK.Contracts.Version2, written from LordaRen's uses of them.
' JSON field names are the property names; unknown fields are kept (ContractBase.ExtensionData).


Namespace MYOB.AccountRight.SDK.Contracts.Version2

    Public Class PagedCollection(Of T)
        Public Property Items As T()
        Public Property NextPageLink As Uri
        Public Property Count As Long?
    End Class

    Public Class BaseLink
        Inherits ContractBase
        Public Property UID As Guid
    End Class

    Public Class CustomFieldValue
        Inherits ContractBase
        Public Property Value As String
    End Class

    Public Class CustomListSelection
        Inherits ContractBase
        Public Property Value As String
        Public Property Label As String
    End Class

    Public Enum TermsPaymentType
        None
    End Enum
End Namespace
