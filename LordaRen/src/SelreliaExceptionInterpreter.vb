' Turns an exception into a readable message, with text chosen by the exception's runtime type.
' Communication and validation exceptions get their Errors entries added one per line after a
' header. A communication exception without an Errors list is instead matched against status-code
' digits in its inner exception's message. Operation exceptions and all other exceptions get only
' a prefixed message.
Imports MYOB.AccountRight.SDK

Public Class SelreliaExceptionInterpreter

  Public Shared Function InterpretMYOBException(ByVal ex As Exception) As String
    Dim functionReturnValue As String

    ' The checks run in order and the first type that matches decides the message.
    If TypeOf ex Is MYOB.AccountRight.SDK.ApiCommunicationException Then
      Dim a As ApiCommunicationException
      a = ex
      functionReturnValue = "API Communication error:  " & ex.Message & vbCrLf & vbCrLf
      If a.Errors IsNot Nothing Then
        For e = 0 To a.Errors.Count - 1
          ' Only the first entry has no line break before it, so two entries give two lines with
          ' no trailing break.
          If e = 0 Then
            functionReturnValue += a.Errors(e).AdditionalDetails & " Error Code " & a.Errors(e).ErrorCode & ": " & a.Errors(e).Message
          Else
            functionReturnValue += vbCrLf & a.Errors(e).AdditionalDetails & " Error Code " & a.Errors(e).ErrorCode & ": " & a.Errors(e).Message
          End If
        Next
      Else
        ' These branches replace the header rather than append to it. If no code text is found,
        ' the header set above is returned unchanged. Digits are tested in this order, so a
        ' message holding both "401" and "500" gets the 401 text.
        If ex.InnerException.Message.Contains("400") Then
          'bad request
          functionReturnValue = "Error 400: A mismatch indicates that a Nuget update is required."
        ElseIf ex.InnerException.Message.Contains("401") Then ' unauthorised
          'incorrect username or password
          functionReturnValue = "Error 401: The Username or password appears to be incorrect."
        ElseIf ex.InnerException.Message.Contains("403") Then  'Forbidden 
          'maybe wrong API key used?
          functionReturnValue = "Error 403: The API key is not able to process this feature."
        ElseIf ex.InnerException.Message.Contains("404") Then  'Not Found
          functionReturnValue = "Error 404: The API Connector version does not match your MYOB version."
        ElseIf ex.InnerException.Message.Contains("409") Then  'conflict
          functionReturnValue = "Error 409: There appears to be a conflict within MYOB."
        ElseIf ex.InnerException.Message.Contains("410") Then  'gone, not there anymore, deleted
          functionReturnValue = "Error 410: An error indicates that a previous item no longer exists."
        ElseIf ex.InnerException.Message.Contains("500") Then  'internal sever error
          ' TimeOutError is set to -1 only in the 500 and 504 branches.
          TimeOutError = -1
          functionReturnValue = "Error 500: This is a time out error in MYOB.  You can either try again now or come back later."
        ElseIf ex.InnerException.Message.Contains("501") Then  'Not Implemented
          functionReturnValue = "Error 501: The data file may be a previous MYOB version."
        ElseIf ex.InnerException.Message.Contains("504") Then  'internal sever time out
          TimeOutError = -1
          functionReturnValue = "Error 504: This is a time out error in MYOB.  You can either try again now or come back later."
        End If
      End If
    ElseIf TypeOf ex Is MYOB.AccountRight.SDK.ApiOperationException Then
      Dim a As ApiOperationException
      a = ex
      functionReturnValue = "API Operation error:  " & a.Message

    ElseIf TypeOf ex Is MYOB.AccountRight.SDK.ApiValidationException Then
      Dim a As ApiValidationException
      a = ex
      functionReturnValue = "API Validation error:  " & ex.Message & vbCrLf & vbCrLf
      If a.Errors IsNot Nothing Then
        ' Entries are joined the same way as in the communication branch.
        For e = 0 To a.Errors.Count - 1
          If e = 0 Then
            functionReturnValue += a.Errors(e).AdditionalDetails & " Error Code " & a.Errors(e).ErrorCode & ": " & a.Errors(e).Message
          Else
            functionReturnValue += vbCrLf & a.Errors(e).AdditionalDetails & " Error Code " & a.Errors(e).ErrorCode & ": " & a.Errors(e).Message
          End If
        Next
      End If
    Else
      ' Any type not matched above falls through to here.
      functionReturnValue = "General Error:  " & ex.Message
    End If

    ' Every branch assigns a message before this point.
    Return functionReturnValue
  End Function
End Class
