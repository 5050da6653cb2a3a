' Presents a checked list of entries for a report filter and turns the ticks into selection flags
' in shared arrays. On load the form can re-tick entries saved earlier in a tab-separated settings
' file, matched by the first four letters of its caption, and it shows a running count of ticked
' entries. The OK handler writes -1 or 0 for each list entry into the array chosen by CurrentArray
' and sets PartialSelection and NewPageFlag. When CanPreSelect is nonzero, it also rewrites the
' settings file, replacing this form's lines and keeping the lines of other forms. The code
' expects CurrentArray, CanPreSelect, Showing and TotTBSub to be set, and the list to hold items
' whose ItemID indexes both TickBoxUID and the target array.
Option Strict Off
Option Explicit On
Friend Class FilterTickBoxes
	Inherits System.Windows.Forms.Form
	
	
	''' <summary>
	''' Nonzero turns on both re-ticking saved entries at load and rewriting the settings file on
	''' OK. The OK handler resets it to 0, so each later use must set it again.
	''' </summary>
	Public CanPreSelect As Short
	
	''' <summary>
	''' Key that picks which flag array the OK handler fills. A value matching none of the listed
	''' keys updates no array, although ticks are still counted.
	''' </summary>
	Public CurrentArray As String
	''' <summary>
	''' The load handler takes the bitwise And of this and CanPreSelect, so the two must share a set
	''' bit before saved ticks are restored. OK and Cancel reset it to 0.
	''' </summary>
	Public Showing As Short
    ''' <summary>
    ''' Upper-cased first four characters of the form caption, set at load. It prefixes every line
    ''' this form writes to the settings file and picks out this form's own lines when reading.
    ''' </summary>
    Public SelectionType As String
    Public TBFileName As String
	''' <summary>
	''' Subscript into the chosen flag array, copied from each list item's ItemID during OK.
	''' </summary>
	Public TBItemSub As Integer
	''' <summary>
	''' Highest TickBoxUID subscript scanned when matching saved IDs at load; the scan starts at 1.
	''' </summary>
	Public TotTBSub As Integer
	
	Public sXXName() As String
	Public XXNbr() As Integer
	
    ''' <summary>
    ''' Index of the last ticked entry found by a recount. It is used only when exactly one entry is
    ''' ticked, to show that entry's text in LblOne.
    ''' </summary>
    Private SingleIndex As Short
	''' <summary>
	''' Ticks every entry and sets the count label straight from the item count instead of
	''' recounting.
	''' </summary>
	Private Sub CmdAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdAll.Click

		For I = 0 To LstGroup.Items.Count - 1
			LstGroup.SetItemChecked(I, True)
		Next 
		LblSel.Text = LstGroup.Items.Count & " entries selected"
		LblOne.Text = ""

	End Sub
	
	Private Sub CmdNone_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdNone.Click
		For I = 0 To LstGroup.Items.Count - 1
			LstGroup.SetItemChecked(I, False)
		Next 
		LblSel.Text = "No entries selected"
		LblOne.Text = ""
	End Sub
	
	''' <summary>
	''' Cancel sets ExitOkay False and leaves the flag arrays, PartialSelection, NewPageFlag and the
	''' settings file as they were.
	''' </summary>
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		ExitOkay = False
		Showing = 0
		Me.Close()
		
	End Sub
	
	''' <summary>
	''' OK handler: stores the ticks in a flag array, requires at least one tick, optionally saves
	''' the ticks to the settings file, then closes the form.
	''' </summary>
	Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
		
		If DebugMode = "ON" Then
			iMsgR = MsgBox("Starting to allocate selection", MsgBoxStyle.Information)
		End If
		ExitOkay = True
		
		NbrSelected = 0
		
		For I = 0 To LstGroup.Items.Count - 1
			sItem = LstGroup.Items(I)
			TBItemSub = sItem.ItemID
			If LstGroup.GetItemChecked(I) Then
				' -1 is the numeric value of True in Visual Basic, so the arrays receive
				' True/False-style flags.
				N = -1
                NbrSelected = NbrSelected + 1
			Else
				N = 0
			End If
            ' The keys are distinct, so at most one array receives the flag for each item. For
            ' example, with CurrentArray "JBJOB" and a ticked item whose ItemID is 7,
            ' AryTBJobSelected(7) becomes -1. The ItemID must lie within that array's bounds.
            If CurrentArray = "ACCUPL" Then AryTBItemSelected(TBItemSub) = N
            If CurrentArray = "CBS" Then AryTBItemSelected(TBItemSub) = N
            If CurrentArray = "CFLOW" Then AryTBItemSelected(TBItemSub) = N
            If CurrentArray = "CSMCUST" Then AryTBItemSelected(TBItemSub) = N
            If CurrentArray = "CSMITEM" Then AryTBItemSelected(TBItemSub) = N
            If CurrentArray = "CSMLIST" Then AryTBListSelected(TBItemSub) = N
            If CurrentArray = "CSSAL" Then AryTBItemSelected(TBItemSub) = N
            If CurrentArray = "CURPMT" Then AryTBItemSelected(TBItemSub) = N
            ' This key and MAILCUST write to arrays reached through ReportFrtMan and ReportMAIL
            ' instead of unqualified names.
            If CurrentArray = "FRTMAN-C" Then ReportFrtMan.AryTBCustSelected(TBItemSub) = N
            If CurrentArray = "FRTMAN-D" Then AryTBIdentsSelected(TBItemSub) = N
            If CurrentArray = "GLDTL" Then AcSelected(TBItemSub) = N
            If CurrentArray = "GST" Then AryTBCodeSelected(TBItemSub) = N
            If CurrentArray = "GSTEXC" Then AryAccountCodeSelected(TBItemSub) = N
            If CurrentArray = "INDPID" Then TBIdentifier(TBItemSub) = N
            If CurrentArray = "INDPJ" Then TBJobSelect(TBItemSub) = N
            If CurrentArray = "INDPS" Then AryTBItemSelected(TBItemSub) = N
            If CurrentArray = "INVAB" Then AryTBItemSelected(TBItemSub) = N
            If CurrentArray = "INVALT" Then AryTBItemSelected(TBItemSub) = N
            If CurrentArray = "INVAVL-SUPPL" Then AryTBListSelected(TBItemSub) = N
            If CurrentArray = "INVAVM" Then AryTBItemSelected(TBItemSub) = N
            If CurrentArray = "INVCS" Then AryTBItemSelected(TBItemSub) = N
            If CurrentArray = "INVCS-SUPPL" Then AryTBListSelected(TBItemSub) = N
            If CurrentArray = "INVCBT" Then AryTBItemSelected(TBItemSub) = N
            If CurrentArray = "INVCSO" Then AryTBItemSelected(TBItemSub) = N
            If CurrentArray = "INVPFM" Then AryTBItemSelected(TBItemSub) = N
            If CurrentArray = "INVSFM" Then AryTBItemSelected(TBItemSub) = N
            If CurrentArray = "INVITS" Then AryTBItemSelected(TBItemSub) = N
            If CurrentArray = "INVLCN" Then AryTBItemSelected(TBItemSub) = N
            If CurrentArray = "INVLDC" Then AryTBItemSelected(TBItemSub) = N
            If CurrentArray = "INVPL" Then AryTBItemSelected(TBItemSub) = N
            If CurrentArray = "INVOD" Then AryTBItemSelected(TBItemSub) = N
            If CurrentArray = "INVST" Then AryTBItemSelected(TBItemSub) = N
            If CurrentArray = "ITMSHIP" Then AryTBItemSelected(TBItemSub) = N
            If CurrentArray = "ITMWLY" Then AryTBItemSelected(TBItemSub) = N
            If CurrentArray = "ITSCS" Then AryTBItemSelected(TBItemSub) = N
            If CurrentArray = "ITSVOL" Then AryTBItemSelected(TBItemSub) = N
            If CurrentArray = "ITSCIT-GP" Then AryTBCustGroupSelected(TBItemSub) = N
            If CurrentArray = "ITSCIT-IDENT" Then ArySCItemSelected(TBItemSub) = N
            If CurrentArray = "ITSCIT-SC" Then ArySCItemSelected(TBItemSub) = N
            If CurrentArray = "ITSCIT-SHIP" Then AryShipCustSelected(TBItemSub) = N
            If CurrentArray = "ITSCIT-TB" Then AryTBItemSelected(TBItemSub) = N
            If CurrentArray = "ITSITM" Then AryTBItemSelected(TBItemSub) = N
            If CurrentArray = "ITSITM-GP" Then AryTBItemGroupSelected(TBItemSub) = N
            If CurrentArray = "ITSSPD" Then AryTBItemSelected(TBItemSub) = N
            If CurrentArray = "JBACT" Then AryTBJobSelected(TBItemSub) = N
            If CurrentArray = "JBALT" Then AryTBJobSelected(TBItemSub) = N
            If CurrentArray = "JBCOL" Then AryTBJobSelected(TBItemSub) = N
            If CurrentArray = "JBCORD" Then AryTBJobSelected(TBItemSub) = N
            If CurrentArray = "JBGT" Then AryTBItemSelected(TBItemSub) = N
            If CurrentArray = "JBGTF" Then AryTBItemSelected(TBItemSub) = N
            If CurrentArray = "JBJOB" Then AryTBJobSelected(TBItemSub) = N
            If CurrentArray = "JBPLM" Then AryTBItemSelected(TBItemSub) = N
            If CurrentArray = "JBPROF" Then AryTBItemSelected(TBItemSub) = N
            If CurrentArray = "JBSWM" Then AryTBItemSelected(TBItemSub) = N
            If CurrentArray = "JBSWM-CATGY" Then AryTBCatgySelected(TBItemSub) = N
            If CurrentArray = "JBTRN" Then AryTBItemSelected(TBItemSub) = N
            If CurrentArray = "LCSTSPL" Then AryTBItemSelected(TBItemSub) = N
            If CurrentArray = "LCSTBRKINV" Then AryTBItemSelected(TBItemSub) = N
            If CurrentArray = "PCHPAY" Then AryTBItemSelected(TBItemSub) = N
            If CurrentArray = "MAILCUST" Then ReportMAIL.AryTBCustSelected(TBItemSub) = N
            If CurrentArray = "MAILFIELD" Then AryTBFieldSelected(TBItemSub) = N
            If CurrentArray = "PLBGT" Then AryTBItemSelected(TBItemSub) = N
            If CurrentArray = "RAWDATA" Then AryTBItemSelected(TBItemSub) = N
            If CurrentArray = "SALESR" Then AryTBItemSelected(TBItemSub) = N
            If CurrentArray = "SALINVD" Then AryTBItemSelected(TBItemSub) = N
            If CurrentArray = "SALINVS" Then AryTBItemSelected(TBItemSub) = N
            If CurrentArray = "SALSPL" Then AryTBItemSelected(TBItemSub) = N
            If CurrentArray = "SALECRY" Then AryTBItemSelected(TBItemSub) = N
            If CurrentArray = "SALEJOB" Then AryTBJobSelected(TBItemSub) = N
            If CurrentArray = "SPCOMM" Then AryTBItemSelected(TBItemSub) = N
            If CurrentArray = "SPRATE" Then AryTBItemSelected(TBItemSub) = N
            If CurrentArray = "SPMGN" Then AryTBSalesPersonSelected(TBItemSub) = N
            If CurrentArray = "SSPMTH" Then AryTBSalesPersonSelected(TBItemSub) = N

        Next I
		
		' The flag arrays have already been written at this point. With nothing ticked, every
		' listed entry's flag is 0 while the form stays open for another try, and
		' PartialSelection, NewPageFlag and the settings file are left alone.
		If NbrSelected = 0 Then
			iMsgR = MsgBox("Please select an entry or Cancel", MsgBoxStyle.Information)
			Exit Sub
		End If
		
		'Turn on partial selection flag
		If NbrSelected = LstGroup.Items.Count Then
			' With every entry ticked, no filtering is needed. Any smaller count marks the
			' selection as partial; for example, 3 of 5 ticked gives True.
			PartialSelection = False
		Else
			PartialSelection = True
		End If
		
		' When the check box is hidden for this report, NewPageFlag keeps whatever value it
		' already had.
		If ChkNewPage.Visible = True Then
			If ChkNewPage.CheckState = System.Windows.Forms.CheckState.Checked Then
				NewPageFlag = True
			Else
				NewPageFlag = False
			End If
		End If
		
		If DebugMode = "ON" Then
			iMsgR = MsgBox("Finished allocating selection", MsgBoxStyle.Information)
		End If
		
		
		'Write the selection file if the module allows it
		If CanPreSelect Then
			' Declared Short but assigned True, so it holds -1 once an old file has been moved
			' aside.
			Dim HadOldFile As Short
			Dim ItemSub As Short
			Dim ItemUID As String
			
			
			
			Try 
				If DebugMode = "ON" Then
					iMsgR = MsgBox("Starting to write selection file", MsgBoxStyle.Information)
				End If
				' The save folder depends on UsingProgramDataFolder, and FixPath's result is
				' joined directly to the file name.
				If UsingProgramDataFolder Then
					FixedPath = FixPath("C:\ProgramData\Sidekick2")
				Else
					FixedPath = FixPath(My.Application.Info.DirectoryPath)
				End If
				HadOldFile = 0
				' The existing file is renamed to a Temp-prefixed copy, replacing any leftover
				' copy. It can then be read while the new file is written under the original name,
				' and restored if writing fails.
				If FileExists(FixedPath & TBFileName, GotError) Then
					If FileExists(FixedPath & "Temp" & TBFileName, GotError) Then
                        Kill(FixedPath & "Temp" & TBFileName)
                    End If
                    Rename(FixedPath & TBFileName, FixedPath & "Temp" & TBFileName)
					HadOldFile = True
					' File number 1 holds the old contents and file number 2 is the new file; both
					' stay open together below.
					FileOpen(1, FixedPath & "Temp" & TBFileName, OpenMode.Input)
				End If
				FileOpen(2, FixedPath & TBFileName, OpenMode.Output)
				
				' Each ticked entry becomes one line: SelectionType, a tab, then the UID that
				' TickBoxUID holds at the item's ItemID.
				For I = 0 To LstGroup.Items.Count - 1
					If LstGroup.GetItemChecked(I) Then
						sItem = LstGroup.Items(I)
						ItemSub = sItem.ItemID
						ItemUID = TickBoxUID(ItemSub)
						PrintLine(2, SelectionType & Chr(9) & ItemUID)
					End If
                Next I
				
				'Now, add in all other items not part of this selection
				If HadOldFile Then
					' Copies every old line that belongs to other forms and drops this form's old
					' lines, so its set is replaced. For example, with SelectionType "CUST", old
					' lines "CUST<tab>A1" and "ITEM<tab>B2", and a ticked UID X9, the new file
					' holds "CUST<tab>X9" then "ITEM<tab>B2".
					Do Until EOF(1)
                        sX = LineInput(1)
                        If Strings.Left(sX, 4) = SelectionType Then
                            'Ignore it
                        Else
                            PrintLine(2, sX)
                        End If
                    Loop 
					' FileClose with no arguments closes both files, which has to happen before
					' the Temp copy can be deleted.
					FileClose()
					Kill(FixedPath & "Temp" & TBFileName)
				End If
				' Closes file 2 on the path where no old file existed.
				FileClose()
				
				
				If DebugMode = "ON" Then
					iMsgR = MsgBox("Finished writing selection file", MsgBoxStyle.Information)
				End If
				
			Catch ex As Exception
				' On any failure, the partial output is deleted and the Temp copy is renamed back,
				' restoring the previous settings. Errors during this restore are ignored, and the
				' handler still goes on to close the form.
				FileClose()
				If HadOldFile Then
					Try
						If FileExists(FixedPath & "Temp" & TBFileName, GotError) Then
							If FileExists(FixedPath & TBFileName, GotError) Then
								Kill(FixedPath & TBFileName)
							End If
							Rename(FixedPath & "Temp" & TBFileName, FixedPath & TBFileName)
						End If
					Catch
					End Try
				End If
				If DebugMode = "ON" Then
					iMsgR = MsgBox("Unable to write selection file", MsgBoxStyle.Information)
				End If
			End Try
		End If
		
		' Reset so that a later showing must opt in to pre-selection again.
		CanPreSelect = 0
		Showing = 0
		Me.Close()
		If DebugMode = "ON" Then
			iMsgR = MsgBox("Leaving Tickbox", MsgBoxStyle.Information)
		End If
	End Sub
	
    ''' <summary>
    ''' Sets up the new-page box, the settings file name and prefix, optional re-ticking of saved
    ''' entries, and the count labels.
    ''' </summary>
    Public Sub FilterTickBoxes_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load
        Dim J As Short
        Dim Junk As Integer
        Dim ItemNbr As String

        Me.StartPosition = FormStartPosition.CenterScreen
        LblOne.Text = ""

        'Set up the new page option
        If NewPageFlag Then
            ChkNewPage.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            ChkNewPage.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
        ChkNewPage.Visible = True
        ' Reports with these RptNo values hide the new-page option, which also stops the OK
        ' handler from changing NewPageFlag.
        If RptNo = "CONBS" Then ChkNewPage.Visible = False
        If RptNo = "CONPL" Then ChkNewPage.Visible = False
        If RptNo = "GLDTL" Then ChkNewPage.Visible = False
        If RptNo = "INDPID" Then ChkNewPage.Visible = False
        If RptNo = "INVAB" Then ChkNewPage.Visible = False
        If RptNo = "INVCS" Then ChkNewPage.Visible = False
        If RptNo = "INVCSO" Then ChkNewPage.Visible = False
        If RptNo = "ITMSHP" Then ChkNewPage.Visible = False
        If RptNo = "INVLDC" Then ChkNewPage.Visible = False
        If RptNo = "JBALT" Then ChkNewPage.Visible = False
        If RptNo = "JBCOL" Then ChkNewPage.Visible = False
        If RptNo = "JBCORD" Then ChkNewPage.Visible = False
        If RptNo = "JBGT" Then ChkNewPage.Visible = False
        If RptNo = "JBGTF" Then ChkNewPage.Visible = False
        If RptNo = "JBPRF" Then ChkNewPage.Visible = False
        If RptNo = "JBTRN" Then ChkNewPage.Visible = False
        If RptNo = "SALINVS" Then ChkNewPage.Visible = False

        TBFileName = "TBSettings" & UniqueFileID & ".Txt"
        ' Read from the caption at load time, so forms whose captions share the same first four
        ' letters also share saved ticks.
        SelectionType = UCase(Strings.Left(Me.Text, 4))

        If Showing And CanPreSelect Then
                'Lets work out whether to pre-select or not
            FixedPath = FixPath(ProgramDataFolder)
            If FileExists(FixedPath & TBFileName, GotError) Then
                FileOpen(1, FixedPath & TBFileName, OpenMode.Input)
                Do Until EOF(1)
                    sX = LineInput(1)
                    ItemNbr = ""
                    If Strings.Left(sX, 4) = SelectionType Then
                        N = InStr(sX, Chr(9))
                        ' Requires a tab with at least one character after it. Everything after
                        ' the first tab is the stored UID; otherwise ItemNbr stays empty.
                        If N > 0 And Len(sX) > N Then
                            If APIDriver Then
                                ItemNbr = Mid(sX, N + 1)
                            Else
                                ItemNbr = Mid(sX, N + 1)
                            End If
                        End If

                            '1. With NONINTERACTIVE DRIVER, the stored entry is a UID
                            '2. With interactive driver, the stored entry is Account.ID and will never change
                        For I = 1 To TotTBSub
                            ' Maps a stored UID back to a TickBoxUID subscript, then ticks every
                            ' list entry whose ItemID equals that subscript. For example, if
                            ' TickBoxUID(4) equals the stored UID, the entry with ItemID 4 is
                            ' ticked. Stored UIDs with no match tick nothing.
                            If TickBoxUID(I) = ItemNbr Then
                                For J = 0 To LstGroup.Items.Count - 1
                                    sItem = LstGroup.Items(J)
                                    If sItem.ItemID = I Then
                                        LstGroup.SetItemChecked(J, True)
                                    End If
                                Next J
                            End If
                        Next I
                    End If
                Loop
                FileClose()
            End If
        End If


        'Get a count of how many are turned on
        'Turn on the total count
        N = 0
        ' This recount runs after any pre-selection, so the labels include the restored ticks.
        For I = 0 To LstGroup.Items.Count - 1
            If LstGroup.GetItemChecked(I) Then
                N = N + 1
                SingleIndex = I
            End If
        Next I

            If N = 0 Then
                LblSel.Text = "No entries selected"
            Else
                If N = 1 Then
                    LblSel.Text = N & " entry selected"
                Else
                    LblSel.Text = N & " entries selected"
                End If
            End If

        ' With a single tick, that entry's text appears in LblOne; otherwise LblOne is cleared.
        If N = 1 Then
            sItem = LstGroup.Items(SingleIndex)
            LblOne.Text = sItem.Text
        Else
            LblOne.Text = ""
        End If


    End Sub

    ''' <summary>
    ''' Repeats the load handler's recount whenever the highlighted entry changes, keeping both
    ''' labels current.
    ''' </summary>
    Private Sub LstGroup_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles LstGroup.SelectedIndexChanged
        Dim I As Short
        'Turn on the total count
        N = 0
        For I = 0 To LstGroup.Items.Count - 1
            If LstGroup.GetItemChecked(I) Then
                SingleIndex = I
                N = N + 1
            End If
        Next

        If N = 0 Then
            LblSel.Text = "No entries selected"
        Else
            If N = 1 Then
                LblSel.Text = N & " entry selected"
            Else
                LblSel.Text = N & " entries selected"
            End If
        End If

        If N = 1 Then
            sItem = LstGroup.Items(SingleIndex)
            LblOne.Text = sItem.Text
        Else
            LblOne.Text = ""
        End If


    End Sub

    Private Sub LstGroup_MouseUp(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles LstGroup.MouseUp
        ' Integer division by the Left button value gives 1 for a left click; the result is not
        ' used below.
        Dim Button As Short = eventArgs.Button \ &H100000
        ' Keys.Shift is &H10000, so this gives 1 only when Shift is the sole modifier. Ctrl+Shift
        ' gives 3 and skips the range fill.
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000

        Dim FirstOne As Short
        Dim LastOne As Short


        ' Shift-click range fill: ticks every entry after the first ticked one, up to the clicked
        ' index. For example, with a tick at 2 and a Shift-click at 5, entries 3, 4 and 5 are
        ' ticked. Clicking at or before the first tick changes nothing.
        If Shift = 1 Then
            FirstOne = -1
            LastOne = LstGroup.SelectedIndex
            For iSub = 0 To LstGroup.Items.Count - 1
                If LstGroup.GetItemChecked(iSub) And FirstOne = -1 Then
                    FirstOne = iSub
                End If
                If FirstOne > -1 Then
                    If iSub > FirstOne And iSub <= LastOne Then
                        LstGroup.SetItemChecked(iSub, True)
                    End If
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Escape closes the form with ExitOkay False and leaves the flag arrays untouched. F1 passes
    ''' HelpContextID to HelpIDAllocate.AssignHelpID and then opens that help topic.
    ''' </summary>
    Private Sub FilterTickBoxes_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            ExitOkay = False
            Me.Close()
        End If
        If e.KeyCode = Keys.F1 Then
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If
    End Sub
End Class
