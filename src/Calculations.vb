Module Calculations

    ''' <summary>
    ''' Adds the offset before the band checks, so the offset also decides which calibration fit is
    ''' used. Returns a whole number from 0 to 255.
    ''' </summary>
    Public Function calculateVolt(ByVal value1 As Single) As Integer

        value1 = value1 + My.Settings.setVoltageOffset
        ' The bands are tested from the highest down, so each ElseIf only sees values below the
        ' previous threshold. Reordering them would change which fit applies.
        If (value1 >= 15.23) Then
            'calibration at 190psi
            value1 = ((-0.0193344 * value1 ^ 3) + (1.07348 * value1 ^ 2) - (26.665 * value1) + 425.415)

        ElseIf (value1 >= 10.81) Then
            'calibration at 150psi after fixing flaky mppt valve
            value1 = ((0.0245839 * value1 ^ 3) - (0.952037 * value1 ^ 2) + (5.38121 * value1) + 252.026)

        Else
            'calibration at 100.3psi
            value1 = ((0.0559036 * value1 ^ 3) + (-2.6195 * value1 ^ 2) + (29.2599 * value1) + 149.121)
        End If

        ' Clamping to 0–255 has to come before CByte, which throws OverflowException outside the
        ' byte range.
        If (value1 > 255) Then
            value1 = 255
        End If

        If (value1 < 0) Then
            value1 = 0
        End If

        ' Int floors before CByte, so 127.9 gives 127 instead of rounding to 128.
        Return CByte(Int(value1))

    End Function

    ''' <summary>
    ''' Every conversion goes through psi. For example, 1 atm to kPa is 14.696 / 0.14504, about
    ''' 101.325. An unmatched source unit leaves the value as if it were psi.
    ''' </summary>
    Public Function convertPress(ByVal press As Single, ByVal unitsFrom As String, ByVal unitsTo As String) As Single
        Select Case unitsFrom
            Case "atm"
                press = 14.69596432068 * press '1 atmosphere=14.69596432068 psi
            Case "cmH2O"
                press = 0.014223343334 * press '1 centimeter of water=0.014223343334 psi
            Case "inH2O"
                press = 0.036127291827 * press '1 inch of water=0.036127291827 psi
            Case "kPa"
                press = 0.14503773801 * press '1 kilo pascal=0.14503773801 psi
            Case "mbar"
                press = 0.0145037738 * press '1 millibar=0.0145037738 psi
            Case "mmHg"
                press = 0.019336777871 * press '1 millimeter of mercury=0.019336777871 psi
            Case "Torr"
                press = 0.019336774971 * press '1 torr=0.019336774971 psi
            Case "PSI"
                press = press
        End Select
        Select Case unitsTo
            Case "atm"
                Return press / 14.69596432068 '1 atmosphere=14.69596432068 psi
            Case "cmH2O"
                Return press / 0.014223343334 '1 centimeter of water=0.014223343334 psi
            Case "inH2O"
                Return press / 0.036127291827 '1 inch of water=0.036127291827 psi
            Case "kPa"
                Return press / 0.14503773801 '1 kilo pascal=0.14503773801 psi
            Case "mbar"
                Return press / 0.0145037738 '1 millibar=0.0145037738 psi
            Case "mmHg"
                Return press / 0.019336777871 '1 millimeter of mercury=0.019336777871 psi
            Case "Torr"
                Return press / 0.019336774971 '1 torr=0.019336774971 psi
            Case "PSI"
                Return press
        End Select
        ' Any target unit not matched above, including a different letter case, gives 0.
        Return 0
    End Function
    ''' <summary>
    ''' Val reads the leading number and gives 0 for text that is not numeric. Int floors the
    ''' result, so "1.5" SEC becomes 1500 and an unknown unit returns 0.
    ''' </summary>
    Public Function convertTime(ByVal time As String, ByVal unitsFrom As String) As ULong
        Select Case unitsFrom
            Case "MS"
                Return Int(Val(time))
            Case "SEC"
                Return Int(1000 * Val(time))
            Case "MIN"
                Return Int(60000 * Val(time))
        End Select
        Return 0
    End Function

End Module
