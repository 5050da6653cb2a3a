' Classifies one raw-data row into the reporting labels. GetCategory maps the current inventory
' item, at index ItemSub, to a brand, a brand category and a sub-brand, and keeps them in module
' fields. GetRegion maps the job code at ArySub to a sales region. FindCTCountry maps a code text
' to a country or channel label. GetSPTier places sales value per litre into a named sell-price
' tier. Most mappings are runs of substring or prefix tests, so the order of the tests decides
' what an overlapping code gets.
Partial Module ToolRawData

    ''' <summary>
    ''' Outputs of GetCategory. Category and sub-brand are blanked at the start of each call. The
    ''' brand is read fresh each call and may be rewritten to Special Label.
    ''' </summary>
    Private sBrandCatgy As String
    Private sBrand As String
    Private sBrandSub As String
    Private AryRDJobCode() As String
    ''' <summary>
    ''' In this module, read only by GetSPTier's debug message.
    ''' </summary>
    Private SPTierCol As Short
    ''' <summary>
    ''' GetRegion's parameter of the same name hides this field, so GetRegion writes its caller's
    ''' variable and not this field.
    ''' </summary>
    Private sRegion As String
    ''' <summary>
    ''' Divisor for GetSPTier. A zero or negative value gives a blank tier instead of a division.
    ''' </summary>
    Private XLitres As Decimal

    ''' <summary>
    ''' XLong is set to the item's InvItemList1ID before GetListText runs, and the brand is then
    ''' taken from sX. Chateau Lornetro items are sorted by name alone. Every other brand first gets
    ''' a category from its brand, and then the override chain further down may replace it.
    ''' </summary>
    Private Sub GetCategory()
        sBrandCatgy = ""
        sBrandSub = ""

        XLong = InvItemList1ID(ItemSub)
        Call GetListText()
        sBrand = sX
        If sBrand = "Chateau Lornetro" Then
            ' Names holding Dahlitz or Newcastle are caught here first, so they are Barossa
            ' Specialty whatever else the name contains.
            If InvItemName(ItemSub).Contains("Dahlitz") Then
                sBrandCatgy = "CT Barossa Specialty"
                sBrandSub = "Dahlitz"
            Else
                If InvItemName(ItemSub).Contains("Newcastle") Then
                    sBrandCatgy = "CT Barossa Specialty"
                    sBrandSub = "Newcastle"
                Else
                    ' Within this branch, when several tests match, the last one sets the result.
                    ' A Chateau Lornetro item matching none of them keeps a blank category and
                    ' sub-brand.
                    If InvItemName(ItemSub) = "WCTDM18/6S/T" Then
                        sBrandCatgy = "CT Barossa Specialty"
                        sBrandSub = "Dahlitz"
                    End If
                    If InvItemName(ItemSub) = "WNCSHGM18/6S/T" Then
                        sBrandCatgy = "CT Barossa Specialty"
                        sBrandSub = "Newcastle"
                    End If
                    If InvItemName(ItemSub).Contains("Dahlitz") Then
                        sBrandCatgy = "CT Regional Core"
                        sBrandSub = "Dahlitz"
                    End If
                    If InvItemName(ItemSub).Contains("Mattiske") Then
                        sBrandCatgy = "CT Regional Core"
                        sBrandSub = "Mattiske Rd"
                    End If
                    If InvItemName(ItemSub).Contains("Parish") Then
                        sBrandCatgy = "CT Regional Core"
                        sBrandSub = "Parishes"
                    End If
                End If
            End If
        Else
            ' Every Special Label item defaults to Other Regional/Kooliburra. Only the one exact
            ' item name is moved to the Three Graces specialty.
            If sBrand = "Special Label" Then
                sBrandCatgy = "Other Regional"
                sBrandSub = "Kooliburra"
                If InvItemName(ItemSub) = "XCT3GSH17CH/6S/T" Then
                    sBrandCatgy = "CT Barossa Specialty"
                    sBrandSub = "Three Graces-Bob Infinitus"
                End If
            End If

            ' The sub-brand comes from the last place word found in the name. A name with both
            ' Eden and Greenock gets Greenock, and a name with none keeps a blank sub-brand.
            If sBrand = "Terroirs" Then
                sBrandCatgy = "CT Barossa Core"
                If InvItemName(ItemSub).Contains("Ebenezer") Then sBrandSub = "Ebenezer"
                If InvItemName(ItemSub).Contains("Eden") Then sBrandSub = "Eden Valley"
                If InvItemName(ItemSub).Contains("Greenock") Then sBrandSub = "Greenock"
                If InvItemName(ItemSub).Contains("Lyndoch") Then sBrandSub = "Lyndoch"
                If InvItemName(ItemSub).Contains("Marananga") Then sBrandSub = "Marananga"
            End If

            If sBrand = "The Chateau" Then
                sBrandCatgy = "CT Barossa Core"
                If InvItemName(ItemSub).Contains("Betha") Then sBrandSub = "Bethanian"
            End If

            If sBrand = "1890" Then sBrandCatgy = "CT Sea Core"

            ' This is a substring test, so any brand whose name holds Anniversary is Barossa
            ' Specialty.
            If sBrand.Contains("Anniversary") Then
                sBrandCatgy = "CT Barossa Specialty"
            End If
            If sBrand = "AFBG Cowra Estate" Then sBrandCatgy = "Other Regional"
            If sBrand = "Barossa Tower" Then sBrandCatgy = "CT Barossa Specialty"
            If sBrand = "Bulk Wine" Then sBrandCatgy = "Other Regional"
            If sBrand = "Cowra Estate" Then sBrandCatgy = "Other Regional"
            If sBrand = "Chorus" Then sBrandCatgy = "CT Barossa Specialty"
            If sBrand = "Eagle Rock" Then sBrandCatgy = "Other Regional"
            If sBrand = "Established" Then sBrandCatgy = "CT Sea Core"
            If sBrand = "Grand Barossa" Then sBrandCatgy = "CT Barossa Core"
            If sBrand = "Gulfstream" Then sBrandCatgy = "Other Regional"
            If sBrand = "Heritage" Then sBrandCatgy = "CT Barossa Specialty"
            If sBrand = "KR Kangaroo Ridge" Then sBrandCatgy = "Other Sea"
            If sBrand = "Matthews Road" Then sBrandCatgy = "CT Barossa Specialty"
            If sBrand = "Mixed" Then sBrandCatgy = "CT Barossa Specialty"
            If sBrand = "Naturally Australian" Then sBrandCatgy = "Other Regional"
            If sBrand = "Old Vine Expressions" Then sBrandCatgy = "CT Barossa Core"
            If sBrand = "Parishes" Then sBrandCatgy = "CT Regional Core"
            If sBrand = "Private Selection" Then sBrandCatgy = "CT Regional Core"
            If sBrand = "Sparkling" Then sBrandCatgy = "CT Regional Core"
            If sBrand = "The Everest" Then sBrandCatgy = "CT Barossa Core"
            If sBrand = "Three Graces" Then sBrandCatgy = "CT Regional Core"
            If sBrand = "Triathlon" Then sBrandCatgy = "CT Regional Core"

            ' Runs for every brand except Chateau Lornetro, after the brand lookup, so it can
            ' replace the category set above. Because the tests are nested Else branches, only the
            ' first one that matches applies. No9 and TTD are looked for in the item code as well
            ' as the name.
            If (InvItemCode(ItemSub).Contains("CHNo9") Or InvItemName(ItemSub).Contains("CHNo9")) Then
                sBrandSub = "No9"
                sBrandCatgy = "CT Regional Core"
                ' Special Label No9 items go to CT Sea Core instead of CT Regional Core.
                If sBrand = "Special Label" Then sBrandCatgy = "CT Sea Core"
            Else
                If (InvItemCode(ItemSub).Contains("TTD") Or InvItemName(ItemSub).Contains("TTD")) Then
                    sBrandSub = "TTD"
                    sBrandCatgy = "CT Regional Core"
                    If sBrand = "Special Label" Then sBrandCatgy = "CT Regional Core"
                Else
                    ' This branch rewrites sBrand itself, so any code reading sBrand afterwards
                    ' sees Special Label whatever GetListText gave.
                    If InvItemName(ItemSub).Contains("Kooliburra") Then
                        sBrand = "Special Label"
                        sBrandSub = "Kooliburra"
                        sBrandCatgy = "Other Regional"
                    Else
                        If InvItemName(ItemSub).Contains("Prestige") Then
                            sBrandSub = "Prestige"
                            sBrandCatgy = "CT Barossa Specialty"
                            If sBrand = "Special Label" Then sBrandCatgy = "CT Barossa Specialty"
                        Else
                            ' "150" is tested before "50" because "150" contains "50". A name
                            ' holding "150" therefore gets 150 Year Old Vines. These three tests
                            ' set only the sub-brand and keep the category from the brand lookup.
                            If InvItemName(ItemSub).Contains("150") Then
                                sBrandSub = "150 Year Old Vines"
                            Else
                                If InvItemName(ItemSub).Contains("100") Then
                                    sBrandSub = "100 Year Old Vines"
                                Else
                                    If InvItemName(ItemSub).Contains("50") Then
                                        sBrandSub = "50 Year Old Vines"
                                    Else
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies the job code at ArySub into the shared sTxt, overwriting whatever it held. Every
    ''' branch of the chain assigns a value, so "No Region" never survives to the caller.
    ''' </summary>
    Private Sub GetRegion(ByRef sRegion As String)
        sRegion = "No Region"
        sTxt = AryRDJobCode(ArySub)
        If Left(sTxt, 3) = "ACD" Then
            sRegion = "DIRECT"
        ElseIf Left(sTxt, 3) = "ACH" Then
            sRegion = "DIRECT"
        ElseIf Left(sTxt, 2) = "AW" Then
            sRegion = "AUST/NZ"
        ElseIf Left(sTxt, 5) = "EXEBA" Then
            sRegion = "AMERICAS"
        ElseIf Left(sTxt, 5) = "EXEUK" Then
            sRegion = "EUROPE"
        ElseIf Left(sTxt, 4) = "EXNZ" Then
            sRegion = "AUST/NZ"
        ElseIf Left(sTxt, 3) = "EXA" Then
            sRegion = "ASIA PACIFIC"
        ElseIf Left(sTxt, 4) = "EXFJ" Then
            sRegion = "ASIA PACIFIC"
        ElseIf Left(sTxt, 3) = "EXE" Then
            sRegion = "EUROPE"
        ElseIf Left(sTxt, 3) = "EXU" Then
            sRegion = "AMERICAS"
        Else
            ' An empty job code, or one with no known prefix, ends here.
            sRegion = "UNKNOWN"
        End If
    End Sub

    ''' <summary>
    ''' The tier name is returned through the parameter. The tier is computed from module-level
    ''' SalesV and XLitres, which must be set before the call, and TotV is overwritten with the
    ''' value per litre.
    ''' </summary>
    Private Sub GetSPTier(ByRef sX As String)

        ' The counter is bumped after the first display, so later calls skip the message while it
        ' stays nonzero.
        If DebugMode = "ON" And DebugMsgNbr = 0 Then
            sX3 = "The Sell Price Tiers are:  " & vbCrLf & vbCrLf
            sX3 = sX3 & SellPriceTiers & vbCrLf & vbCrLf
            sX3 = sX3 & "SP Column = " & SPTierCol & vbCrLf
            N = MsgBox(sX3, vbOKCancel)
            DebugMsgNbr = DebugMsgNbr + 1
        End If

        sX = ""
        ' Both values must be positive. Otherwise the tier is blank and the tier list is not read.
        If SalesV > 0 And XLitres > 0 Then
            TotV = SalesV / XLitres
        Else
            sX = ""
            Exit Sub
        End If

        ' SellPriceTiers is read as comma-separated name,threshold pairs. With
        ' "Premium,20,Mid,10,Base,0", SalesV 300 and XLitres 12, TotV is 25 and the result is
        ' Premium. With TotV 15 the result is Mid.
        sTxt = SellPriceTiers
        Do
            N = InStr(sTxt, ",")
            If N > 0 Then
                sX1 = Left(sTxt, N - 1)
                sTxt = Mid(sTxt, N + 1)
                J = InStr(sTxt, ",")
                If J > 0 Then
                    sX2 = Left(sTxt, J - 1)
                    sTxt = Mid(sTxt, J + 1)
                Else
                    sX2 = sTxt
                    sTxt = ""
                End If
            Else
                ' No comma is left, so no further pair can be formed and the result stays blank,
                ' as it also does when no threshold is reached.
                Exit Do
            End If
            ' The first pair whose threshold TotV reaches wins, so thresholds listed highest first
            ' give the highest tier reached. Val turns a non-numeric threshold into 0, which any
            ' positive TotV meets.
            If TotV >= Val(sX2) Then
                sX = sX1
                Exit Do
            End If
        Loop Until sTxt = ""

    End Sub

    ''' <summary>
    ''' Every test runs, so when several substrings match, the last one sets the label. Text
    ''' matching nothing is returned unchanged.
    ''' </summary>
    Private Sub FindCTCountry(ByRef sTxt As String, ByRef sX As String)
        sX = ""
        If InStr(sTxt, "ACHCAMPAIGN") > 0 Then sX = "CAMPAIGN - CELLAR FORCE"
        If InStr(sTxt, "ACHDIRECT") > 0 Then sX = "DIRECT - WEB & WINE CLUB"
        If InStr(sTxt, "ACHWINECLUB") > 0 Then sX = "WINE CLUB"
        If InStr(sTxt, "BULK") > 0 Then sX = "BULK WINE"
        If InStr(sTxt, "CDS") > 0 Then sX = "CELLAR DOOR"
        If InStr(sTxt, "DIRECT") > 0 Then sX = "DIRECT - WEB & WINE CLUB"
        If InStr(sTxt, "FUNCT") > 0 Then sX = "FUNCTION"
        If InStr(sTxt, "HOUSE") > 0 Then sX = "AUSTRALIA HOUSE"
        If InStr(sTxt, "MUSEUM") > 0 Then sX = "MUSEUM WINE"
        ' "V WAREHOUSE" also contains "HOUSE". This later test turns that case into WAREHOUSE
        ' instead of AUSTRALIA HOUSE.
        If InStr(sTxt, "V WAREHOUSE") > 0 Then sX = "WAREHOUSE"
        If InStr(sTxt, "EXACB") > 0 Then sX = "CAMBODIA"
        If InStr(sTxt, "EXACN") > 0 Then sX = "CHINA"
        If InStr(sTxt, "EXAHK") > 0 Then sX = "HONG KONG"
        If InStr(sTxt, "EXAIN") > 0 Then sX = "INDONESIA"
        ' "EXAIND" also contains "EXAIN", and because this test runs later, such codes end as
        ' INDIA.
        If InStr(sTxt, "EXAIND") > 0 Then sX = "INDIA"
        If InStr(sTxt, "EXAJP") > 0 Then sX = "JAPAN"
        If InStr(sTxt, "EXAKO") > 0 Then sX = "SOUTH KOREA"
        If InStr(sTxt, "EXAMA") > 0 Then sX = "MACAU"
        If InStr(sTxt, "EXAMV") > 0 Then sX = "MALDIVES"
        If InStr(sTxt, "EXAMY") > 0 Then sX = "MALAYSIA"
        If InStr(sTxt, "EXANZ") > 0 Then sX = "NEW ZEALAND"
        If InStr(sTxt, "EXAPH") > 0 Then sX = "PHILIPPINES"
        If InStr(sTxt, "EXAPNG") > 0 Then sX = "PNG"
        If InStr(sTxt, "EXASG") > 0 Then sX = "SINGAPORE"
        If InStr(sTxt, "EXATW") > 0 Then sX = "TAIWAN"
        If InStr(sTxt, "EXAVN") > 0 Then sX = "VIETNAM"
        If InStr(sTxt, "EXEAU") > 0 Then sX = "AUSTRIA"
        If InStr(sTxt, "EXEBE") > 0 Then sX = "BELGIUM"
        If InStr(sTxt, "EXECH") > 0 Then sX = "SWITZERLAND"
        If InStr(sTxt, "EXECR") > 0 Then sX = "CZECH REPUBLIC"
        If InStr(sTxt, "EXEDE") > 0 Then sX = "GERMANY"
        If InStr(sTxt, "EXEDK") > 0 Then sX = "DENMARK"
        If InStr(sTxt, "EXEFI") > 0 Then sX = "FINLAND"
        If InStr(sTxt, "EXEFR") > 0 Then sX = "FRANCE"
        If InStr(sTxt, "EXEGRU") > 0 Then sX = "RUSSIA"
        If InStr(sTxt, "EXELT") > 0 Then sX = "LATVIA"
        If InStr(sTxt, "EXENL") > 0 Then sX = "NETHERLANDS"
        If InStr(sTxt, "EXENO") > 0 Then sX = "NORWAY"
        If InStr(sTxt, "EXEPO") > 0 Then sX = "POLAND"
        If InStr(sTxt, "EXASL") > 0 Then sX = "SLOVAKIA"
        If InStr(sTxt, "EXESP") > 0 Then sX = "SPAIN"
        If InStr(sTxt, "EXESW") > 0 Then sX = "SWEDEN"
        If InStr(sTxt, "EXAUAE") > 0 Then sX = "UNITED ARAB EMIRATES"
        If InStr(sTxt, "EXEU") > 0 Then sX = "EU SALES & MARKETING"
        ' "EXEUK" also contains "EXEU", so UK codes pass through EU SALES & MARKETING here and end
        ' as UNITED KINGDOM.
        If InStr(sTxt, "EXEUK") > 0 Then sX = "UNITED KINGDOM"
        If InStr(sTxt, "EXUCA") > 0 Then sX = "CANADA"
        If InStr(sTxt, "EXUSA") > 0 Then sX = "USA"
        If InStr(sTxt, "AWSACT") > 0 Then sX = "AUSTRALIA ACT"
        If InStr(sTxt, "AWSNSW") > 0 Then sX = "AUSTRALIA NSW"
        If InStr(sTxt, "AWSNT") > 0 Then sX = "AUSTRALIA NT"
        If InStr(sTxt, "AWSQLD") > 0 Then sX = "AUSTRALIA QLD"
        If InStr(sTxt, "AWSSA") > 0 Then sX = "AUSTRALIA SA"
        If InStr(sTxt, "AWSVIC") > 0 Then sX = "AUSTRALIA VIC"
        If InStr(sTxt, "AWSQV") > 0 Then sX = "AUSTRALIA VIC"
        If InStr(sTxt, "AWSREPS") > 0 Then sX = "AUSTRALIA NSW"
        If sX = "" Then sX = sTxt

    End Sub


End Module
