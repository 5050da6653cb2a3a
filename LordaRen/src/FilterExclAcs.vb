''' <summary>
''' A dialog for entering up to eight account codes to exclude, stored in the shared ExcludeAcString
''' as one comma-separated list. On load the list is split back into the eight boxes. On the accept
''' button each non-blank box goes through CheckAccount, which counts failures in the shared N. The
''' list is rebuilt only when N stays zero. ExitOkay tells the caller whether to use the list: it is
''' set True only after a successful rebuild, and False by Command1 or Escape.
''' </summary>
Public Class FilterExclAcs
    Private Sub Command1_Click(sender As Object, e As EventArgs) Handles Command1.Click

        ' Cancelling leaves ExcludeAcString as it was when the form opened.
        ExitOkay = False
        Me.Close()
    End Sub

    Private Sub Exit_Renamed_Click(sender As Object, e As EventArgs) Handles Exit_Renamed.Click

        ' N must start at zero because CheckAccount only ever adds to it, so after the eight
        ' checks it holds the number of invalid boxes.
        N = 0


        If TxtAc1.Text <> "" Then
            ' RTrim drops trailing spaces only, so a code typed with a leading space is one
            ' character too long and fails the length check.
            sTxt = RTrim(TxtAc1.Text)
            CheckAccount()
        End If

        If TxtAc2.Text <> "" Then
            sTxt = RTrim(TxtAc2.Text)
            CheckAccount()
        End If

        If TxtAc3.Text <> "" Then
            sTxt = RTrim(TxtAc3.Text)
            CheckAccount()
        End If

        If TxtAc4.Text <> "" Then
            sTxt = RTrim(TxtAc4.Text)
            CheckAccount()
        End If

        If TxtAc5.Text <> "" Then
            sTxt = RTrim(TxtAc5.Text)
            CheckAccount()
        End If

        If TxtAc6.Text <> "" Then
            sTxt = RTrim(TxtAc6.Text)
            CheckAccount()
        End If

        If TxtAc7.Text <> "" Then
            sTxt = RTrim(TxtAc7.Text)
            CheckAccount()
        End If

        If TxtAc8.Text <> "" Then
            sTxt = RTrim(TxtAc8.Text)
            CheckAccount()
        End If

        If N > 0 Then
            ' N is reused for the MsgBox result. The form stays open and ExcludeAcString is
            ' untouched, so the user can edit the boxes and press the button again.
            N = MsgBox("PLease correct the accounts and try again.")

        Else

            ' The list is built from scratch so that boxes cleared since loading drop out of it.
            ExcludeAcString = ""


            ' Blank boxes are skipped, and a leading comma left by a blank box 1 is removed.
            If TxtAc1.Text <> "" Then

                ExcludeAcString = RTrim(TxtAc1.Text)

            End If

            If TxtAc2.Text <> "" Then
                ExcludeAcString = ExcludeAcString & "," & RTrim(TxtAc2.Text)
            End If

            If TxtAc3.Text <> "" Then
                ExcludeAcString = ExcludeAcString & "," & RTrim(TxtAc3.Text)
            End If

            If TxtAc4.Text <> "" Then
                ExcludeAcString = ExcludeAcString & "," & RTrim(TxtAc4.Text)
            End If

            If TxtAc5.Text <> "" Then
                ExcludeAcString = ExcludeAcString & "," & RTrim(TxtAc5.Text)
            End If

            If TxtAc6.Text <> "" Then
                ExcludeAcString = ExcludeAcString & "," & RTrim(TxtAc6.Text)
            End If

            If TxtAc7.Text <> "" Then
                ExcludeAcString = ExcludeAcString & "," & RTrim(TxtAc7.Text)
            End If

            If TxtAc8.Text <> "" Then
                ExcludeAcString = ExcludeAcString & "," & RTrim(TxtAc8.Text)
            End If

            If Microsoft.VisualBasic.Left(ExcludeAcString, 1) = "," Then
                ExcludeAcString = Mid(ExcludeAcString, 2)
            End If

            ExitOkay = True
            Me.Close()

        End If

    End Sub

    Private Sub FilterExclAcs_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The copy is needed because the reads below consume ExcludeAcString piece by piece.
        Dim sSavedList As String = ExcludeAcString

        If ExcludeAcString <> "" Then

            ' Entries are read back at a fixed width: six characters, then Mid from position 8
            ' skips the comma. "5-1200,6-3400" puts "5-1200" in box 1 and leaves "6-3400". Each
            ' step shortens the shared ExcludeAcString, which is restored once loading ends.
            sTxt = Mid(ExcludeAcString, 1, 6)
            TxtAc1.Text = sTxt
            ExcludeAcString = Mid(ExcludeAcString, 8)

        End If

        If ExcludeAcString <> "" Then

            sTxt = Mid(ExcludeAcString, 1, 6)
            TxtAc2.Text = sTxt
            ExcludeAcString = Mid(ExcludeAcString, 8)

        End If

        If ExcludeAcString <> "" Then

            sTxt = Mid(ExcludeAcString, 1, 6)
            TxtAc3.Text = sTxt
            ExcludeAcString = Mid(ExcludeAcString, 8)

        End If

        If ExcludeAcString <> "" Then

            sTxt = Mid(ExcludeAcString, 1, 6)
            TxtAc4.Text = sTxt
            ExcludeAcString = Mid(ExcludeAcString, 8)

        End If

        If ExcludeAcString <> "" Then

            sTxt = Mid(ExcludeAcString, 1, 6)
            TxtAc5.Text = sTxt
            ExcludeAcString = Mid(ExcludeAcString, 8)

        End If

        If ExcludeAcString <> "" Then

            sTxt = Mid(ExcludeAcString, 1, 6)
            TxtAc6.Text = sTxt
            ExcludeAcString = Mid(ExcludeAcString, 8)

        End If

        If ExcludeAcString <> "" Then

            sTxt = Mid(ExcludeAcString, 1, 6)
            TxtAc7.Text = sTxt
            ExcludeAcString = Mid(ExcludeAcString, 8)

        End If

        If ExcludeAcString <> "" Then

            sTxt = Mid(ExcludeAcString, 1, 6)
            ' The list is not shortened after box 8, so any entries past the eighth are never
            ' shown.
            TxtAc8.Text = sTxt

        End If

        ' Restoring here means the previous list survives if the user then cancels.
        ExcludeAcString = sSavedList

    End Sub

    Private Sub CheckAccount()

        'Check account number format
        Okay = True

        ' A code passes only if it is six characters long, has a hyphen second, and its other five
        ' characters pass CheckNoAlpha. For example, "5-1200" gives sX = "51200" for that check.
        If Len(sTxt) <> 6 Then
            Okay = False
        End If

        If Mid(sTxt, 2, 1) <> "-" Then
            Okay = False
        End If

        sX = Mid(sTxt, 1, 1) & Mid(sTxt, 3)

        If Not (CheckNoAlpha(sX)) Then
            Okay = False

        End If

        If Okay = False Then
            ' Okay is reset on each call, while N accumulates across all calls made from one
            ' button press.
            N = N + 1

        End If

    End Sub

    Private Sub FilterExclAcs_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown

        Dim keyCode As Integer = e.KeyCode

        If keyCode = Keys.Escape Then
            ExitOkay = False
            Me.Close()

        End If

        If keyCode = Keys.F1 Then
            ' The help context is assigned first, so HtmlHelp opens the topic for the current
            ' HelpContextID.
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)

        End If

    End Sub

End Class
