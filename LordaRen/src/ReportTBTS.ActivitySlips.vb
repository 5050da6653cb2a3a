' Fetches every time-billing activity slip dated within the report range from the AccountRight API
' and totals them into the module's shared report arrays. All pages are gathered into one
' collection before any processing, so the progress bar's maximum is known. Activity code and name
' come from the DT_Activity tables by UID. SummaryReport fills the Ary arrays and DetailReport
' fills the Dtl_ arrays, and both may be on.
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.TimeBilling
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.TimeBilling

Partial Module ReportTBTS

	Private Sub ReadTBActivitySlips()
		RecCount = 0
		ReadingDBase.Msg.Text = "Requesting Activity details ..."
		ReadingDBase.Show()

		Dim pValue As PagedCollection(Of ActivitySlip)
		Dim ActivitySlipService As ActivitySlipService
		ActivitySlipService = New ActivitySlipService(APIConfig, Nothing, APITokens)
		Dim c As New Collection
		Dim b As New MYOB.AccountRight.SDK.Contracts.Version2.TimeBilling.ActivitySlip

		Try
			' The filter bounds Date inclusively at both ends, so sODBCFromDate and sODBCToDate
			' must already be in a form that datetime'...' accepts.
			sX = "?$filter=Date ge datetime'" & sODBCFromDate _
				& "' and Date le datetime'" & sODBCToDate & "'"
			pValue = ActivitySlipService.GetRange(APIDataFile, sX, APICredentials, Nothing)
			For Each b In pValue.Items
				c.Add(b)
			Next
			' Each page's NextPageLink query goes back to GetRange until the API returns no
			' further link.
			Do Until pValue.NextPageLink Is Nothing
				pValue = ActivitySlipService.GetRange(APIDataFile, pValue.NextPageLink.Query, APICredentials, Nothing)
				For Each b In pValue.Items
					c.Add(b)
				Next
			Loop

		Catch ex As Exception
			' A failed fetch abandons the whole read before any array is touched, and Okay reports
			' the failure to the caller.
			sX = ex.Message
			iMsgR = MsgBox(sX, vbOKOnly)
			Okay = False
			ReadingDBase.Close()
			Exit Sub
		End Try

		For Each b In c
			' The loading window gives way to the progress bar on the first slip only.
			If RecCount = 0 Then
				ReadingDBase.Close()
				Progress.PBar.Minimum = 1
				Progress.PBar.Maximum = c.Count
				Progress.Text = "Reading Time Billing Activities"
				Progress.Show()
				ProgressShowing = True
			End If

			Okay = True
			sTrnSrce = "AS"
			sTrnDate = Left(b.Date, 10)
			sCrtRef = b.DisplayID
			sTrnCardName = b.Customer.Name
			sActCustomer = sTrnCardName
			sCrtEmployee = b.Provider.Name
			sActEmployee = sCrtEmployee
			sActIsHourly = ""

			Try
				sCrtActivityCode = ""
				sCrtActivityName = ""
				' A slip with no activity throws here, and an unmatched UID finds nothing; either
				' way code and name stay blank.
				sCrtUID = b.Activity.UID.ToString
				For I = 1 To TotActivitySub
					If DT_ActivityUID(I) = sCrtUID Then
						sCrtActivityCode = DT_ActivityNumber(I)
						sCrtActivityName = DT_ActivityName(I)
						If DT_ActivityIsHourly(I) = "Y" Then
							sActIsHourly = "Y"
						Else
							sActIsHourly = ""
						End If
						Exit For
					End If
				Next I
			Catch ex As Exception
				sCrtActivityCode = ""
				sCrtActivityName = ""
			End Try

			Try
				' A slip without a job throws on Job, so both job fields fall back to empty.
				sCrtJobCode = UCase(b.Job.Number)
				sCrtJobName = b.Job.Name
			Catch ex As Exception
				sCrtJobCode = ""
				sCrtJobName = ""
			End Try

			ActHours = b.UnitCount
			ActBilledAmount = b.AlreadyBilledAmount
			ActBilledUnits = b.AlreadyBilledCount

			If SummaryReport = True Then
				ThisCol = 0
				If WinDateFormat = "DMY" Then
					' Rebuilds the date as yyyymmdd so plain text comparison against the RptCol
					' bounds orders correctly; for example, dd/mm/yyyy becomes yyyymmdd, and any
					' other format is read as mm/dd/yyyy.
					sActYMD = Mid(sTrnDate, 7, 4) & Mid(sTrnDate, 4, 2) & Left(sTrnDate, 2)
				Else
					sActYMD = Mid(sTrnDate, 7, 4) & Mid(sTrnDate, 1, 2) & Mid(sTrnDate, 4, 2)
				End If
				' The first column whose inclusive range holds the date wins; slips outside every
				' column are skipped.
				For I = 1 To ColNbr
					If sActYMD >= RptCol(I, 1) And sActYMD <= RptCol(I, 2) Then
						ThisCol = I
						Exit For
					End If
				Next
				If ThisCol = 0 Then Continue For
				ArySub = 0
				' SortText decides which of customer, employee, activity and job must match; for
				' example, AJ groups by activity and job alone.
				For I = 1 To TotArySub
					If SortText = "AC" Or SortText = "CA" Or SortText = "EC" Or SortText = "CE" Then
						If AryCustName(I) <> sActCustomer Then Continue For
					End If
					If SortText = "AE" Or SortText = "CE" Or SortText = "EA" Or SortText = "EC" Then
						If AryEmployee(I) <> sActEmployee Then Continue For
					End If
					If SortText = "AC" Or SortText = "AE" Or SortText = "AJ" _
						Or SortText = "CA" Or SortText = "EA" Or SortText = "JA" Then
						If AryActivity(I) <> If(UseActivityNames <> 0, sCrtActivityName, sCrtActivityCode) Then Continue For
					End If
					If SortText = "AJ" Or SortText = "JA" Then
						If AryJobCode(I) <> sCrtJobCode Then Continue For
					End If
					ArySub = I
					Exit For
				Next I
				If ArySub = 0 Then
					TotArySub = TotArySub + 1
					' The arrays grow in steps of 500, changing only the last dimension, which
					' ReDim Preserve permits.
					If TotArySub > MaxArySub Then
						MaxArySub += 500
						ReDim Preserve AryCustName(MaxArySub)
						ReDim Preserve AryEmployee(MaxArySub)
						ReDim Preserve AryActivity(MaxArySub)
						ReDim Preserve AryJobCode(MaxArySub)
						ReDim Preserve AryHours(7, MaxArySub)
						ReDim Preserve AryRate(7, MaxArySub)
						ReDim Preserve AryBilledAmount(7, MaxArySub)
						ReDim Preserve AryBilledUnits(7, MaxArySub)
					End If
					ArySub = TotArySub
					AryCustName(ArySub) = sActCustomer
					AryEmployee(ArySub) = sActEmployee
					If UseActivityNames Then
						AryActivity(ArySub) = sCrtActivityName
					Else
						AryActivity(ArySub) = sCrtActivityCode
					End If
					AryJobCode(ArySub) = sCrtJobCode
				End If

				If sActIsHourly = "Y" Then
					ActHours = ActHours
				Else
					ActHours = b.UnitCount
				End If

				' Rate keeps the last slip's value, hours and billed amount add only positive
				' values, and billed units always add.
				AryRate(ThisCol, ArySub) = b.Rate
				If ActHours > 0 Then AryHours(ThisCol, ArySub) += ActHours
				If ActBilledAmount > 0 Then AryBilledAmount(ThisCol, ArySub) += ActBilledAmount
				AryBilledUnits(ThisCol, ArySub) += ActBilledUnits
			End If

			If DetailReport = True Then
				DtlSub = 0
				' Slips that share customer, employee, activity and date merge into one row, and
				' the latest slip overwrites its job, reference and rate.
				For I = 1 To TotDtlSub
					If Dtl_CustName(I) <> sActCustomer Then Continue For
					If Dtl_Employee(I) <> sActEmployee Then Continue For
					If Dtl_Activity(I) <> If(UseActivityNames <> 0, sCrtActivityName, sCrtActivityCode) Then Continue For
					If Dtl_Date(I) <> sTrnDate Then Continue For
					DtlSub = I
					Exit For
				Next I
				If DtlSub = 0 Then
					TotDtlSub += 1
					If TotDtlSub > MaxDtlSub Then
						MaxDtlSub += 500
						ReDim Preserve Dtl_CustName(MaxDtlSub)
						ReDim Preserve Dtl_Employee(MaxDtlSub)
						ReDim Preserve Dtl_Activity(MaxDtlSub)
						ReDim Preserve Dtl_JobCode(MaxDtlSub)
						ReDim Preserve Dtl_Date(MaxDtlSub)
						ReDim Preserve Dtl_Ref(MaxDtlSub)
						ReDim Preserve Dtl_Hours(MaxDtlSub)
						ReDim Preserve Dtl_Rate(MaxDtlSub)
						ReDim Preserve Dtl_BilledAmount(MaxDtlSub)
						ReDim Preserve Dtl_BilledUnits(MaxDtlSub)
					End If
					DtlSub = TotDtlSub
				End If
				Dtl_CustName(DtlSub) = sActCustomer
				Dtl_Employee(DtlSub) = sActEmployee
				If UseActivityNames Then
					Dtl_Activity(DtlSub) = sCrtActivityName
				Else
					Dtl_Activity(DtlSub) = sCrtActivityCode
				End If
				Dtl_JobCode(DtlSub) = sCrtJobCode
				Dtl_Date(DtlSub) = sTrnDate
				Dtl_Ref(DtlSub) = sCrtRef
				Dtl_Rate(DtlSub) = b.Rate
				Dtl_Hours(DtlSub) += ActHours
				Dtl_BilledAmount(DtlSub) = Dtl_BilledAmount(DtlSub) + b.AlreadyBilledAmount
				Dtl_BilledUnits(DtlSub) += b.AlreadyBilledCount
			End If

			RecCount += 1
			Progress.PBar.Value = RecCount
			' DoEvents lets the Escape key register; processing then stops after the current slip
			' and keeps the partial totals.
			Application.DoEvents()
			If EscapeKeyPressed = True Then Exit For
		Next b

		If ProgressShowing = True Then
			Progress.Close()
			ProgressShowing = False
		End If
		ReadingDBase.Close()

		If EscapeKeyPressed = True Then
			Exit Sub
		End If

	End Sub

End Module
