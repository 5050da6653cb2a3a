''' <summary>
''' A Windows form that manages the input files for whichever report code is held in RptNo, and maps
''' that code to a help topic number and a sample number. It works through shared variables defined
''' elsewhere, such as RptNo, ReportPath, ReportFile, File1Path, File1File and File3File, rather
''' than through its own fields. File choices follow a fixed handshake: TargetPath and TargetFile
''' are loaded from the current values, the FilePath form is run, and the possibly changed Target
''' values are copied back. AssignHelpID and AssignSampleID are long chains of independent If tests
''' that yield 0 for any code they do not list. Closing the form, by the Exit button or otherwise,
''' runs AssignFileNames and then WriteSysFile unless RptODBC is set.
''' </summary>
Friend Class HelpIDAllocate
	Inherits System.Windows.Forms.Form
	
	Public OneReportActive As Short
	Public StopPrinting As Short
	
    Private Sub ChkFile3_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkFile3.CheckStateChanged
        ' The third file box is only acted on for the PLTRD report; for any other code, ticking or
        ' unticking it changes nothing, not even AnnualFileRqd.
        If (RptNo = "PLTRD") Then
            If ChkFile3.CheckState = System.Windows.Forms.CheckState.Checked Then
                ' AnnualFileRqd and the enabled state of CmdFile3 are always set together, so the
                ' flag and the button cannot disagree after a tick change.
                AnnualFileRqd = True
                CmdFile3.Enabled = True
                LblFile3.Text = File3File
            Else
                ' Unticking clears the label as well as the flag, so a previously chosen File3File
                ' stops being shown, though the variable itself keeps its value.
                AnnualFileRqd = False
                CmdFile3.Enabled = False
                LblFile3.Text = ""
            End If
        End If
    End Sub

    Private Sub CmdFile1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdFile1.Click

        ' Target values start as the general report file, so any report not in the list below
        ' opens the chooser on ReportPath and ReportFile.
        TargetPath = ReportPath
        TargetFile = ReportFile
        ' TargetType is one of the shared values the FilePath form reads; it is always "TXT" for
        ' this button.
        TargetType = "TXT"

        ' InStr matches by substring over the whole comma list, so a code counts as listed if it
        ' appears anywhere in the text, even inside a longer code. For example, RptNo "PLTRD" is
        ' found near the end, so the chooser starts from File1Path and File1File instead.
        If InStr("BGTFC,BFTRD,CONBS,CONPL,CPSPD,CPSPM,CSDMC,CSDMI,CSTOF,CUSTL,GLDT,INVCH,INVCS,INVPL,INVPU,ITSCS,ITSCSP,ITSITM,ITSSPC,ITSSPD,ITSSPS,INVST,JBCST,JBIQC,JBSMX,JBSPC,JBSPM,JBGT,JBPCI,PLBGT,PLBYA,PLWLY,PLTRD", RptNo) <> 0 Then
            TargetPath = File1Path
            TargetFile = File1File
            LblFile1.Text = File1File
        End If
        ' The caption passed to the chooser is MYOBReport1 when it holds text, otherwise the
        ' button's own caption.
        If MYOBReport1 <> "" Then
            sX1 = MYOBReport1
        Else
            sX1 = CmdFile1.Text
        End If
        ' A caption ending in a space gets "Report" appended, so a caption of "Sales " becomes
        ' "Sales Report".
        If Microsoft.VisualBasic.Right(sX1, 1) = " " Then
            sX1 = sX1 & "Report"
        End If
        FilePath.Text = sX1
        ' ChgFile_Click is called directly rather than showing the form; it works on the shared
        ' TargetPath and TargetFile set above, so those must be assigned before this call and read
        ' only after it.
        FilePath.ChgFile_Click(Nothing, New System.EventArgs())

        ' The chooser's result becomes the current report file whatever the report code, and below
        ' it is also stored as File1Path and File1File.
        ReportPath = TargetPath
        ReportFile = TargetFile
        LblFile1.Text = ReportFile
        ' For the consolidated reports the label shows a wildcard pattern instead of one file, so
        ' with a ReportPath of "Rpt\" the CONBS label reads "Rpt\BS*.txt" and the CONPL label
        ' "Rpt\PL*.txt".
        If RptNo = "CONBS" Then
            LblFile1.Text = ReportPath & "BS*.txt"
        End If
        If RptNo = "CONPL" Then
            LblFile1.Text = ReportPath & "PL*.txt"
        End If

        ' Keeping File1Path in step matters because AssignFileNames copies File1Path into ConsPATH
        ' for CONBS when a report is run or the form closes.
        File1Path = TargetPath
        File1File = TargetFile

    End Sub


    Private Sub CmdFile2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdFile2.Click

    End Sub


    Private Sub CmdFile3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdFile3.Click

    End Sub


    Private Sub CmdRpt_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdRpt.Click

        ' Running a report only refreshes the derived file names; for any code other than CONBS
        ' this does nothing.
        AssignFileNames()

    End Sub

    Public Sub CmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdHelp.Click
        ' HelpContextID is passed ByRef, so the shared variable of that name receives the topic
        ' number chosen from RptNo, or 0 when the code is not listed.
        AssignHelpID(HelpContextID)

    End Sub
	
    Private Sub Sample_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Sample.Click

        Dim sX As String
        ' AssignSampleID resets SampleContextID before matching, so a stale number from an earlier
        ' report cannot carry over.
        AssignSampleID(SampleContextID)
        ' Zero is the value AssignSampleID leaves for any code it does not list, and it is taken
        ' here as meaning no sample exists.
        If SampleContextID = 0 Then    'no sample available
            iMsgR = MsgBox("A sample is not available for this report")
        Else
            ' From here on any runtime error jumps to SampleFileMissing, which ends the handler
            ' without a message.
            On Error GoTo SampleFileMissing
            sX = FixPath((My.Application.Info.DirectoryPath)) & "LordaRen.CHM"
        End If
        Exit Sub

' Reached only through the error handler set above; the normal path leaves by the Exit Sub before
' it.
SampleFileMissing: 'if file missing, sample not tested

    End Sub
	
    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
        ' OneReportActive is reset before saving so that it reads 0 whichever way the form was
        ' closed.
        OneReportActive = 0
        ' When RptODBC is set, neither the derived names nor the system file are written on exit.
        If Not RptODBC Then
            ' AssignFileNames runs before WriteSysFile so that ConsPATH already holds the current
            ' File1Path when the settings are written.
            AssignFileNames()
            WriteSysFile()
        End If

        Me.Close()

    End Sub

    Private Sub OneReport_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' Routing every close through the Exit handler means closing the window by any route still
        ' resets OneReportActive and saves the file settings.
        Exit_Renamed_Click(Exit_Renamed, New System.EventArgs())

    End Sub

    Private Sub OneReport_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load
    End Sub


    Private Sub AssignFileNames()

        ' Only the CONBS report derives a further name; ConsPATH follows File1Path, which
        ' CmdFile1_Click keeps up to date.
        If RptNo = "CONBS" Then ConsPATH = File1Path

    End Sub

    ''' <summary>
    ''' The local x is a Short that starts at 0, and every If below is tested in turn with no early
    ''' exit, so an unlisted code gives 0 and a code listed twice would take its last number.
    ''' </summary>
    Public Sub AssignHelpID(ByRef HelpContextID As Short)
        Dim x As Short


        ' Each code maps to one fixed number, for example RptNo "PLTRD" gives 1630. Several codes
        ' share a number, such as CPSPD and CPSPM, which both give 1320.
        If RptNo = "ASJD" Then x = 1220
        If RptNo = "BGTFC" Then x = 1292
        If RptNo = "BFTRD" Then x = 1294
        If RptNo = "BSCASH" Then x = 1225
        If RptNo = "BSBGT" Then x = 1260
        If RptNo = "BSWLY" Then x = 1225
        If RptNo = "CBGT" Then x = 1230
        If RptNo = "CBGTF" Then x = 1291
        If RptNo = "CCBS" Then x = 1235
        If RptNo = "CFLSRC" Then x = 1335
        If RptNo = "CONBC" Then x = 1297
        If RptNo = "CONFC" Then x = 1299
        If RptNo = "CONBS" Then x = 1295
        If RptNo = "CONPL" Then x = 1300
        If RptNo = "CONTB" Then x = 1302
        If RptNo = "CPSPD" Then x = 1320
        If RptNo = "CPSPM" Then x = 1320
        If RptNo = "CPTHL" Then x = 1310
        If RptNo = "CRDLST" Then x = 1305
        If RptNo = "CRDTLS" Then x = 1306
        If RptNo = "CSDMC" Then x = 1805
        If RptNo = "CSDMI" Then x = 1832
        If RptNo = "CSHST" Then x = 1307
        If RptNo = "CSMGN" Then x = 1806
        If RptNo = "CSSAL" Then x = 1815
        If RptNo = "CSTOF" Then x = 1340
        If RptNo = "CSTRN" Then x = 1807
        If RptNo = "CSVAR" Then x = 1810
        If RptNo = "CTPLS" Then x = 1330
        If RptNo = "CTPLM" Then x = 1340
        If RptNo = "CURPMT" Then x = 1304
        If RptNo = "FRTMAN" Then x = 1350
        If RptNo = "GLDTL" Then x = 1360
        If RptNo = "GST" Then x = 1370
        If RptNo = "GSTEXC" Then x = 1375
        If RptNo = "INVAB" Then x = 1380
        If RptNo = "INVALT" Then x = 1409
        If RptNo = "INVAVL" Then x = 1417
        If RptNo = "INVAVM" Then x = 1420
        If RptNo = "INVBM" Then x = 1390
        If RptNo = "INVBTC" Then x = 1387
        If RptNo = "INVCBT" Then x = 1435
        If RptNo = "INVCPS" Then x = 1407
        If RptNo = "INVCSO" Then x = 1430
        If RptNo = "INVDTL" Then x = 1385
        If RptNo = "INVFRA" Then x = 1382
        If RptNo = "INVLDC" Then x = 1390
        If RptNo = "INVLCN" Then x = 1392
        If RptNo = "INVMD" Then x = 1403
        If RptNo = "INVOS" Then x = 1470
        If RptNo = "INVOD" Then x = 1480
        If RptNo = "INVORD" Then x = 1404
        If RptNo = "INVPFM" Then x = 1400
        If RptNo = "INVPL" Then x = 1395
        If RptNo = "INVPS" Then x = 1660
        If RptNo = "INVPD" Then x = 1670
        If RptNo = "INVSFM" Then x = 1405
        If RptNo = "INVST" Then x = 1410
        If RptNo = "INVSTL" Then x = 1395
        If RptNo = "INVUSE" Then x = 1427
        If RptNo = "INVVAL" Then x = 1425
        If RptNo = "ITMCMC" Then x = 1760
        If RptNo = "ITMCMI" Then x = 1829
        If RptNo = "ITMGRP" Then x = 1831
        If RptNo = "ITMJBC" Then x = 1834
        If RptNo = "ITMJBI" Then x = 1836
        If RptNo = "ITMPUR" Then x = 1680
        If RptNo = "ITMSAL" Then x = 1820
        If RptNo = "ITMSHP" Then x = 1835
        If RptNo = "ITMVAR" Then x = 1838
        If RptNo = "ITMWLY" Then x = 1833
        If RptNo = "ITSCS" Then x = 1700
        If RptNo = "ITSCGP" Then x = 1837
        If RptNo = "ITSCIT" Then x = 1750
        If RptNo = "ITSSPC" Then x = 1846
        If RptNo = "ITSSPD" Then x = 1860
        If RptNo = "ITSSPS" Then x = 1900
        If RptNo = "ITSSPU" Then x = 1910
        If RptNo = "ITSITM" Then x = 1827
        If RptNo = "ITSVOL" Then x = 1839
        If RptNo = "JBACT" Then x = 1500
        If RptNo = "JBALT" Then x = 1510
        If RptNo = "JBCOL" Then x = 1482
        If RptNo = "JBCOS" Then x = 1520
        If RptNo = "JBCST" Then x = 1820
        If RptNo = "JBGT" Then x = 1250
        If RptNo = "JBGTF" Then x = 1293
        If RptNo = "JBIQC" Then x = 1810
        If RptNo = "JBLIST" Then x = 1485
        If RptNo = "JBORD" Then x = 1260
        If RptNo = "JBPCI" Then x = 1825
        If RptNo = "JBPLM" Then x = 1488
        If RptNo = "JBPLS" Then x = 1487
        If RptNo = "JBPROF" Then x = 1497
        If RptNo = "JBRSLT" Then x = 1520
        If RptNo = "JBSMX" Then x = 1490
        If RptNo = "JBSPM" Then x = 1838
        If RptNo = "JBSUM" Then x = 1500
        If RptNo = "JBSYN" Then x = 1537
        If RptNo = "JBTBS" Then x = 1525
        If RptNo = "JBTRN" Then x = 1492
        If RptNo = "JBWIP" Then x = 1530
        If RptNo = "JBWMGN" Then x = 1530
        If RptNo = "JCBS" Then x = 1240
        If RptNo = "LBLINV" Then x = 1420
        If RptNo = "LBLSL" Then x = 1430
        If RptNo = "PAYTS" Then x = 1450
        If RptNo = "PCHCRY" Then x = 1655
        If RptNo = "PCHPAY" Then x = 1685
        If RptNo = "PCHPMT" Then x = 1680
        If RptNo = "PLALRT" Then x = 1227
        If RptNo = "PLBFC" Then x = 1240
        If RptNo = "PLBGT" Then x = 1290
        If RptNo = "PLCASH" Then x = 1550
        If RptNo = "PLCAT" Then x = 1555
        If RptNo = "PLITEM" Then x = 1600
        If RptNo = "PLTRD" Then x = 1630
        If RptNo = "PLWLY" Then x = 1650
        If RptNo = "PRDSC" Then x = 1540
        If RptNo = "PRFWLY" Then x = 1640
        If RptNo = "SALBKO" Then x = 1710
        If RptNo = "SALEOD" Then x = 1460
        If RptNo = "SALCRD" Then x = 1694
        If RptNo = "SALCRY" Then x = 1690
        If RptNo = "SALEFM" Then x = 1914
        If RptNo = "SALINV" Then x = 1720
        If RptNo = "SALELC" Then x = 1842
        If RptNo = "SALEJOB" Then x = 1840
        If RptNo = "SALESR" Then x = 1465
        If RptNo = "SALSPL" Then x = 1844
        If RptNo = "SBSIGP" Then x = 1870
        If RptNo = "SLCUDT" Then x = 1760
        If RptNo = "SPCOMM" Then x = 1850
        If RptNo = "SPCUST" Then x = 1912
        If RptNo = "SPMGN" Then x = 1885
        If RptNo = "SPRATE" Then x = 1890
        If RptNo = "SPTRN" Then x = 1920
        If RptNo = "SSPMTH" Then x = 1880
        If RptNo = "TBACT" Then x = 1940
        If RptNo = "TBINV" Then x = 1930
        If RptNo = "GLGST" Then x = 2100
        If RptNo = "GLCAT" Then x = 2210
        If RptNo = "GLJOB" Then x = 2200
        If RptNo = "GLDSC" Then x = 2300

        ' The codes from here on are tested the same way as those above; they only form a separate
        ' block of numbers.
        If RptNo = "ACCUPL" Then x = 3370
        If RptNo = "COMP" Then x = 3310
        If RptNo = "CONV" Then x = 3320
        If RptNo = "CYRATE" Then x = 3330
        If RptNo = "EMAIL" Then x = 3350
        If RptNo = "FSTUPL" Then x = 3390
        If RptNo = "INVLBL" Then x = 3355
        If RptNo = "LOAN" Then x = 3300
        If RptNo = "MERGE" Then x = 3380
        If RptNo = "PORDEXL" Then x = 3335
        If RptNo = "SORDEXL" Then x = 3375
        If RptNo = "SALETXT" Then x = 3345
        If RptNo = "RAWDATA" Then x = 3340
        If RptNo = "VAL" Then x = 3360

        ' The result is written back through the ByRef parameter, so the caller's variable always
        ' changes, even to 0.
        HelpContextID = x

    End Sub
    ''' <summary>
    ''' Unlike AssignHelpID this takes an Integer and writes straight to the parameter, resetting it
    ''' to 0 first. Codes listed in only one of the two methods, such as ACCUPL or LOAN, get a help
    ''' number but a sample number of 0.
    ''' </summary>
    Public Sub AssignSampleID(ByRef SampleContextID As Integer)
        SampleContextID = 0
        ' As with the help numbers, codes can share a sample number; GLDTL, GLGST, GLJOB and GLDSC
        ' all give 1270, and "CONBS" alone gives 1200.
        If RptNo = "ASJD" Then SampleContextID = 1100
        If RptNo = "BGTFC" Then SampleContextID = 1170
        If RptNo = "BFTRD" Then SampleContextID = 1180
        If RptNo = "BSCASH" Then SampleContextID = 1050
        If RptNo = "BSBGT" Then SampleContextID = 1070
        If RptNo = "BSWLY" Then SampleContextID = 1110
        If RptNo = "CBGT" Then SampleContextID = 1150
        If RptNo = "CBGTF" Then SampleContextID = 1172
        If RptNo = "CCBS" Then SampleContextID = 1155
        If RptNo = "CFLSRC" Then SampleContextID = 1181
        If RptNo = "CONBS" Then SampleContextID = 1200
        If RptNo = "CONBC" Then SampleContextID = 1205
        If RptNo = "CONFC" Then SampleContextID = 1210
        If RptNo = "CONPL" Then SampleContextID = 1220
        If RptNo = "CONTB" Then SampleContextID = 1225
        If RptNo = "CPSPD" Then SampleContextID = 1260
        If RptNo = "CPSPM" Then SampleContextID = 1270
        If RptNo = "CPTHL" Then SampleContextID = 1250
        If RptNo = "CRDLST" Then SampleContextID = 1230
        If RptNo = "CRDTLS" Then SampleContextID = 1240
        If RptNo = "CURPMT" Then SampleContextID = 1227
        If RptNo = "CSDMC" Then SampleContextID = 1500
        If RptNo = "CSDMI" Then SampleContextID = 1540
        If RptNo = "CSHST" Then SampleContextID = 1182
        If RptNo = "CSMGN" Then SampleContextID = 1490
        If RptNo = "CSSAL" Then SampleContextID = 1507
        If RptNo = "CSTRN" Then SampleContextID = 1502
        If RptNo = "CSTOF" Then SampleContextID = 1185
        If RptNo = "CSVAR" Then SampleContextID = 1505
        If RptNo = "CTPLS" Then SampleContextID = 1185
        If RptNo = "CTPLM" Then SampleContextID = 1190
        If RptNo = "FRTMAN" Then SampleContextID = 1260
        If RptNo = "GLDTL" Then SampleContextID = 1270
        If RptNo = "GLGST" Then SampleContextID = 1270
        If RptNo = "GLJOB" Then SampleContextID = 1270
        If RptNo = "GLDSC" Then SampleContextID = 1270
        If RptNo = "GST" Then SampleContextID = 1282
        If RptNo = "GSTEXC" Then SampleContextID = 1280
        If RptNo = "INVAB" Then SampleContextID = 1285
        If RptNo = "INVALT" Then SampleContextID = 1304
        If RptNo = "INVAVL" Then SampleContextID = 1307
        If RptNo = "INVAVM" Then SampleContextID = 1300
        If RptNo = "INVBM" Then SampleContextID = 1287
        If RptNo = "INVBTC" Then SampleContextID = 1290
        If RptNo = "INVCBT" Then SampleContextID = 1325
        If RptNo = "INVCPS" Then SampleContextID = 1303
        If RptNo = "INVCSO" Then SampleContextID = 1319
        If RptNo = "INVDTL" Then SampleContextID = 1301
        If RptNo = "INVFRA" Then SampleContextID = 1297
        If RptNo = "INVLBL" Then SampleContextID = 1350
        If RptNo = "INVLC" Then SampleContextID = 1297
        If RptNo = "INVLDC" Then SampleContextID = 1302
        If RptNo = "INVLCN" Then SampleContextID = 1295
        If RptNo = "INVOS" Then SampleContextID = 1645
        If RptNo = "INVOD" Then SampleContextID = 1320
        If RptNo = "INVPFM" Then SampleContextID = 1312
        If RptNo = "INVPL" Then SampleContextID = 1317
        If RptNo = "INVPS" Then SampleContextID = 1445
        If RptNo = "INVPD" Then SampleContextID = 1447
        If RptNo = "INVSFM" Then SampleContextID = 1314
        If RptNo = "INVST" Then SampleContextID = 1305
        If RptNo = "INVSTL" Then SampleContextID = 1288
        If RptNo = "INVUSE" Then SampleContextID = 1327
        If RptNo = "INVVAL" Then SampleContextID = 1310
        If RptNo = "ITMCMC" Then SampleContextID = 1465
        If RptNo = "ITMCMI" Then SampleContextID = 1535
        If RptNo = "ITMGRP" Then SampleContextID = 1537
        If RptNo = "ITMJBC" Then SampleContextID = 1545
        If RptNo = "ITMJBI" Then SampleContextID = 1547
        If RptNo = "ITMPUR" Then SampleContextID = 1440
        If RptNo = "ITMSAL" Then SampleContextID = 1510
        If RptNo = "ITMSHP" Then SampleContextID = 1545
        If RptNo = "ITMVAR" Then SampleContextID = 1550
        If RptNo = "ITSCS" Then SampleContextID = 1450
        If RptNo = "ITSCIT" Then SampleContextID = 1460
        If RptNo = "ITSITM" Then SampleContextID = 1530
        If RptNo = "ITSSPC" Then SampleContextID = 1600
        If RptNo = "ITSSPU" Then SampleContextID = 1640
        If RptNo = "ITSSPD" Then SampleContextID = 1610
        If RptNo = "ITSSPS" Then SampleContextID = 1630
        If RptNo = "ITSVOL" Then SampleContextID = 1570
        If RptNo = "JBACT" Then SampleContextID = 1362
        If RptNo = "JBALT" Then SampleContextID = 1340
        If RptNo = "JBCOL" Then SampleContextID = 1365
        If RptNo = "JBCOS" Then SampleContextID = 1400
        If RptNo = "JBORD" Then SampleContextID = 1145
        If RptNo = "JBCST" Then SampleContextID = 1455
        If RptNo = "JBGT" Then SampleContextID = 1140
        If RptNo = "JBGTF" Then SampleContextID = 1175
        If RptNo = "JBIQC" Then SampleContextID = 1470
        If RptNo = "JBLIST" Then SampleContextID = 1370
        If RptNo = "JBPCI" Then SampleContextID = 1550
        If RptNo = "JBPLS" Then SampleContextID = 1375
        If RptNo = "JBPLM" Then SampleContextID = 1377
        If RptNo = "JBPROF" Then SampleContextID = 1372
        If RptNo = "JBRSLT" Then SampleContextID = 1390
        If RptNo = "JBSMX" Then SampleContextID = 1380
        If RptNo = "JBSUM" Then SampleContextID = 1410
        If RptNo = "JBSPM" Then SampleContextID = 1548
        If RptNo = "JBSYN" Then SampleContextID = 1421
        If RptNo = "JBTBS" Then SampleContextID = 1415
        If RptNo = "JBTRN" Then SampleContextID = 1400
        If RptNo = "JBWIP" Then SampleContextID = 1420
        If RptNo = "JBWMGN" Then SampleContextID = 1395
        If RptNo = "JCBS" Then SampleContextID = 1160
        If RptNo = "LBLINV" Then SampleContextID = 1295
        If RptNo = "LBLSL" Then SampleContextID = 1302
        If RptNo = "MERGE" Then SampleContextID = 1680
        If RptNo = "PAYTS" Then SampleContextID = 1424
        If RptNo = "PCHCRY" Then SampleContextID = 1439
        If RptNo = "PCHPAY" Then SampleContextID = 1442
        If RptNo = "PCHPMT" Then SampleContextID = 1440
        If RptNo = "PLALRT" Then SampleContextID = 1115
        If RptNo = "PLBFC" Then SampleContextID = 1165
        If RptNo = "PLBGT" Then SampleContextID = 1120
        If RptNo = "PLCASH" Then SampleContextID = 1426
        If RptNo = "PLCAT" Then SampleContextID = 1428
        If RptNo = "PLITEM" Then SampleContextID = 1435
        If RptNo = "PLTRD" Then SampleContextID = 1430
        If RptNo = "PLWLY" Then SampleContextID = 1130
        If RptNo = "PRDSC" Then SampleContextID = 1425
        If RptNo = "PRFWLY" Then SampleContextID = 1437
        If RptNo = "SALBKO" Then SampleContextID = 1455
        If RptNo = "SALCRD" Then SampleContextID = 1449
        If RptNo = "SALCRY" Then SampleContextID = 1448
        If RptNo = "SALEFM" Then SampleContextID = 1555
        If RptNo = "SALINV" Then SampleContextID = 1470
        If RptNo = "SALEJOB" Then SampleContextID = 1585
        If RptNo = "SALELC" Then SampleContextID = 1590
        If RptNo = "SALEOD" Then SampleContextID = 1330
        If RptNo = "SALESR" Then SampleContextID = 1644
        If RptNo = "SALSPL" Then SampleContextID = 1592
        If RptNo = "SBSIGP" Then SampleContextID = 1615
        If RptNo = "SLCUDT" Then SampleContextID = 1465
        If RptNo = "SPCOMM" Then SampleContextID = 1595
        If RptNo = "SPCUST" Then SampleContextID = 1642
        If RptNo = "SPRATE" Then SampleContextID = 1635
        If RptNo = "SPTRN" Then SampleContextID = 1650
        If RptNo = "SPMGN" Then SampleContextID = 1625
        If RptNo = "SSPMTH" Then SampleContextID = 1620
        If RptNo = "TBACT" Then SampleContextID = 1665
        If RptNo = "TBINV" Then SampleContextID = 1655

    End Sub

    Public Sub MnuAbout_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuAbout.Click
        ' Both dialogs are shown modally, so this form waits until they are closed.
        AboutForm.ShowDialog()
    End Sub

    Public Sub MnuCompany_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuCompany.Click
        CompanyInfo.ShowDialog()
    End Sub

    Public Sub MnuContents_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuContents.Click

        ' An empty HelpFileName is reported to the user with the form's title as the caption, and
        ' the handler stops there.
        If Len(HelpFileName) = 0 Then
            MsgBox("Unable to display Help Contents. There is no Help associated with this project.", MsgBoxStyle.Information, Me.Text)
            Exit Sub
        End If
        On Error Resume Next
        If Err.Number Then MsgBox(Err.Description)

    End Sub

    Public Sub MnuExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuExit.Click
        ' Closedown is defined elsewhere; this form only hands the request over to it.
        Closedown()
    End Sub

    Private Sub MnuLblDetails_Click()

    End Sub

    Public Sub MnuPrefs_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuPrefs.Click

        Preferences.ShowDialog()

    End Sub
    ''' <summary>
    ''' Uses the same Target handshake as CmdFile1_Click, but through a modal ShowDialog, and it
    ''' updates only ReportPath and ReportFile, leaving File1Path and File1File unchanged.
    ''' </summary>
    Public Sub MnuMyobFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuMyobFile.Click

        TargetPath = ReportPath
        TargetFile = ReportFile
        ' The dialog must read the Target values set just above and leave its choice in them
        ' before it returns, because they are copied back right after it.
        FilePath.ShowDialog()
        ReportPath = TargetPath
        ReportFile = TargetFile
        LblFile1.Text = ReportFile
    End Sub

    Private Sub ChkFile2_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkFile2.CheckStateChanged

        ' Ticking enables CmdFile2 and shows File2File in one label colour; unticking disables the
        ' button, switches to the other colour and shows "Not Required" in place of any file name.
        If ChkFile2.CheckState = System.Windows.Forms.CheckState.Checked Then
            CmdFile2.Enabled = True
            LblFile2.ForeColor = System.Drawing.ColorTranslator.FromOle(&HFF0000)
            ' An empty File2File leaves the label blank rather than keeping the "Not Required"
            ' text from an earlier untick.
            If File2File <> "" Then
                LblFile2.Text = File2File
            Else
                LblFile2.Text = ""
            End If
        Else
            CmdFile2.Enabled = False
            LblFile2.ForeColor = System.Drawing.ColorTranslator.FromOle(&H80000012)
            LblFile2.Text = "Not Required"
        End If

    End Sub
End Class
