''' <summary>The rules that the jobs rest on.</summary>
Public Class RulesTests

    Private Shared Function Buttons() As ToolStripButton()
        ' Valve n maps to _ValveButton followed by (n - 1) \ 8 + 1 and (n - 1) Mod 8 + 1. So valve
        ' 1 is _ValveButton11, valve 9 is _ValveButton21 and valve 32 is _ValveButton48.
        Return Enumerable.Range(1, 32).Select(Function(n) CType(Field(Main, "_ValveButton" & ((n - 1) \ 8 + 1) & ((n - 1) Mod 8 + 1)), ToolStripButton)).ToArray()
    End Function

    ''' <summary>A sequence window holding the given rows, each (tag, valve, time, pressure, spike volt).</summary>
    Private Shared Function Grid(ParamArray rows As String()()) As ValveSequenceForm
        Fresh()
        Dim f = NewSequence()
        OnUi(Sub()
                 For Each r In rows
                     ' Each row gets step number RowCount, SYNC and FLUSH OFF, solution S and
                     ' spike time 5. Its ALT tag is set to 0 so no ALT bits reach the step code.
                     Dim i = f.StepGrid.Rows.Add(f.StepGrid.RowCount, "OFF", r(1), "S", r(2), r(3), "", r(4), "5", "OFF")
                     f.StepGrid.Rows(i).Tag = r(0)
                     f.StepGrid.Rows(i).Cells("colALT").Tag = "0"
                 Next
             End Sub)
        Return f
    End Function

    Private Shared Function Encoded(row As Integer) As Integer()
        ' Download rows start at 1, so Encoded(1) holds the 16 bytes for grid row 0.
        Return Enumerable.Range(0, 16).Select(Function(b) CInt(USB.DownLoadData(row, b))).ToArray()
    End Function

    <Fact>
    Public Sub ManualUpdate_PacksEachValveLikeTheStepCodeAndLimitsOnBitsToEight()
        ' One step per valve from 1 to 32, each with time 1, pressure 0 and spike 12, so
        ' Encoded(n) is valve n's step code.
        Dim f = Grid(Enumerable.Range(1, 32).Select(Function(n) {"", CStr(n), "1", "0", "12"}).ToArray())
        OnUi(Sub() Handler(Main, "GridToStepCode"))
        Dim mark = Sent().Count
        Dim packets = OnUi(Function()
                               Dim all As New List(Of Integer())
                               ' Turns on one button at a time through its Tag, sends, then turns
                               ' it off again, so each packet carries exactly one valve.
                               For Each b In Buttons()
                                   b.Tag = "1"
                                   Main.manualUpdate(12, 12, 5, 1)
                                   b.Tag = "0"
                                   all.Add(USB.bufferOUT.Select(Function(x) CInt(x)).ToArray())
                               Next
                               Return all
                           End Function)
        For n = 1 To 32
            ' Bytes 3 to 6 carry the same bit as step code bytes 1 to 4; byte 9 the spike of the highest valve.
            Assert.Equal(Encoded(n).Skip(1).Take(4), packets(n - 1).Skip(3).Take(4))
            ' The expected byte is 0.15 × n × 255 / 4.5 with n capped at 30. Valve 10 gives 85 and
            ' valves 30 to 32 give 255, the same values GridToStepCode puts in byte 7 in the next
            ' test.
            Assert.Equal(CInt(CByte(0.15 * CSng(Math.Min(n, 30)) * 255 / 4.5)), packets(n - 1)(9))
            Assert.Equal({46, 0}, packets(n - 1).Skip(10).Take(2))
        Next
        ' Accessory bits count toward the eight.
        Dim seen = Messages(Sub()
                                ' Seven valves plus Flush make eight on bits, which is allowed and
                                ' sent. Adding ALT1 makes nine, which shows the message and sends
                                ' nothing, so the count since mark is 32 plus 1.
                                For Each b In Buttons().Take(7)
                                    b.Tag = "1"
                                Next
                                Main.cmdFlush.Tag = "1"
                                Main.manualUpdate(12, 12, 5, 0)
                                Main.cmdALT1.Tag = "1"
                                Main.manualUpdate(12, 12, 5, 0)
                                Main.cmdFlush.Tag = "0"
                                Main.cmdALT1.Tag = "0"
                            End Sub)
        Assert.Equal({"No more than 8 valves may be on at any time."}, seen)
        Assert.Equal(32 + 1, SentSince(mark).Count)
        Fresh()
    End Sub

    <Fact>
    Public Sub GridToStepCode_EncodesValvesPressureTimeWaitsAndIdleSteps()
        ' Two valve steps, a FLUSH step, four kinds of wait and a PAUSE, with N/A where a step has
        ' no valve, time or spike.
        Dim f = Grid({"", "10", "70000", "5.00", "12"},
                     {"", "31", "100", "0", "---"},
                     {"FLUSH", "N/A", "100", "", "N/A"},
                     {"WAIT FOR INPUT", "N/A", "N/A", "3.00", "N/A"},
                     {"WAIT FOR USER", "N/A", "N/A", "3.00", "N/A"},
                     {"WAIT", "N/A", "N/A", "3.00", "N/A"},
                     {"WAIT FOR PRESS", "N/A", "N/A", "3.00", "N/A"},
                     {"PAUSE", "N/A", "200", "3.00", "N/A"})
        OnUi(Sub()
                 f.unitsPress = "PSI"
                 f.unitsTime = "MS"
                 f.StepGrid.Rows(0).Cells("colALT").Tag = " 33"
                 f.StepGrid.Rows(0).Cells("colSYNC").Value = "ON"
                 f.StepGrid.Rows(0).Cells("colFLUSH").Value = "ON"
             End Sub)
        ' Sets the default idle state, re-encodes the grid and returns download rows 1 to 8.
        ' Finally restores PD because My.Settings is shared with the other tests.
        Dim run = Function(idle As String) As Integer()()
                      OctaflowII64.My.Settings.setDefaultIdleState = idle
                      OnUi(Sub() Handler(Main, "GridToStepCode"))
                      Return Enumerable.Range(1, 8).Select(Function(r) Encoded(r)).ToArray()
                  End Function
        Try
            Dim pd = run("PD")
            ' Valve 10 is bit &H8 of byte 2; 5 PSI is count 173; 70000 ms is 112, 17, 1, 0; SYNC and FLUSH are 16 and 32 of byte 14.
            Assert.Equal({33, 0, 8, 0, 0, 221, 5, 85, 173, 0, 112, 17, 1, 0, 48, 0}, pd(0))
            ' Valve 31 is bit &H20 of byte 4 and byte 7 is 255; "---" spike is 250, 20; a zero pressure is count 1.
            Assert.Equal({0, 0, 0, 0, &H20, 250, 20, 255, 1, 0}, pd(1).Take(10))
            Assert.Equal(16, pd(2)(0))
            ' Byte 14 numbers the wait kind: WAIT FOR INPUT 1, WAIT FOR USER 2, WAIT 3, WAIT FOR
            ' PRESS 4, and PAUSE 0.
            Assert.Equal({1, 2, 3, 4, 0}, pd.Skip(3).Select(Function(p) p(14)))
            ' PD clears valves, spike and pressure of wait steps; PAUSE keeps its pressure.
            Assert.Equal({0, 0, 0, 0, 0, 250, 20, 0, 0, 0}, pd(3).Take(10))
            ' The PAUSE step keeps 3.00 as pressure count 103, and its 200 reads as 200, 0 in the
            ' time bytes.
            Assert.Equal({0, 0, 0, 0, 0, 250, 20, 0, 103, 0, 200, 0}, pd(7).Take(12))
            ' NS keeps the pressure, TS the step as entered, CS the step before.
            Assert.Equal({0, 0, 0, 0, 0, 250, 20, 0, 103, 0}, run("NS")(3).Take(10))
            Dim ts = run("TS")
            Assert.Equal({103, 0}, ts(3).Skip(8).Take(2))
            Dim cs = run("CS")
            ' Under CS the first wait copies bytes 0 to 13 of the FLUSH step. So does the fourth
            ' wait, which follows three waits, so the copy reaches back past the waits while byte
            ' 14 keeps the wait code 4.
            Assert.Equal(cs(2).Take(14), cs(3).Take(14))
            Assert.Equal(cs(2).Take(14), cs(6).Take(14))
            Assert.Equal(4, cs(6)(14))
        Finally
            OctaflowII64.My.Settings.setDefaultIdleState = "PD"
        End Try
    End Sub

    <Fact>
    Public Sub CalculateVolt_PicksTheBandAfterTheOffsetAndClampsToAByte()
        ' In range, the count falls as the voltage rises, from 236 at 5 V to 166 at 20 V. -10 and
        ' 40 fall outside every band and give 0.
        Assert.Equal({236, 230, 221, 200, 166, 0, 0}, {5.0F, 10.81F, 12.0F, 15.23F, 20.0F, -10.0F, 40.0F}.Select(Function(v) calculateVolt(v)))
        ' The offset is a shared setting, so Finally puts it back to 0.
        OctaflowII64.My.Settings.setVoltageOffset = 3
        Try
            ' 12 + 3 falls in the middle band, 13 + 3 in the top one.
            Assert.Equal({201, 194}, {12.0F, 13.0F}.Select(Function(v) calculateVolt(v)))
        Finally
            OctaflowII64.My.Settings.setVoltageOffset = 0
        End Try
    End Sub

    <Fact>
    Public Sub ConvertPressAndTime_GoThroughPsiAndMilliseconds()
        Assert.Equal(101.33, convertPress(1, "atm", "kPa"), 2)
        Assert.Equal(51.71, convertPress(1, "PSI", "mmHg"), 2)
        Assert.Equal(68.95, convertPress(1, "PSI", "mbar"), 2)
        Assert.Equal(1.0, convertPress(68.948, "mbar", "PSI"), 2)
        Assert.Equal(2.0, convertPress(2, "bar", "PSI"), 3)
        ' Unit names match exactly: PSI to psi gives 0, not 2.
        Assert.Equal(0.0, convertPress(2, "PSI", "psi"), 3)
        ' Results are whole milliseconds: 1.5 s is 1500, 2 min is 120000 and 1.9 ms truncates to
        ' 1. A non-number, or the unknown unit H, gives 0.
        Assert.Equal({250UL, 1500UL, 120000UL, 1UL, 0UL, 0UL}, {convertTime("250", "MS"), convertTime("1.5", "SEC"), convertTime("2", "MIN"), convertTime("1.9", "MS"), convertTime("x", "MS"), convertTime("5", "H")})
    End Sub

    <Fact>
    Public Sub CheckErrors_ShowsAMessageForEachBrokenRule()
        ' The rows hold valve 0 with no time, a time of 40000000, a wait with no time, pressure -1
        ' with 2 V and a 150 spike time, and pressure 25 with 30 V.
        Dim f = Grid({"", "0", "", "1", "12"},
                     {"", "3", "40000000", "1", "12"},
                     {"WAIT FOR USER", "N/A", "", "1", "N/A"},
                     {"", "3", "5", "-1", "2"},
                     {"", "3", "5", "25", "30"})
        OnUi(Sub() f.StepGrid.Rows(3).Cells("colSpikeTime").Value = "150")
        Dim seen = Messages(Sub() Handler(Main, "checkErrors"))
        ' Messages come in row order, one for each broken rule, and the WAIT FOR USER row with no
        ' time adds none.
        Assert.Equal({"Check valve numbers." & vbNewLine & "Valve number must be between 1 and 32.",
                      "Check valve on or pause times." & vbNewLine & "Time values must be greater than zero.",
                      "Check valve on times." & vbNewLine & "Maximum on times are limited t0 10 hours.",
                      "Check pressure values." & vbNewLine & "Pressure values must be greater than zero.",
                      "Check spike voltage values." & vbNewLine & "Spike volatage must be between 3 and 22 VDC.",
                      "Check spike time values." & vbNewLine & "Maximum spike time is limited to 100 ms.",
                      "Check pressure values." & vbNewLine & "Maximum pressure is limited to 20 PSI.",
                      "Check spike voltage values." & vbNewLine & "Spike volatage must be between 3 and 22 VDC."}, seen)
        ' A failed check leaves gridError set, and a clean grid clears it.
        Assert.True(OnUi(Function() CBool(Field(Main, "gridError"))))
        ' Steps with no spike, and a valve step with none ("---"), pass.
        Grid({"", "3", "5", "1", "---"}, {"WAIT", "N/A", "N/A", "1", "N/A"}, {"ALT 2", "N/A", "100", "", "N/A"})
        Assert.Empty(Messages(Sub() Handler(Main, "checkErrors")))
        Assert.False(OnUi(Function() CBool(Field(Main, "gridError"))))
    End Sub

    <Fact>
    Public Sub CleanCountdown_BorrowsFromMinutesAndHoursAndEndsAtZero()
        ' Loads the hours, minutes and seconds into Main's fields, runs one tick and returns the
        ' text shown. The timer is turned off again so no real tick runs between cases.
        Dim after = Function(hrs As Integer, min As Integer, sec As Integer) OnUi(Function()
                                                                                       SetField(Main, "HRS", hrs)
                                                                                       SetField(Main, "MIN", min)
                                                                                       SetField(Main, "SEC", sec)
                                                                                       Main.Timer1.Enabled = True
                                                                                       Handler(Main, "Timer1_Tick", Main.Timer1, EventArgs.Empty)
                                                                                       Dim shown = Main.txtClean.Text
                                                                                       Main.Timer1.Enabled = False
                                                                                       Return shown
                                                                                   End Function)
        ' A tick takes off one second, borrowing when a field is 0: 0:01:00 becomes 0:00:59 and
        ' 2:00:00 becomes 1:59:59.
        Assert.Equal("0 : 00 : 59", after(0, 1, 0))
        Assert.Equal("1 : 59 : 59", after(2, 0, 0))
        ' A countdown that reaches zero, or starts there, shows 0 : 05 : 00.
        Assert.Equal("0 : 05 : 00", after(0, 0, 1))
        Assert.Equal("0 : 05 : 00", after(0, 0, 0))
        Assert.False(OnUi(Function() Main.Timer1.Enabled))
    End Sub
End Class
