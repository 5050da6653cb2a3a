' Downloads a remote delimited text file over HTTP and looks up one lock number in it to build a
' LicenseSummary. The one-argument overload passes a fresh LicenseDefaults, which supplies the
' address, credentials and column positions. One shared HttpClient is created on the first call
' and reused after that, so headers taken from the first call's defaults stay in force for every
' later call. Rows after the header are scanned, and the first row whose lock column matches
' decides the result.
Imports System.Net
Imports System.Net.Http

Public NotInheritable Class CheckLicense

    Private Shared _httpClient As HttpClient

    Private Sub New()
    End Sub


    Public Shared Async Function GetStatusAsync(lock As String) As Task(Of LicenseSummary)
        Return Await GetStatusAsync(lock, New LicenseDefaults())
    End Function

    ''' <summary>
    ''' Checks if the lock is paid for
    ''' </summary>
    ''' <param name="lock"></param>
    ''' <param name="defaults"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' <example>
    ''' subscription-validation.csv
    ''' subscribers lock number,status,owing by user,total owing
    ''' 202200002/733,1,,840.00
    ''' 202000001/607,4,262.50,0.00
    ''' </example>
    ''' </remarks>
    Public Shared Async Function GetStatusAsync(lock As String, defaults As LicenseDefaults) As Task(Of LicenseSummary)
        If _httpClient Is Nothing Then
            _httpClient = New HttpClient()
            _httpClient.DefaultRequestHeaders.Authorization = defaults.Authorisation
            _httpClient.DefaultRequestHeaders.Add("Host", "www.licensing.example")
        End If
        Dim data As String
        ' A non-success HTTP status throws here, before the body is read.
        Using response As HttpResponseMessage = Await _httpClient.SendAsync(New HttpRequestMessage(HttpMethod.Get, defaults.FullFilename))
            response.EnsureSuccessStatusCode()
            data = Await response.Content.ReadAsStringAsync()
        End Using
        If String.IsNullOrEmpty(data) Then
            Throw New Exception("Empty result")

        Else
            ' Splitting on both LF and CR turns each CRLF into an extra empty entry, which the
            ' filter drops: "h\r\nr" gives "h", "", "r" and keeps "h", "r".
            Dim lines As String() = data.Split(ControlChars.Lf, ControlChars.Cr).Where(Function(s) s.Any()).ToArray()   'take non empty only

            If lines.Count() > 0 Then
                ' If the file has only a header line, the loop never runs and the method falls
                ' through to LockNotFound.
                For Each line As String In lines.Skip(1)    ' assume first line is always header
                    Dim columns As String() = line.Split(ControlChars.Tab, ","c, ";"c)
                    If columns.Length < defaults.StatusColumnIndex Or columns.Length < defaults.LicenseColumnIndex Then
                        Throw New Exception(String.Format("Not enough columns in data. Only {0}!", columns.Length))
                    Else
                        ' The comparison is exact and case-sensitive, and the first matching row
                        ' returns, so any later duplicates are ignored.
                        If columns(defaults.LicenseColumnIndex).Equals(lock) Then    ' found it
                            ' A matching row with an empty status counts as not found rather than
                            ' as an error.
                            If String.IsNullOrEmpty(columns(defaults.StatusColumnIndex)) Then
                                Return New LicenseSummary(LicenseState.LockNotFound)
                            End If
                            Dim status As Short
                            ' The numeric status is later cast straight to LicenseState, so the
                            ' file's codes must line up with that enum's values.
                            If Not Short.TryParse(columns(defaults.StatusColumnIndex), status) Then
                                Throw New Exception(String.Format("Strange status of column #{0}: {1}", defaults.StatusColumnIndex, columns(defaults.StatusColumnIndex)))
                            Else
                                ' hurray, found the lock back
                                Dim owing As Short
                                If Not Short.TryParse(columns(defaults.OwedColumnIndex), owing) Then
                                    Throw New Exception(String.Format("Strange status of column #{0}:{1}", defaults.OwedColumnIndex, columns(defaults.OwedColumnIndex)))
                                Else
                                    ' yet another success
                                    Return New LicenseSummary(CType(status, LicenseState), owing)
                                End If
                            End If
                        End If
                    End If
                Next
            Else
                Throw New Exception("No data rows")
            End If
            Return New LicenseSummary(LicenseState.LockNotFound) ' ... return generic error, not found
        End If
    End Function

End Class
