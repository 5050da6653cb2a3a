' Finds the current group ID in the report's shared group arrays and, if it is not there, appends
' it with its list type and a display name, leaving GroupSub pointing at its slot either way. The
' name comes from sGroupName, a location lookup or list text, depending on SelectIdentifiers and
' SummariseByLocn.
Option Strict Off
Option Explicit On

imports MYOB.AccountRight.SDK.Contracts


Partial Module ReportITP

    Public Sub ITP_AddGroupName()
        'See if it has been mentioned earlier before adding it
        GroupSub = 0
        ' This is a linear search over slots 1 to TotGroupSub; slot 0 is never used, so GroupSub
        ' left at 0 means not found.
        For I = 1 To TotGroupSub
            If AryGroupID(I) = XGroupID Then
                GroupSub = I
                Exit For
            End If
        Next I

        If GroupSub = 0 Then
            TotGroupSub = TotGroupSub + 1
            ' Arrays grow in steps of 100, for example MaxGroupSub 100 becomes 200 when the 101st
            ' group arrives, and Preserve keeps existing entries.
            If TotGroupSub > MaxGroupSub Then
                'extend the array by 100 if necessary
                MaxGroupSub = MaxGroupSub + 100
                ReDim Preserve AryGroupID(MaxGroupSub), AryGroupName(MaxGroupSub), AryGroupSales(MaxGroupSub), AryGroupFound(MaxGroupSub), AryGroupType(MaxGroupSub)
            End If
            AryGroupID(TotGroupSub) = XGroupID
            AryGroupType(TotGroupSub) = sListType
            AryGroupFound(TotGroupSub) = True
            GroupSub = TotGroupSub
            If XGroupID > 0 Then
               'get the name inside one of the lists
               If SelectIdentifiers Then
                  AryGroupName(TotGroupSub) = sGroupName
               Else
                  If SummariseByLocn Then
                     GetLocationName(XGroupID, sCrtLocnName, DataTransfer.Locn_UID, DataTransfer.Locn_Name, TotLocnSub)
                     sGroupName = sCrtLocnName
                  Else
                     GetListText(XGroupID, sGroupName, TotListSub, GroupNameLen)
                  End If
               End If
               AryGroupName(TotGroupSub) = sGroupName
            Else
               ' Any ID of zero or less gets this fixed name but still its own slot.
               sGroupName = " No Group Specified"
               AryGroupName(TotGroupSub) = sGroupName
            End If         'setup the group name
         End If            'not found
   End Sub

End Module
