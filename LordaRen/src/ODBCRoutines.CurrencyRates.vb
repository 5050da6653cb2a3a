' Works entirely through shared module-level variables rather than return values. It looks up
' currency details in the loaded currency arrays and records which foreign codes appear in sales
' or purchases. It also picks an item's volume multiplier or list text, fetches exchange rates
' over HTTP, and joins a split shipping address. GetCurrencyRate settles the base and requested
' currencies, then calls one of two private fetchers; each reads the "conversion_rates" object of
' a JSON reply for base sCrtBaseCode. Callers set sCrtForeignCode, UserCountry, the direction
' flags and, for historical rates, sYY/sMM/sDD beforehand. Shared working variables such as N, I,
' sX and sTxt are overwritten by several routines.
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Services.Sale
Imports MYOB.AccountRight.SDK.Services.Contact
Imports MYOB.AccountRight.SDK.Services.GeneralLedger
Imports MYOB.AccountRight.SDK.Contracts.Sale
Partial Module ODBCRoutines
    ''' <summary>
    ''' Finds sCrtForeignCode among the first TotCurrencySub currency entries and returns the
    ''' trimmed code, name and rate through the ByRef arguments; sXCurrSymbol is only assigned in
    ''' the fallback. The match is exact, so trailing spaces must agree on both sides.
    ''' </summary>
    Public Sub GetCurrencyValues(ByRef sXCurrCode As String, ByRef sXCurrName As String, ByRef sXCurrSymbol As String, ByRef XCurrRate As Decimal)
        sXCurrCode = ""
        For CurrencySub = 1 To TotCurrencySub
            If sCrtForeignCode = CurrencyCode(CurrencySub) Then
                sXCurrCode = RTrim(CurrencyCode(CurrencySub))
                sXCurrName = CurrencyName(CurrencySub)
                XCurrRate = CurrencyRate(CurrencySub)
                ' CurrencySub is shared, so after a match it keeps the matching index.
                Exit For
            End If
        Next CurrencySub
        ' No match, including when TotCurrencySub is 0, falls back to local currency at rate 1:
        ' AUD when UserCountry is "AU", NZD for any other value; CurrencySub 0 points at no entry
        ' because the scan starts at 1.
        If sXCurrCode = "" Then
            CurrencySub = 0
            If (UserCountry = "AU") Then
                sXCurrCode = "AUD"
                sXCurrName = "Local Currency"
                sXCurrSymbol = "$"
                XCurrRate = 1
            Else
                sXCurrCode = "NZD"
                sXCurrName = "Local Currency"
                sXCurrSymbol = "$"
                XCurrRate = 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds the current foreign code to CurrencyCodeFound once and flags that a foreign sale was
    ''' seen; a blank ForeignCode falls back to sCrtForeignCode and is cleared at the end, so each
    ''' call starts fresh.
    ''' </summary>
    Public Sub UpdateSalesCurrencyCodeArray()
        If ForeignCode = "" Then
            ForeignCode = sCrtForeignCode
        End If
        ' Stops at the first slot already holding the code or at the first blank slot, which it
        ' fills; e.g. slots "USD","EUR","" with "GBP" puts GBP in slot 3. With all 30 slots
        ' holding other codes nothing is stored, but the flag is still set.
        For I = 1 To 30
            If CurrencyCodeFound(I) = ForeignCode Then
                Exit For
            End If
            If CurrencyCodeFound(I) = "" Then
                CurrencyCodeFound(I) = ForeignCode
                Exit For
            End If
        Next I
        ForeignSalesFound = True
        ForeignCode = ""
    End Sub

    ''' <summary>
    ''' Mirrors the sales routine but sets ForeignPurchFound; both share CurrencyCodeFound, so a
    ''' code seen in sales is not added again here.
    ''' </summary>
    Public Sub UpdatePurchaseCurrencyCodeArray()
        If ForeignCode = "" Then
            ForeignCode = sCrtForeignCode
        End If
        For I = 1 To 30
            If CurrencyCodeFound(I) = ForeignCode Then
                Exit For
            End If
            If CurrencyCodeFound(I) = "" Then
                CurrencyCodeFound(I) = ForeignCode
                Exit For
            End If
        Next I
        ForeignPurchFound = True
        ForeignCode = ""
    End Sub

    ''' <summary>
    ''' Picks VolumeMultiplier for item ItemSub by N: 0 gives 1, 1 to 3 use the text of the item's
    ''' custom list entry, 4 to 6 parse the item's custom fields with Val.
    ''' </summary>
    Public Sub GetVolumeMultiplier()
        If N = 0 Then VolumeMultiplier = 1.0R
        If N > 0 And N < 4 Then
            If N = 1 Then XListID = InvItemList1ID(ItemSub)
            If N = 2 Then XListID = InvItemList2ID(ItemSub)
            If N = 3 Then XListID = InvItemList3ID(ItemSub)
            ' Only positive list IDs are looked up; an ID with no match leaves sX empty, so Val
            ' gives 0 and the check below turns that into 1.
            If XListID > 0 Then
                sX = ""
                For I = 1 To TotListSub
                    If CustomListID(I) = XListID Then
                        sX = CustomListText(I)
                        Exit For
                    End If
                Next I
                VolumeMultiplier = Val(sX)
            End If
        End If
        If N = 4 Then VolumeMultiplier = Val(InvItemField1(ItemSub))
        If N = 5 Then VolumeMultiplier = Val(InvItemField2(ItemSub))
        If N = 6 Then VolumeMultiplier = Val(InvItemField3(ItemSub))
        ' Blank or non-numeric text makes Val return 0, which resets the multiplier to 1 with an
        ' empty base; otherwise the base is the number as text, e.g. field "2.5" gives 2.5 and
        ' "2.5".
        If VolumeMultiplier = 0.0R Then
            sVolumeMultiplierBase = ""
            VolumeMultiplier = 1.0R
        Else
            sVolumeMultiplierBase = CStr(VolumeMultiplier)
        End If
    End Sub

    ''' <summary>
    ''' Returns through sX the right-trimmed text of the list entry whose ID equals XLong, or an
    ''' empty string when none of the TotListSub entries match.
    ''' </summary>
    Public Sub GetListText()
        sX = ""
        For I = 1 To TotListSub
            If CustomListID(I) = XLong Then
                sX = RTrim(CustomListText(I))
                Exit For
            End If
        Next I
    End Sub

    ''' <summary>
    ''' Sets XExchRate for sCrtForeignCode, rounded to XDec places going to foreign or 2 places
    ''' going to local. For the local currency it is 1.
    ''' </summary>
    Public Sub GetCurrencyRate(XDec As Integer)
        ' Cleared first so only the current code can mark the rate as local.
        CurrencyIsLocal = False
        ' Towards foreign, the home currency is the URL base and sCrtForeignCode is the requested
        ' key, giving foreign units per one local unit.
        If CurrencyToForeign Then
            sCrtForeignCode = UCase(sCrtForeignCode)
            If UserCountry = "NZ" Then
                If sCrtForeignCode = "NZD" Then
                    CurrencyIsLocal = True
                    XExchRate = 1
                End If
                BaseCurrency = ECurrency.NZD
                sCrtBaseCode = "NZD"
            End If
            If UserCountry = "AU" Then
                If sCrtForeignCode = "AUD" Then
                    CurrencyIsLocal = True
                    XExchRate = 1
                End If
                BaseCurrency = ECurrency.AUD
                sCrtBaseCode = "AUD"
            End If
            ' Codes outside this list leave RequestedCurrency at its earlier value.
            If sCrtForeignCode = "AUD" Then RequestedCurrency = ECurrency.AUD
            If sCrtForeignCode = "CAD" Then RequestedCurrency = ECurrency.CAD
            If sCrtForeignCode = "CHF" Then RequestedCurrency = ECurrency.CHF
            If sCrtForeignCode = "CNY" Then RequestedCurrency = ECurrency.CNY
            If sCrtForeignCode = "EUR" Then RequestedCurrency = ECurrency.EUR
            If sCrtForeignCode = "FJD" Then RequestedCurrency = ECurrency.FJD
            If sCrtForeignCode = "GBP" Then RequestedCurrency = ECurrency.GBP
            If sCrtForeignCode = "HKD" Then RequestedCurrency = ECurrency.HKD
            If sCrtForeignCode = "JPY" Then RequestedCurrency = ECurrency.JPY
            If sCrtForeignCode = "NZD" Then RequestedCurrency = ECurrency.NZD
            If sCrtForeignCode = "SGD" Then RequestedCurrency = ECurrency.SGD
            If sCrtForeignCode = "USD" Then RequestedCurrency = ECurrency.USD
            If sCrtForeignCode = "VND" Then RequestedCurrency = ECurrency.VND
            If sCrtForeignCode = "WST" Then RequestedCurrency = ECurrency.WST
            If CurrencyIsLocal = False Then
                ' "Historical" asks for the rate on the date in sYY/sMM/sDD; any other
                ' ExchangeRateType takes the latest rates.
                If ExchangeRateType = "Historical" Then
                    XExchRate = GetPreviousExchangeRate(RequestedCurrency, BaseCurrency)
                    Roundup(XExchRate, XDec)
                Else
                    XExchRate = GetTodaysExchangeRate(RequestedCurrency, BaseCurrency)
                    Roundup(XExchRate, XDec)
                End If
            Else
                XExchRate = 1
            End If
        End If
        ' Towards local, the roles swap: the foreign code becomes the URL base and the home
        ' currency the requested key, giving local units per one foreign unit; e.g. an AU user
        ' converting USD fetches base USD and reads "AUD". Only latest rates are used here,
        ' rounded to 2 places.
        If CurrencytoLocal Then
            sCrtForeignCode = UCase(sCrtForeignCode)
            ' The fetchers build their URL from sCrtBaseCode, not from the enum.
            sCrtBaseCode = sCrtForeignCode
            If UserCountry = "NZ" Then
                If sCrtForeignCode = "NZD" Then
                    CurrencyIsLocal = True
                    XExchRate = 1
                End If
                RequestedCurrency = ECurrency.NZD
            End If
            If UserCountry = "AU" Then
                If sCrtForeignCode = "AUD" Then
                    CurrencyIsLocal = True
                    XExchRate = 1
                End If
                RequestedCurrency = ECurrency.AUD
            End If
            If sCrtForeignCode = "AUD" Then BaseCurrency = ECurrency.AUD
            If sCrtForeignCode = "CAD" Then BaseCurrency = ECurrency.CAD
            If sCrtForeignCode = "CHF" Then BaseCurrency = ECurrency.CHF
            If sCrtForeignCode = "CNY" Then BaseCurrency = ECurrency.CNY
            If sCrtForeignCode = "EUR" Then BaseCurrency = ECurrency.EUR
            If sCrtForeignCode = "FJD" Then BaseCurrency = ECurrency.FJD
            If sCrtForeignCode = "GBP" Then BaseCurrency = ECurrency.GBP
            If sCrtForeignCode = "HKD" Then BaseCurrency = ECurrency.HKD
            If sCrtForeignCode = "JPY" Then BaseCurrency = ECurrency.JPY
            If sCrtForeignCode = "NZD" Then BaseCurrency = ECurrency.NZD
            If sCrtForeignCode = "SGD" Then BaseCurrency = ECurrency.SGD
            If sCrtForeignCode = "USD" Then BaseCurrency = ECurrency.USD
            If sCrtForeignCode = "VND" Then BaseCurrency = ECurrency.VND
            If sCrtForeignCode = "WST" Then BaseCurrency = ECurrency.WST
            If CurrencyIsLocal = False Then
                XExchRate = GetTodaysExchangeRate(RequestedCurrency, BaseCurrency)
                Roundup(XExchRate, 2)
            Else
                XExchRate = 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fetches the latest rates for base sCrtBaseCode and returns the entry keyed by the enum name
    ''' of RequestedCurrency, such as "USD". It returns 0 when both currencies are equal or the
    ''' reply can't be read; the user's message-box choice lands in N.
    ''' </summary>
    Private Function GetTodaysExchangeRate(RequestedCurrency As ECurrency, BaseCurrency As ECurrency) As Decimal
        Dim XTemp As Decimal
        If BaseCurrency = RequestedCurrency Then
            sTxt = "The base currency and to currency cannot be the same."
            N = MsgBox(sTxt, vbOKCancel, "Same Currency")
        Else
            Dim Request As System.Net.WebRequest
            Request = System.Net.WebRequest.Create(
                "https://v6.exchangerate-api.com/v6/YOUR_API_KEY/latest/" & sCrtBaseCode)

            ' Using disposes the reader and the response stream it wraps.
            Using Reader As New System.IO.StreamReader(Request.GetResponse().GetResponseStream())
                Try
                    Dim ResponseJson As Newtonsoft.Json.Linq.JObject
                    ResponseJson = Newtonsoft.Json.JsonConvert.DeserializeObject(Reader.ReadToEnd())
                    Dim X1 As Newtonsoft.Json.Linq.JObject
                    X1 = ResponseJson.GetValue("conversion_rates")
                    ' A missing currency key makes this conversion to Decimal fail, so control
                    ' reaches the Catch with XTemp still 0.
                    XTemp = X1.GetValue(RequestedCurrency.ToString)
                Catch ex As Exception
                    sTxt = "There is a problem obtaining todays exchange rate for " & sCrtForeignCode
                    N = MsgBox(sTxt, vbOKCancel, "Currency issue")
                End Try
            End Using
        End If
        Return (XTemp)
    End Function

    ''' <summary>
    ''' Works like the latest-rate fetch but requests the history path for base sCrtBaseCode on the
    ''' year, month and day held in sYY, sMM and sDD; it also returns 0 after a message on equal
    ''' currencies or an unreadable reply.
    ''' </summary>
    Private Function GetPreviousExchangeRate(RequestedCurrency As ECurrency, BaseCurrency As ECurrency) As Decimal
        Dim XTemp As Decimal
        If BaseCurrency = RequestedCurrency Then
            sTxt = "The base currency and to currency cannot be the same."
            N = MsgBox(sTxt, vbOKCancel, "Same Currency")
        Else
            Dim Request As System.Net.WebRequest
            Request = System.Net.WebRequest.Create(
                "https://v6.exchangerate-api.com/v6/YOUR_API_KEY/history/" & sCrtBaseCode & "/" & sYY & "/" & sMM & "/" & sDD)

            Using Reader As New System.IO.StreamReader(Request.GetResponse().GetResponseStream())
                Try
                    Dim ResponseJson As Newtonsoft.Json.Linq.JObject
                    ResponseJson = Newtonsoft.Json.JsonConvert.DeserializeObject(Reader.ReadToEnd())
                    Dim X1 As Newtonsoft.Json.Linq.JObject
                    X1 = ResponseJson.GetValue("conversion_rates")
                    XTemp = X1.GetValue(RequestedCurrency.ToString)
                Catch ex As Exception
                    sTxt = "There is a problem obtaining todays exchange rate for " & sCrtForeignCode
                    N = MsgBox(sTxt, vbOKCancel, "Currency issue")
                End Try
            End Using
        End If
        Return (XTemp)
    End Function

    ''' <summary>
    ''' Joins sSplitAddr elements 0 to at most 7 into sShipAddress with ", " between them; elements
    ''' past 7 are ignored. e.g. {"1 Main St", "Town" &amp; vbLf, "2000"} gives "1 Main St, Town,
    ''' 2000".
    ''' </summary>
    Public Sub ExtractShippingAddress()
        N = UBound(sSplitAddr)
        sShipAddress = sSplitAddr(0)
        If N >= 1 Then
            ' Line feeds are stripped from each element after the first and the stripped text is
            ' written back into sSplitAddr; element 0 is used as is.
            sSplitAddr(1) = Replace(sSplitAddr(1), vbLf, "")
            sShipAddress = sShipAddress & ", " & sSplitAddr(1)
        End If
        If N >= 2 Then
            sSplitAddr(2) = Replace(sSplitAddr(2), vbLf, "")
            sShipAddress = sShipAddress & ", " & sSplitAddr(2)
        End If
        If N >= 3 Then
            sSplitAddr(3) = Replace(sSplitAddr(3), vbLf, "")
            sShipAddress = sShipAddress & ", " & sSplitAddr(3)
        End If
        If N >= 4 Then
            sSplitAddr(4) = Replace(sSplitAddr(4), vbLf, "")
            sShipAddress = sShipAddress & ", " & sSplitAddr(4)
        End If
        If N >= 5 Then
            sSplitAddr(5) = Replace(sSplitAddr(5), vbLf, "")
            sShipAddress = sShipAddress & ", " & sSplitAddr(5)
        End If
        If N >= 6 Then
            sSplitAddr(6) = Replace(sSplitAddr(6), vbLf, "")
            sShipAddress = sShipAddress & ", " & sSplitAddr(6)
        End If
        If N >= 7 Then
            sSplitAddr(7) = Replace(sSplitAddr(7), vbLf, "")
            sShipAddress = sShipAddress & ", " & sSplitAddr(7)
        End If
    End Sub


End Module
