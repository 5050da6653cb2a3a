' Lets the user pick a custom list for the current GroupType ("C" customers, "S" suppliers, "I"
' items) and returns the choice through shared values. On load it calls GetCustomLists, then reads
' TotListSub and the CustomList arrays to fill the combo with unique names of the matching type
' and preselect the saved group definition. OK stores the name and its list number and sets
' ExitOkay True. Cancel, or having no lists, sets ExitOkay False.
Option Explicit On
Imports LordaRen.ODBCRoutines.ClassFunctions
Imports LordaRen.ODBCRoutines
Imports LordaRen.AllCommonStuff
Imports LordaRen.DataTransfer

Friend Class DefineGroupODBC
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Scratch reference reused while scanning combo entries; each read replaces this initial
    ''' instance.
    ''' </summary>
    Dim lstItem As New CLstItem

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        ExitOkay = False
        Me.Close()
    End Sub

    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click

        ' With no lists loaded, close as not okay and leave the shared selection values untouched.
        If TotListSub = 0 Then
            ExitOkay = False
            Me.Close()
            Exit Sub
        End If

        SelectedGroup = CmbList.Text

        If GroupType = "C" Then GroupDefinitionCustomer = CmbList.Text
        If GroupType = "S" Then GroupDefinitionSupplier = CmbList.Text
        If GroupType = "I" Then GroupDefinitionItem = CmbList.Text

        ' The first name match wins; if the combo text matches no list, SelectedList keeps its
        ' previous value.
        For I = 1 To TotListSub
            If CustomListName(I) = CmbList.Text Then
                SelectedList = CustomListNbr(I)
                Exit For
            End If
        Next

        ExitOkay = True
        Me.Close()

    End Sub


    Private Sub DefineGroupODBC_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim sm As Short
        Dim Z As Boolean

        If GroupType = "C" Then sListType = "C" : LblCLType.Text = "Customers"
        If GroupType = "S" Then sListType = "S" : LblCLType.Text = "Suppliers"
        If GroupType = "I" Then sListType = "I" : LblCLType.Text = "Items"

        AllEntries = 0

        Call GetCustomLists(AllEntries, sListType, TotListSub, MaxListSub)

        ' An early return leaves the combo with whatever items it already had.
        If TotListSub = 0 Then Exit Sub
        CmbList.Items.Clear()

        For I = 1 To TotListSub
            If CustomListType(I) = GroupType Then

                sX = CustomListName(I)

                Z = False
                ' A linear duplicate check keeps each name once, tagged with the index of its
                ' first occurrence.
                For K = 0 To CmbList.Items.Count - 1
                    lstItem = CmbList.Items(K)
                    If lstItem.Text = sX Then Z = True : Exit For
                Next

                If Not Z Then CmbList.Items.Add(New CLstItem(CustomListName(I), I))
            End If
        Next

        sm = 0

        ' sm is a 1-based position so 0 means no match; a saved name found at index 2 gives sm =
        ' 3.
        For I = 0 To CmbList.Items.Count - 1
            If GroupType = "C" And GroupDefinitionCustomer <> "" Then
                lstItem = CmbList.Items(I)
                If lstItem.Text = GroupDefinitionCustomer Then sm = I + 1
            End If

            If GroupType = "S" And GroupDefinitionSupplier <> "" Then
                lstItem = CmbList.Items(I)
                If lstItem.Text = GroupDefinitionSupplier Then sm = I + 1
            End If

            If GroupType = "I" And GroupDefinitionItem <> "" Then
                lstItem = CmbList.Items(I)
                If lstItem.Text = GroupDefinitionItem Then sm = I + 1
            End If

        Next

        ' If no list has the matching type the combo is empty, Items(0) throws, and the text stays
        ' unset.
        Try
            If sm > 0 Then
                CmbList.Text = CmbList.Items(sm - 1).ToString
            Else
                CmbList.Text = CmbList.Items(0).ToString
            End If
        Catch ex As Exception

        End Try


    End Sub

End Class
