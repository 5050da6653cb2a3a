' Lets the user choose budget report options for jobs, or for categories when RptNo is "CBGTF",
' and keeps them in the shared AllCommonStuff module. Load copies the shared settings into the
' controls. Exit_Renamed copies the controls back, checks any Excel budget file name and then
' opens PrintOptions. Flags follow VB's convention of -1 for on and 0 for off. ExitOkay is set
' False at load, and Exit_Renamed closes the form only if it is True once PrintOptions returns;
' Command1 and Escape close the form without writing any options.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class FilterJBGTF
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Set to -1 when the budget source is an Excel file and 0 otherwise, by the option handlers
	''' and by Exit_Renamed.
	''' </summary>
	Public ExcelInputFile As Short
	''' <summary>
	''' Zero when OptJobBal is chosen; otherwise the number typed in TxtOpBal, read when
	''' Exit_Renamed runs.
	''' </summary>
	Public JobOpeningBalance As Decimal
	Public UseJobBalance As Short
	''' <summary>
	''' The balance controls are enabled only while ChkBalance is checked. Load sets ChkBalance, so
	''' this also runs then and matches the controls to the saved PrintBalance.
	''' </summary>
	Private Sub ChkBalance_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkBalance.CheckStateChanged
		
		If ChkBalance.CheckState = System.Windows.Forms.CheckState.Checked Then
			OptJobBal.Enabled = True
			OptStart.Enabled = True
			TxtOpBal.Enabled = True
		Else
			OptJobBal.Enabled = False
			OptStart.Enabled = False
			TxtOpBal.Enabled = False
		End If
	End Sub
	
	Private Sub CmdFile2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdFile2.Click
		' The budget path and file are placed in the shared Target fields before
		' FilePath.ChgFile_Click runs and read back afterwards. Whatever that call leaves in
		' TargetPath and TargetFile becomes the new budget location.
		AllCommonStuff.TargetPath = AllCommonStuff.JOBBGTPath
		AllCommonStuff.TargetFile = AllCommonStuff.JOBBGTFile
		AllCommonStuff.TargetType = "XLS"
		
		LblFile2.Text = AllCommonStuff.JOBBGTFile
		FilePath.Text = "Budget Comparison (Jobs)"
		FilePath.ChgFile_Click(Nothing, New System.EventArgs())
		LblFile2.Text = AllCommonStuff.TargetFile
		
		AllCommonStuff.JOBBGTPath = AllCommonStuff.TargetPath
		AllCommonStuff.JOBBGTFile = AllCommonStuff.TargetFile
	End Sub
	
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		' Clears TabComma and closes, leaving ExitOkay False as Load set it and writing none of
		' the options.
		AllCommonStuff.TabComma = ""
		Me.Close()
	End Sub
	
	Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
		If OptAct.Checked Then
			AllCommonStuff.ColumnType = "A"
		End If
		If OptBgt.Checked Then
			AllCommonStuff.ColumnType = "B"
		End If
		If OptActBgt.Checked Then
			AllCommonStuff.ColumnType = "AB"
		End If
		' CheckState is tested as a number here: Unchecked is 0, so both Checked and Indeterminate
		' count as on, unlike the checkboxes that are compared with Checked.
		If ChkAcNbrs.CheckState Then
			AllCommonStuff.PrintAcNbrs = -1
		Else
			AllCommonStuff.PrintAcNbrs = 0
		End If
		If ChkHdrs.CheckState = System.Windows.Forms.CheckState.Checked Then
			AllCommonStuff.UseJobHeader = -1
		Else
			AllCommonStuff.UseJobHeader = 0
		End If
		If ChkOneLine.CheckState = System.Windows.Forms.CheckState.Checked Then
			AllCommonStuff.PrintOneLine = -1
		Else
			AllCommonStuff.PrintOneLine = 0
		End If
		If ChkNewJobPage.CheckState Then
			AllCommonStuff.NewPageFlag = -1
		Else
			AllCommonStuff.NewPageFlag = 0
		End If
		If ChkConsolidated.CheckState = System.Windows.Forms.CheckState.Checked Then
			AllCommonStuff.Consolidate = -1
		Else
			AllCommonStuff.Consolidate = 0
		End If
		If ChkBalance.CheckState = System.Windows.Forms.CheckState.Checked Then
			AllCommonStuff.PrintBalance = -1
			' Val reads only the leading number, so "1250.50abc" gives 1250.5 and an empty box
			' gives 0.
			If OptJobBal.Checked Then
				JobOpeningBalance = 0
			Else
				JobOpeningBalance = Val(TxtOpBal.Text)
			End If
		Else
			AllCommonStuff.PrintBalance = 0
		End If
		If ChkGrandTots.CheckState = System.Windows.Forms.CheckState.Checked Then
			AllCommonStuff.IncludeGrandTots = -1
		Else
			AllCommonStuff.IncludeGrandTots = 0
		End If
		If OptBgtExcel.Checked Then 
			AllCommonStuff.FileOkay = 0
			' Both path and file must be non-empty. If either is blank, a message asks for a name
			' and the handler stops before PrintOptions, so the form stays open.
			If Not AllCommonStuff.JOBBGTPath = "" And Not AllCommonStuff.JOBBGTFile = "" Then 
				AllCommonStuff.JobBudgetFileRqd = -1
				' The name must be longer than four characters and end in .xls or .xlsx in any
				' case. "Budget.XLSX" passes on the five-character test, while "Budget.csv" leaves
				' FileOkay at 0, so ExitOkay is set False before PrintOptions opens.
				If VB.Len(AllCommonStuff.JOBBGTFile) > 4 Then 
					If UCase(VB.Right(AllCommonStuff.JOBBGTFile, 4)) = ".XLS" Then 
						LblFile2.Text = AllCommonStuff.JOBBGTFile
						AllCommonStuff.FileOkay = -1
					End If
					If UCase(VB.Right(AllCommonStuff.JOBBGTFile, 5)) = ".XLSX" Then 
						LblFile2.Text = AllCommonStuff.JOBBGTFile
						AllCommonStuff.FileOkay = -1
					End If
				End If
				If AllCommonStuff.FileOkay Then 
					ExcelInputFile = -1
				Else
					AllCommonStuff.ExitOkay = False
				End If
			Else
				AllCommonStuff.N = MsgBox("Please provide a Budget file name", MsgBoxStyle.OkOnly)
				Exit Sub
			End If
		Else
			AllCommonStuff.JobBudgetFileRqd = 0
			ExcelInputFile = 0
		End If
		
		' SelectedIndex is -1 when nothing is chosen, which gives level 0, and that is forced to
		' 4. UseJobLevel keeps the value so Load can restore the choice next time.
		AllCommonStuff.PrintLevel = CmbLevel.SelectedIndex + 1
		If AllCommonStuff.PrintLevel < 1 Or AllCommonStuff.PrintLevel > 4 Then AllCommonStuff.PrintLevel = 4
		AllCommonStuff.UseJobLevel = AllCommonStuff.PrintLevel
		
		' The form closes only if ExitOkay is True once PrintOptions returns.
		PrintOptions.ShowDialog()
		
		If Not AllCommonStuff.ExitOkay Then Exit Sub
		AllCommonStuff.ExitOkay = True
		Me.Close()

		
	End Sub
	
	Private Sub FilterJBGTF_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Me.StartPosition = FormStartPosition.CenterScreen
		' An empty ColumnType selects OptActBgt, the same as "AB".
		If AllCommonStuff.ColumnType = "" Or AllCommonStuff.ColumnType = "AB" Then 
			OptActBgt.Checked = True
		ElseIf AllCommonStuff.ColumnType = "A" Then 
			OptAct.Checked = True
		ElseIf AllCommonStuff.ColumnType = "B" Then 
			OptBgt.Checked = True
		End If
		If AllCommonStuff.UseJobHeader Then
			ChkHdrs.CheckState = System.Windows.Forms.CheckState.Checked
		Else
			ChkHdrs.CheckState = System.Windows.Forms.CheckState.Unchecked
		End If
		If AllCommonStuff.PrintAcNbrs Then
			ChkAcNbrs.CheckState = System.Windows.Forms.CheckState.Checked
		Else
			ChkAcNbrs.CheckState = System.Windows.Forms.CheckState.Unchecked
		End If
		If AllCommonStuff.NewPageFlag Then
			ChkNewJobPage.CheckState = System.Windows.Forms.CheckState.Checked
		Else
			ChkNewJobPage.CheckState = System.Windows.Forms.CheckState.Unchecked
		End If
		If AllCommonStuff.PrintOneLine Then
			ChkOneLine.CheckState = System.Windows.Forms.CheckState.Checked
		Else
			ChkOneLine.CheckState = System.Windows.Forms.CheckState.Unchecked
		End If
		If AllCommonStuff.PrintBalance Then
			ChkBalance.CheckState = System.Windows.Forms.CheckState.Checked
		Else
			ChkBalance.CheckState = System.Windows.Forms.CheckState.Unchecked
		End If
		TxtOpBal.Text = ""
		If AllCommonStuff.Consolidate = -1 Then
			ChkConsolidated.CheckState = System.Windows.Forms.CheckState.Checked
		Else
			ChkConsolidated.CheckState = System.Windows.Forms.CheckState.Unchecked
		End If

        ' sX becomes the singular noun used in the captions. "Categories" is mapped to "Category"
        ' first because dropping the final s would leave "Categorie". A JobDefinition of "Jobs"
        ' becomes "Job", which gives the title "Job Budget Options".
        If AllCommonStuff.RptNo = "CBGTF" Then
            AllCommonStuff.sX = AllCommonStuff.CategoryDefinition
            If AllCommonStuff.sX = "Categories" Then AllCommonStuff.sX = "Category"
            If VB.Right(AllCommonStuff.sX, 1) = "s" Then AllCommonStuff.sX = VB.Left(AllCommonStuff.sX, Len(AllCommonStuff.sX) - 1)
            AllCommonStuff.ExcelOutputFile = True
        Else
            AllCommonStuff.sX = AllCommonStuff.JobDefinition
            If VB.Right(AllCommonStuff.sX, 1) = "s" Then AllCommonStuff.sX = VB.Left(AllCommonStuff.sX, Len(AllCommonStuff.sX) - 1)
        End If
        Me.Text = AllCommonStuff.sX & " Budget Options"
        ChkHdrs.Text = "Include Header " & AllCommonStuff.sX & "s only"
        ChkNewJobPage.Text = "New Page for each " & AllCommonStuff.sX
        ChkOneLine.Text = "Print One Line for each " & AllCommonStuff.sX

        If AllCommonStuff.IncludeGrandTots Then
            ChkGrandTots.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            ChkGrandTots.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
        ' When a budget file was required before, an Excel name selects OptBgtExcel. Any other
        ' name, or one of four characters or fewer, leaves FileOkay at 0, and the stored path and
        ' file are cleared.
        If AllCommonStuff.JobBudgetFileRqd Then
            CmdFile2.Enabled = True
            AllCommonStuff.FileOkay = 0
            CmdFile2.Text = "Excel File"
            If VB.Len(AllCommonStuff.JOBBGTFile) > 4 Then
                If UCase(VB.Right(AllCommonStuff.JOBBGTFile, 4)) = ".XLS" Or UCase(VB.Right(AllCommonStuff.JOBBGTFile, 5)) = ".XLSX" Then
                    LblFile2.Text = AllCommonStuff.JOBBGTFile
                    AllCommonStuff.FileOkay = -1
                    OptBgtExcel.Checked = True
                Else
                    OptBgtMYOB.Checked = True
                    LblFile2.Text = ""
                End If
            End If
            ' Not is bitwise, so this test depends on FileOkay holding only 0 or -1: Not -1 is 0
            ' and Not 0 is -1.
            If Not AllCommonStuff.FileOkay Then
                AllCommonStuff.JOBBGTPath = ""
                AllCommonStuff.JOBBGTFile = ""
            End If
        Else
            OptBgtMYOB.Checked = True
            CmdFile2.Enabled = False
            LblFile2.Text = ""
        End If

        CmbLevel.Items.Clear()
        CmbLevel.Items.Add("Level 1")
        CmbLevel.Items.Add("Level 2")
        CmbLevel.Items.Add("Level 3")
        CmbLevel.Items.Add("Level 4")
        ' A UseJobLevel of 1 to 4 shows "Level 1" to "Level 4". Any other value, such as 0 giving
        ' N = -1, falls back to "Level 4".
        AllCommonStuff.N = AllCommonStuff.UseJobLevel - 1
        If AllCommonStuff.N < 0 Or AllCommonStuff.N > 3 Then AllCommonStuff.N = 3
        CmbLevel.Text = CmbLevel.Items(AllCommonStuff.N)
        CmbLevel.Enabled = True
        ' Reset so that a close before Exit_Renamed runs leaves ExitOkay False.
        AllCommonStuff.ExitOkay = False

        HelpIDAllocate.AssignHelpID(AllCommonStuff.HelpContextID)
        AllCommonStuff.HelpContextID = AllCommonStuff.HelpContextID
    End Sub
	
	Private Sub OptExcel_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		' eventSender is an Object, so reading .Checked is late-bound and relies on Option Strict
		' Off.
		If eventSender.Checked Then
			ExcelInputFile = -1
			LblFile2.ForeColor = System.Drawing.ColorTranslator.FromOle(&HFF0000)
			If AllCommonStuff.JOBBGTFile <> "" Then
				LblFile2.Text = AllCommonStuff.JOBBGTFile
			Else
				LblFile2.Text = ""
			End If
			' The label's final text comes from this extension test, so a stored name that does
			' not end in .xls or .xlsx shows as blank.
			If VB.Len(AllCommonStuff.JOBBGTFile) > 4 Then
				If UCase(VB.Right(AllCommonStuff.JOBBGTFile, 4)) = ".XLS" Or UCase(VB.Right(AllCommonStuff.JOBBGTFile, 5)) = ".XLSX" Then
					LblFile2.Text = AllCommonStuff.JOBBGTFile
				Else
					LblFile2.Text = ""
				End If
			Else
				LblFile2.Text = ""
			End If
		End If
	End Sub
	Private Sub OptMYOB_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
		' Changes the label colour and clears the file name shown.
		LblFile2.ForeColor = System.Drawing.ColorTranslator.FromOle(&H80000012)
		LblFile2.Text = ""
	End Sub
	
    Private Sub OptBgtExcel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptBgtExcel.CheckedChanged
        ' While Excel is chosen, the file button is enabled and the label recoloured, and the
        ' label ends up showing the stored name whenever it is non-empty. Unchecking disables the
        ' button and changes the colour but keeps the label text.
        If OptBgtExcel.Checked Then
            ExcelInputFile = -1
            If VB.Len(AllCommonStuff.JOBBGTFile) > 4 Then
                If UCase(VB.Right(AllCommonStuff.JOBBGTFile, 4)) = ".XLS" Or UCase(VB.Right(AllCommonStuff.JOBBGTFile, 5)) = ".XLSX" Then
                    LblFile2.Text = AllCommonStuff.JOBBGTFile
                Else
                    LblFile2.Text = ""
                End If
            Else
                LblFile2.Text = ""
            End If
            CmdFile2.Enabled = True
            LblFile2.ForeColor = System.Drawing.ColorTranslator.FromOle(&HFF0000)
            If AllCommonStuff.JOBBGTFile <> "" Then
                LblFile2.Text = AllCommonStuff.JOBBGTFile
            Else
                LblFile2.Text = ""
            End If
        Else
            CmdFile2.Enabled = False
            LblFile2.ForeColor = System.Drawing.ColorTranslator.FromOle(&H80000012)
        End If
    End Sub
	
	Private Sub FilterJBGTF_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
		' Escape sets ExitOkay False and closes without writing options. F1 passes HelpContextID
		' to HtmlHelp after HelpIDAllocate.AssignHelpID is called with it.
		If e.KeyCode = System.Windows.Forms.Keys.Escape Then
			AllCommonStuff.ExitOkay = False
			Me.Close()
		End If
		If e.KeyCode = System.Windows.Forms.Keys.F1 Then
			HelpIDAllocate.AssignHelpID(AllCommonStuff.HelpContextID)
			AllCommonStuff.HtmlHelp(0, AllCommonStuff.HelpFileName, AllCommonStuff.HH_HELP_CONTEXT, AllCommonStuff.HelpContextID)
		End If
	End Sub
End Class
