Option Strict Off
Option Explicit On

Imports Excel = Microsoft.Office.Interop.Excel

Partial Module ReportTRDAC

    ' Gross income bases for the percent-of-gross columns of the combined trading lines.
    Private Hnby_TotalGrossLYInc, Hnby_TotalGrossMthInc, Hnby_TotalGrossYTDInc As Decimal

    ''' <summary>
    ''' Reads the room summary workbook into the occupancy arrays. Row 1 of the first sheet holds
    ''' headings; each later row is one room type for one month: A sales account code, B and C the
    ''' first and last income account codes, D a date in the month, E rooms available, F rooms
    ''' sold and G budget rooms sold. Room types are numbered in order of first appearance, up to
    ''' NbrOccupancyItems. Rows dated before sStartYMD go to the last-year arrays and rows after
    ''' sEndYMD are ignored. FileOkay is -1 once the file has been read.
    ''' </summary>
    Private Sub TRD_ReadExcelFile(ByRef XLPath As String, ByRef XLFile As String, ByRef XLDescr As String, ByRef FileOkay As Short,
                                  ByRef TotRoomSub As Short, ByRef NbrOccupancyItems As Short)
        Dim RoomApp As Excel.Application, RoomWB As Excel.Workbook, RoomWS As Excel.Worksheet
        Dim RowNbr, LastRow, RoomSub, Mth As Integer
        Dim sCode, sYMD As String

        FileOkay = 0
        If Not My.Computer.FileSystem.FileExists(XLPath & XLFile) Then
            iMsgR = MsgBox("The " & XLDescr & " file " & XLFile & " does not exist.", MsgBoxStyle.OkOnly, "File not found")
            Exit Sub
        End If
        RoomApp = New Excel.Application
        RoomWB = RoomApp.Workbooks.Open(XLPath & XLFile)
        RoomWS = RoomWB.Worksheets(1)
        LastRow = RoomWS.Cells.SpecialCells(Excel.XlCellType.xlCellTypeLastCell).Row
        For RowNbr = 2 To LastRow
            sCode = Trim(CStr(RoomWS.Cells(RowNbr, 1).Value))
            If sCode = "" Or Not IsDate(RoomWS.Cells(RowNbr, 4).Value) Then Continue For
            sYMD = Format(CDate(RoomWS.Cells(RowNbr, 4).Value), "yyyyMMdd")
            If sYMD > sEndYMD Then Continue For
            RoomSub = 0
            For I = 1 To TotRoomSub
                If OccupancySalesAc(I) = sCode Then RoomSub = I : Exit For
            Next
            If RoomSub = 0 Then
                If TotRoomSub >= NbrOccupancyItems Then Continue For
                TotRoomSub += 1 : RoomSub = TotRoomSub
                OccupancySalesAc(RoomSub) = sCode
                OccupancyIncAcs(1, RoomSub) = Trim(CStr(RoomWS.Cells(RowNbr, 2).Value))
                OccupancyIncAcs(2, RoomSub) = Trim(CStr(RoomWS.Cells(RowNbr, 3).Value))
            End If
            Mth = Val(Mid(sYMD, 5, 2))
            If sYMD < sStartYMD Then
                OccupancyLYRmsAvail(Mth, RoomSub) += Val(CStr(RoomWS.Cells(RowNbr, 5).Value))
                OccupancyLYActRmsSold(Mth, RoomSub) += Val(CStr(RoomWS.Cells(RowNbr, 6).Value))
                OccupancyLYBgtRmsSold(Mth, RoomSub) += Val(CStr(RoomWS.Cells(RowNbr, 7).Value))
            Else
                OccupancyRmsAvail(Mth, RoomSub) += Val(CStr(RoomWS.Cells(RowNbr, 5).Value))
                OccupancyActRmsSold(Mth, RoomSub) += Val(CStr(RoomWS.Cells(RowNbr, 6).Value))
                OccupancyBgtRmsSold(Mth, RoomSub) += Val(CStr(RoomWS.Cells(RowNbr, 7).Value))
            End If
        Next
        RoomWB.Close()
        RoomApp.Quit()
        FileOkay = -1
    End Sub

End Module
