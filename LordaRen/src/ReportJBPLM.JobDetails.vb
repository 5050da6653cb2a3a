' Finds the current job's index in the job arrays, reading jobs first if they are not fully
' loaded, matching by code when sCrtJobCode is set or else by GUID, and sets ExitOkay on a match.
Partial Module ReportJBPLM
    Public Sub GetJobDetails()
        If (FullJobsHaveBeenRead = False) Or (TotJobSub = 0) Then
            ReadJobsByID(LongestJobCode)
            If EscapeKeyPressed Or (ExitOkay = False) Then
                Exit Sub
            End If
        End If
        ' Entries are numbered from 1, so 0 means no match and leaves ExitOkay False.
        JobSub = 0
        If sCrtJobCode <> "" Then
            JobSub = BinarySearch(JobCode, sCrtJobCode, TotJobSub)
        Else
            For I = 1 To TotJobSub
                If JobUID(I) = XCrtGuid.ToString Then
                    JobSub = I
                    Exit For
                End If
            Next
        End If
        If JobSub > 0 Then
            ExitOkay = True
        Else
            ExitOkay = False
        End If
    End Sub
End Module
