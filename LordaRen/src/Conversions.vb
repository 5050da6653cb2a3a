' Converts a typed value between imperial and metric units in eight categories. At load,
' SetUpArrays fills a shared three-column table: column 1 holds imperial unit names and column 2
' holds metric names, each prefixed by a category digit, while column 3 holds coded records giving
' the imperial-to-metric factor for one unit pair. The direction and category combos set FromSub,
' ToSub and UnitType, then rebuild the two unit lists from that table. Pressing Tab or Enter in
' Text1 looks up the factor (or applies the temperature formula), rounds and pads the result, and
' writes a sentence into Text2. The table must be filled before any combo selection is made,
' because every selection handler reads it.
Partial Friend Class Conversions
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' N1Tot, N2Tot and N3Tot are the last filled row of table columns 1, 2 and 3. Decimals is the
    ''' number of places the result is padded to.
    ''' </summary>
    Public N1Tot, N2Tot, N3Tot, Decimals As Short
    ''' <summary>
    ''' FromSub and ToSub are 1 for the imperial column and 2 for the metric column, and they say
    ''' which column feeds ComboFrom and which feeds ComboTo. UnitType is the Combo2 index and is
    ''' compared with each entry's leading category digit.
    ''' </summary>
    Public FromSub, ToSub, UnitType As Short
    ''' <summary>
    ''' Rows and columns are used from index 1. SetUpArrays resizes this to 100 rows by 3 columns,
    ''' so row 0 and column 0 stay empty.
    ''' </summary>
    Dim UnitList(0, 0) As String
    Private Sub Combo1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo1.SelectedIndexChanged

        ' Direction index 0 (imperial to metric) gives FromSub 1 and ToSub 2, and index 1 gives
        ' FromSub 2 and ToSub 1, so the two always name opposite columns.
        FromSub = Combo1.SelectedIndex
        If FromSub = 0 Then ToSub = 1 Else ToSub = 0
        FromSub = FromSub + 1
        ToSub = ToSub + 1
        ' The unit lists depend on direction, so they are rebuilt here. Old input and result are
        ' cleared so no result is shown for units that are no longer selected.
        SetupLists(UnitList)
        Text1.Text = ""

        Text2.Text = ""
    End Sub

    Private Sub Combo2_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo2.SelectedIndexChanged
        ' The Combo2 index is used directly as the category digit, so the item order set at load
        ' must match the prefixes used in SetUpArrays.
        UnitType = Combo2.SelectedIndex
        SetupLists(UnitList)
        Text1.Text = ""
        Text2.Text = ""
    End Sub

    Private Sub ComboFrom_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboFrom.SelectedIndexChanged
        ' Changing a unit clears the result, so Text2 never shows a value computed for the
        ' previous unit pair.
        Text1.Text = ""
        Text2.Text = ""
    End Sub

    Private Sub ComboTo_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboTo.SelectedIndexChanged
        Text1.Text = ""
        Text2.Text = ""
    End Sub

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        Me.Close()
    End Sub

    Public Sub Conversions_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.StartPosition = FormStartPosition.CenterScreen
        ' Setting SelectedIndex below raises the selection handlers, which read the table and the
        ' row counts, so the table must be built first. With the initial one-element table the
        ' counts are zero, the lists stay empty, and setting their SelectedIndex to 0 would throw.
        SetUpArrays()

        Combo1.Items.Add("Imperial to Metric")
        Combo1.Items.Add("Metric to Imperial")
        ' This fires the direction handler while UnitType is still 0, so the length lists are
        ' built. Setting Combo2 afterwards fires its own handler and builds them again.
        Combo1.SelectedIndex = 0

        ' The order of these items defines the category digits 0 to 7 (Length 0 through
        ' Temperature 7) used in every table entry.
        Combo2.Items.Add("Length")
        Combo2.Items.Add("Area")
        Combo2.Items.Add("Mass")
        Combo2.Items.Add("Volume")
        Combo2.Items.Add("Mass / Area")
        Combo2.Items.Add("Volume / Area")
        Combo2.Items.Add("Volume / Time")
        Combo2.Items.Add("Temperature")


        Combo2.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' The UnitList parameter shadows the field and is indexed late-bound through Object. Only the
    ''' first character of each entry is read as the category, so categories are limited to the
    ''' single digits 0 to 9.
    ''' </summary>
    Private Sub SetupLists(ByRef UnitList As Object)

        ComboFrom.Items.Clear()
        ComboTo.Items.Clear()
        'Set up the lists
        For I = 1 To N1Tot
            ' Imperial names go to ComboFrom when converting from imperial and to ComboTo
            ' otherwise. The user sees only the text after the digit.
            If Val(Microsoft.VisualBasic.Left(UnitList(I, 1), 1)) = UnitType Then
                sX = Mid(UnitList(I, 1), 2)
                If sX <> "" Then
                    If FromSub = 1 Then ComboFrom.Items.Add(sX)
                    If FromSub = 2 Then ComboTo.Items.Add(sX)
                End If
            End If
        Next I
        For I = 1 To N2Tot
            ' Metric names go to whichever list did not get the imperial names. Items are added in
            ' table order, so a list's SelectedIndex plus 1 equals the unit's position within its
            ' category, which is the number used in the factor records.
            If Val(Microsoft.VisualBasic.Left(UnitList(I, 2), 1)) = UnitType Then
                sX = Mid(UnitList(I, 2), 2)
                If sX <> "" Then
                    If ToSub = 1 Then ComboFrom.Items.Add(sX)
                    If ToSub = 2 Then ComboTo.Items.Add(sX)
                End If
            End If
        Next I
        ' Every category has at least one name in each column, so both lists are non-empty and
        ' index 0 exists.
        ComboFrom.SelectedIndex = 0
        ComboTo.SelectedIndex = 0
    End Sub
    Public Sub Text1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress


        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        Dim Startvalue, Factor, Procedure As Double
        Dim Add1, Add2, FromPos, ToPos As Short


        ' Only Tab (9) and Enter (13) start a conversion.
        If KeyAscii = 9 Or KeyAscii = 9 Or KeyAscii = 13 Then
            ' Val reads the leading numeric part and gives 0 for text that does not start with a
            ' number. For example, "10abc" is read as 10.
            Procedure = Val(Text1.Text)
            Startvalue = Procedure
            If UnitType = 7 Then
                ' Temperature has no factor records and uses a formula instead. From Fahrenheit,
                ' 212 gives (212 - 32) / 1.8 = 100, and from Centigrade, 100 gives 100 * 1.8 + 32
                ' = 212. Setting Factor to 1 lets the shared output step below run unchanged.
                If FromSub = 1 Then Procedure = (Procedure - 32.0#) / 1.8
                If FromSub = 2 Then Procedure = (Procedure * 1.8) + 32.0#
                Factor = 1
            Else
                ' These are the 1-based positions within the category, so they match the
                ' three-digit fields of the records.
                Add1 = ComboFrom.SelectedIndex + 1
                Add2 = ComboTo.SelectedIndex + 1

                ' A record reads category-III-MMM-factor, with the imperial index at characters 3
                ' to 5 and the metric index at characters 7 to 9. FromPos and ToPos pick the field
                ' that matches each list's column.
                If FromSub = 1 Then FromPos = 3 Else FromPos = 7
                If ToSub = 2 Then ToPos = 7 Else ToPos = 3
                Factor = 0


                For I = 1 To N3Tot
                    sX = UnitList(I, 3)
                    If Val(Microsoft.VisualBasic.Left(sX, 1)) = UnitType Then
                        If Val(Mid(sX, FromPos, 3)) = Add1 Then
                            If Val(Mid(sX, ToPos, 3)) = Add2 Then
                                ' Commas are stripped because Val stops at the first comma, so
                                ' "1,016,046.9088" would read as 1. Records hold
                                ' imperial-to-metric factors, so the factor is inverted when the
                                ' target is imperial. For example, metres (2) to feet (2) matches
                                ' "0-002-002-0.3048" and gives 1 / 0.3048, so 10 metres shows
                                ' about 32.81 feet.
                                Factor = Val(Replace(Mid(sX, 11), ",", ""))
                                If ToSub = 1 Then Factor = 1 / Factor
                            End If
                        End If
                    End If
                    ' A non-zero factor ends the search, so the first matching record wins.
                    If Factor <> 0 Then Exit For
                Next I
                If Factor = 0 Then
                    iMsgR = MsgBox("Conversion Factor not found")
                    Text1.Text = ""
                End If
            End If
            If Factor <> 0 Then
                TotV = Procedure * Factor
                ' Decimals comes from TxtDecimals through Val, so empty or non-numeric text gives
                ' 0 places.
                Decimals = Val(TxtDecimals.Text)
                Roundup(TotV, Decimals)
                sX = CStr(TotV)
                If Microsoft.VisualBasic.Left(sX, 1) = "." Then sX = "0" & sX
                Okay = False
                J = 0
                ' The loop pads with trailing zeros up to Decimals places but never removes
                ' digits. With 2 places, "32" becomes "32.0" and then "32.00", and "3.5" becomes
                ' "3.50". The J counter caps passes that find no point at 10.
                Do
                    J = J + 1
                    N = InStr(sX, ".")
                    L = Len(sX)
                    If N > 0 Then
                        If L - N < Decimals Then sX = sX & "0" Else Okay = True
                    Else
                        If Decimals = 0 Then Okay = True Else sX = sX & ".0"
                        If J >= 10 Then Okay = True
                    End If
                Loop Until Okay = True

                Dim Txt As String
                ' Str puts a leading space before a non-negative number. The left side shows the
                ' typed value as read by Val, not the rounded one.
                Txt = Str(Startvalue) & " " & ComboFrom.Text & "  =  " & sX & " " & ComboTo.Text
                Text2.Text = Txt
            End If

        Else
            ' Any other key clears the result, so a stale answer is never left beside edited
            ' input.
            Text2.Text = ""
        End If
        ' The typed key is passed back unchanged, so ordinary characters still reach Text1.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub

    Private Sub SetUpArrays()

        ' Each column holds rows 1 to 100, and a 101st row would be out of range. The three
        ' counters fill the columns independently, so the order of a column's rows within a
        ' category fixes the indices used in the records.
        ReDim UnitList(100, 3)

        N1 = 0
        N2 = 0
        N3 = 0

        ' Within length, the metric order is Centimetres 1, Metres 2, Kilometres 3, and these are
        ' the third number of each length record.
        N2 = N2 + 1 : UnitList(N2, 2) = "0" & "Centimetres"
        N2 = N2 + 1 : UnitList(N2, 2) = "0" & "Metres"
        N2 = N2 + 1 : UnitList(N2, 2) = "0" & "Kilometres"
        ' Each imperial name is followed by its records, whose second number is that name's
        ' position in the category. Inches is 001, and "0-001-001-02.54" says one inch is 2.54
        ' centimetres.
        N1 = N1 + 1 : UnitList(N1, 1) = "0" & "Inches"
        N3 = N3 + 1 : UnitList(N3, 3) = "0-001-001-02.54"
        N3 = N3 + 1 : UnitList(N3, 3) = "0-001-002-0.0254"
        N3 = N3 + 1 : UnitList(N3, 3) = "0-001-003-0.0000254"
        N1 = N1 + 1 : UnitList(N1, 1) = "0" & "Feet"
        N3 = N3 + 1 : UnitList(N3, 3) = "0-002-001-30.48"
        N3 = N3 + 1 : UnitList(N3, 3) = "0-002-002-0.3048"
        N3 = N3 + 1 : UnitList(N3, 3) = "0-002-003-0.0003048 "
        N1 = N1 + 1 : UnitList(N1, 1) = "0" & "Yards"
        N3 = N3 + 1 : UnitList(N3, 3) = "0-003-001-91.44"
        N3 = N3 + 1 : UnitList(N3, 3) = "0-003-002-0.9144"
        N3 = N3 + 1 : UnitList(N3, 3) = "0-003-003-0.0009144"
        N1 = N1 + 1 : UnitList(N1, 1) = "0" & "Chains"
        N3 = N3 + 1 : UnitList(N3, 3) = "0-004-001-2011.68"
        N3 = N3 + 1 : UnitList(N3, 3) = "0-004-002-20.1168"
        N3 = N3 + 1 : UnitList(N3, 3) = "0-004-003-0.0201168"
        N1 = N1 + 1 : UnitList(N1, 1) = "0" & "Furlongs"
        N3 = N3 + 1 : UnitList(N3, 3) = "0-005-001-20116.84"
        N3 = N3 + 1 : UnitList(N3, 3) = "0-005-002-201.1684"
        N3 = N3 + 1 : UnitList(N3, 3) = "0-005-003-0.2011684"
        N1 = N1 + 1 : UnitList(N1, 1) = "0" & "Miles"
        N3 = N3 + 1 : UnitList(N3, 3) = "0-006-001-160934.4"
        N3 = N3 + 1 : UnitList(N3, 3) = "0-006-002-1609.344"
        N3 = N3 + 1 : UnitList(N3, 3) = "0-006-003-1.609344"

        N2 = N2 + 1 : UnitList(N2, 2) = "1" & "Sq Centimtres"
        N2 = N2 + 1 : UnitList(N2, 2) = "1" & "Sq Metres"
        N2 = N2 + 1 : UnitList(N2, 2) = "1" & "Hectares"
        N2 = N2 + 1 : UnitList(N2, 2) = "1" & "Sq Kilometres"

        N1 = N1 + 1 : UnitList(N1, 1) = "1" & "Sq Inches"
        N3 = N3 + 1 : UnitList(N3, 3) = "1-001-001-6.4516"
        N3 = N3 + 1 : UnitList(N3, 3) = "1-001-002-0.00064516"
        N3 = N3 + 1 : UnitList(N3, 3) = "1-001-003-0.000000064516"
        N3 = N3 + 1 : UnitList(N3, 3) = "1-001-004-0"

        N1 = N1 + 1 : UnitList(N1, 1) = "1" & "Sq Feet"
        N3 = N3 + 1 : UnitList(N3, 3) = "1-002-001-929.0304"
        N3 = N3 + 1 : UnitList(N3, 3) = "1-002-002-0.092903"
        N3 = N3 + 1 : UnitList(N3, 3) = "1-002-003-0.00000929"
        N3 = N3 + 1 : UnitList(N3, 3) = "1-002-004-0"

        N1 = N1 + 1 : UnitList(N1, 1) = "1" & "Sq Yards"
        N3 = N3 + 1 : UnitList(N3, 3) = "1-003-001-8361.2736"
        N3 = N3 + 1 : UnitList(N3, 3) = "1-003-002-0.8361274"
        N3 = N3 + 1 : UnitList(N3, 3) = "1-003-003-0.0000836127"
        N3 = N3 + 1 : UnitList(N3, 3) = "1-003-004-0"

        N1 = N1 + 1 : UnitList(N1, 1) = "1" & "Acres"
        N3 = N3 + 1 : UnitList(N3, 3) = "1-004-001-40468726.2672"
        N3 = N3 + 1 : UnitList(N3, 3) = "1-004-002-4046.87262672"
        N3 = N3 + 1 : UnitList(N3, 3) = "1-004-003-0.40468726"
        N3 = N3 + 1 : UnitList(N3, 3) = "1-004-004-0.00404687"

        N1 = N1 + 1 : UnitList(N1, 1) = "1" & "Sq Miles"
        N3 = N3 + 1 : UnitList(N3, 3) = "1-005-001-25899881103.36"
        N3 = N3 + 1 : UnitList(N3, 3) = "1-005-002-2589988.110336"
        N3 = N3 + 1 : UnitList(N3, 3) = "1-005-003-258.9988110336"
        N3 = N3 + 1 : UnitList(N3, 3) = "1-005-004-2.5899881"

        N2 = N2 + 1 : UnitList(N2, 2) = "2" & "Grams"
        N2 = N2 + 1 : UnitList(N2, 2) = "2" & "Kilograms"
        N2 = N2 + 1 : UnitList(N2, 2) = "2" & "Tonnes"

        N1 = N1 + 1 : UnitList(N1, 1) = "2" & "Ounces"
        N3 = N3 + 1 : UnitList(N3, 3) = "2-001-001-28.3495231"
        N3 = N3 + 1 : UnitList(N3, 3) = "2-001-002-0.0283495"
        N3 = N3 + 1 : UnitList(N3, 3) = "2-001-003-0.0000283"

        N1 = N1 + 1 : UnitList(N1, 1) = "2" & "Pounds"
        N3 = N3 + 1 : UnitList(N3, 3) = "2-002-001-453.59237"
        N3 = N3 + 1 : UnitList(N3, 3) = "2-002-002-0.4535924"
        N3 = N3 + 1 : UnitList(N3, 3) = "2-002-003-0.0004536"

        N1 = N1 + 1 : UnitList(N1, 1) = "2" & "Cwt"
        ' Factors may contain thousands commas, which the lookup strips before parsing.
        N3 = N3 + 1 : UnitList(N3, 3) = "2-003-001-50,802.34544"
        N3 = N3 + 1 : UnitList(N3, 3) = "2-003-002-50.8023454"
        N3 = N3 + 1 : UnitList(N3, 3) = "2-003-003-0.0508023"

        N1 = N1 + 1 : UnitList(N1, 1) = "2" & "Tons"
        N3 = N3 + 1 : UnitList(N3, 3) = "2-004-001-1,016,046.9088"
        N3 = N3 + 1 : UnitList(N3, 3) = "2-004-002-1,016.0469088"
        N3 = N3 + 1 : UnitList(N3, 3) = "2-004-003-1.0160469"

        N2 = N2 + 1 : UnitList(N2, 2) = "3" & "Millilitres"
        N2 = N2 + 1 : UnitList(N2, 2) = "3" & "Litres"
        N2 = N2 + 1 : UnitList(N2, 2) = "3" & "Cubic Metres"

        N1 = N1 + 1 : UnitList(N1, 1) = "3" & "Cubic Inches"
        N3 = N3 + 1 : UnitList(N3, 3) = "3-001-001-16.3870641"
        N3 = N3 + 1 : UnitList(N3, 3) = "3-001-002-0.0163871"
        N3 = N3 + 1 : UnitList(N3, 3) = "3-001-003-0.0000164"

        N1 = N1 + 1 : UnitList(N1, 1) = "3" & "Pints"
        N3 = N3 + 1 : UnitList(N3, 3) = "3-002-001-568.26125"
        N3 = N3 + 1 : UnitList(N3, 3) = "3-002-002-0.5682612"
        N3 = N3 + 1 : UnitList(N3, 3) = "3-002-003-0.0005683"

        N1 = N1 + 1 : UnitList(N1, 1) = "3" & "Gallons"
        N3 = N3 + 1 : UnitList(N3, 3) = "3-003-001-4,546.09"
        N3 = N3 + 1 : UnitList(N3, 3) = "3-003-002-4.54609"
        N3 = N3 + 1 : UnitList(N3, 3) = "3-003-003-0.0045461"

        N1 = N1 + 1 : UnitList(N1, 1) = "3" & "Cubic Feet"
        N3 = N3 + 1 : UnitList(N3, 3) = "3-004-001-28,316.8467117"
        N3 = N3 + 1 : UnitList(N3, 3) = "3-004-002-28.3168467"
        N3 = N3 + 1 : UnitList(N3, 3) = "3-004-003-0.0283168"

        N1 = N1 + 1 : UnitList(N1, 1) = "3" & "Cubic Yards"
        N3 = N3 + 1 : UnitList(N3, 3) = "3-005-001-764,554.8612156"
        N3 = N3 + 1 : UnitList(N3, 3) = "3-005-002-764.5548612"
        N3 = N3 + 1 : UnitList(N3, 3) = "3-005-003-0.7645549"

        N2 = N2 + 1 : UnitList(N2, 2) = "4" & "Grams per Sq Metre"
        N2 = N2 + 1 : UnitList(N2, 2) = "4" & "Kilograms per Hectare"
        N2 = N2 + 1 : UnitList(N2, 2) = "4" & "Tonnes per Hectare"

        N1 = N1 + 1 : UnitList(N1, 1) = "4" & "Ounces per Sq Yard"
        N3 = N3 + 1 : UnitList(N3, 3) = "4-001-001-33.90575"
        N3 = N3 + 1 : UnitList(N3, 3) = "4-001-002-339.0572"
        N3 = N3 + 1 : UnitList(N3, 3) = "4-001-003-0.3390572"

        N1 = N1 + 1 : UnitList(N1, 1) = "4" & "Pounds per Acre"
        N3 = N3 + 1 : UnitList(N3, 3) = "4-002-001-0.112083"
        N3 = N3 + 1 : UnitList(N3, 3) = "4-002-002-1.120851"
        N3 = N3 + 1 : UnitList(N3, 3) = "4-002-003-0.001121"

        N1 = N1 + 1 : UnitList(N1, 1) = "4" & "Cwt per Acre"
        N3 = N3 + 1 : UnitList(N3, 3) = "4-003-001-12.55326"
        N3 = N3 + 1 : UnitList(N3, 3) = "4-003-002-125.5353"
        N3 = N3 + 1 : UnitList(N3, 3) = "4-003-003-0.125535"

        N1 = N1 + 1 : UnitList(N1, 1) = "4" & "Tons per Acre"
        N3 = N3 + 1 : UnitList(N3, 3) = "4-004-001-251.0652"
        N3 = N3 + 1 : UnitList(N3, 3) = "4-004-002-2510.707"
        N3 = N3 + 1 : UnitList(N3, 3) = "4-004-003-2.510707"

        ' Volume per area has one metric unit, so both of its records have metric index 001.
        N2 = N2 + 1 : UnitList(N2, 2) = "5" & "Litres per Hectare"

        N1 = N1 + 1 : UnitList(N1, 1) = "5" & "Pints per Acre"
        N3 = N3 + 1 : UnitList(N3, 3) = "5-001-001-1.404"

        N1 = N1 + 1 : UnitList(N1, 1) = "5" & "Gallons per Acre"
        N3 = N3 + 1 : UnitList(N3, 3) = "5-002-001-11.23"

        N2 = N2 + 1 : UnitList(N2, 2) = "6" & "Litres per second"
        N2 = N2 + 1 : UnitList(N2, 2) = "6" & "Litres per Hour"
        N2 = N2 + 1 : UnitList(N2, 2) = "6" & "Cubic Metres per Hour"

        N1 = N1 + 1 : UnitList(N1, 1) = "6" & "Cubic Feet per second"
        N3 = N3 + 1 : UnitList(N3, 3) = "6-001-001-28.316847"
        N3 = N3 + 1 : UnitList(N3, 3) = "6-001-002-101,940.6492"
        N3 = N3 + 1 : UnitList(N3, 3) = "6-001-003-101.9406492"

        N1 = N1 + 1 : UnitList(N1, 1) = "6" & "Gallons per second"
        N3 = N3 + 1 : UnitList(N3, 3) = "6-002-001-4.54609"
        N3 = N3 + 1 : UnitList(N3, 3) = "6-002-002-16,365.924"
        N3 = N3 + 1 : UnitList(N3, 3) = "6-002-003-16.365924"

        N1 = N1 + 1 : UnitList(N1, 1) = "6" & "Gallons per minute"
        N3 = N3 + 1 : UnitList(N3, 3) = "6-003-001-0.0757682"
        N3 = N3 + 1 : UnitList(N3, 3) = "6-003-002-272.7654"
        N3 = N3 + 1 : UnitList(N3, 3) = "6-003-003-0.2727654"

        N1 = N1 + 1 : UnitList(N1, 1) = "6" & "Gallons per Hour"
        N3 = N3 + 1 : UnitList(N3, 3) = "6-004-001-0.0012628"
        N3 = N3 + 1 : UnitList(N3, 3) = "6-004-002-4.54609"
        N3 = N3 + 1 : UnitList(N3, 3) = "6-004-003-0.0045461"

        ' Temperature entries have no records, and the conversion uses the formula in
        ' Text1_KeyPress instead.
        N1 = N1 + 1 : UnitList(N1, 1) = "7" & "Fahrenheit"
        N2 = N2 + 1 : UnitList(N2, 2) = "7" & "Centigrade"

        ' These totals bound the loops in SetupLists and Text1_KeyPress, so each column is scanned
        ' only up to its last filled row.
        N1Tot = N1
        N2Tot = N2
        N3Tot = N3

    End Sub

End Class
