' Stand-in for the MYOB AccountRight SDK (MYOB.AccountRight.SDK): its contract (data) types of
' namespace MYOB.AccountRight.SDK.Contracts, written from LordaRen's uses of them.
' JSON field names are the property names; unknown fields are kept (ContractBase.ExtensionData).

Imports System.Collections.Generic
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Namespace MYOB.AccountRight.SDK.Contracts

    ''' <summary>
    ''' Unlike the SDK's entity base, there are no URI or RowVersion members, so those fields
    ''' survive only as ExtensionData entries.
    ''' </summary>
    Public Class ContractBase
        <JsonExtensionData> Public Property ExtensionData As IDictionary(Of String, JToken)
    End Class

    Public Class CompanyFile
        Inherits ContractBase
        Public Property Id As Guid
        Public Property Name As String
        Public Property LibraryPath As String
        Public Property ProductVersion As String
        Public Property Uri As Uri
        Public Property UIAccessFlags As CompanyFileAccessFlags
        Public Property ProductLevel As ProductLevel
        Public Property Subscription As Subscription
    End Class

    Public Class ProductLevel
        Inherits ContractBase
        Public Property Name As String
    End Class

    Public Class Subscription
        Inherits ContractBase
        Public Property Product As Product
    End Class

    Public Class Product
        Inherits ContractBase
        Public Property ProductLine As String
        Public Property Name As String
        Public Property DisplayName As String
    End Class

    Public Class Company
        Inherits ContractBase
        Public Property CompanyName As String
        Public Property Address As String
        Public Property PhoneNumber As String
        Public Property FaxNumber As String
        Public Property EmailAddress As String
        Public Property GSTRegistrationNumber As String
        Public Property SerialNumber As String
    End Class

    <Flags>
    Public Enum CompanyFileAccessFlags
        None = 0
        CanUseSelfServices = 2
    End Enum
End Namespace
