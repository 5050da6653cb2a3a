' Stand-in for the MYOB AccountRight SDK (MYOB.AccountRight.SDK): the errors the services raise,
' written from LordaRen's handlers (SelreliaExceptionInterpreter and the tools' Catch blocks).
Imports System.Collections.Generic

Namespace MYOB.AccountRight.SDK

    ' One entry of the service's {"Errors":[...]} reply.
    Public Class ApiErrorDetail
        Public Property Name As String
        Public Property Message As String
        Public Property AdditionalDetails As String
        Public Property ErrorCode As Integer
        Public Property Severity As String
    End Class

    Public Class ApiCommunicationException
        Inherits Exception

        Public Sub New(message As String, innerException As Exception, Optional errors As IList(Of ApiErrorDetail) = Nothing)
            MyBase.New(message, innerException)
            Me.Errors = errors
        End Sub

        Public ReadOnly Property Errors As IList(Of ApiErrorDetail)
    End Class

    Public Class ApiOperationException
        Inherits Exception

        Public Sub New(message As String, Optional innerException As Exception = Nothing)
            MyBase.New(message, innerException)
        End Sub
    End Class

    Public Class ApiValidationException
        Inherits Exception

        Public Sub New(message As String, Optional errors As IList(Of ApiErrorDetail) = Nothing)
            MyBase.New(message)
            Me.Errors = errors
        End Sub

        Public ReadOnly Property Errors As IList(Of ApiErrorDetail)
    End Class

End Namespace
