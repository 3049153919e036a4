''' <summary>J7 to J11 and J14, J15: the manual panel, against the stand-in instrument.</summary>
Public Class ManualTests

    ''' <summary>The last command-2 packet sent since the mark.</summary>
    Friend Shared Function LastValvePacket(mark As Integer) As Byte()
        ' Only 16-byte packets whose first byte is 2 count; LastOrDefault gives Nothing when none
        ' was sent after the mark, which is what the ninth-valve check relies on.
        Return SentSince(mark).LastOrDefault(Function(p) p.Length = 16 AndAlso p(0) = 2)
    End Function

    Private Shared Sub Valve(button As ToolStripButton)
        ' The valve buttons are driven through their MouseDown handler by name, with a left button
        ' at (0, 0), so callers must already be on the program's thread inside OnUi.
        Handler(Main, "cmdValve_MouseDown", button, Mouse())
    End Sub

    <Fact>
    Public Sub J7_ValveButtons_SendTheirBitsInEachModeAndStopAtEight()
        Fresh()
        ' Taking the log length here makes each later LastValvePacket(mark) see only packets this
        ' test caused.
        Dim mark = Sent().Count
        OnUi(Sub() Valve(Main.ValveButton11))
        ' The first press opens ValveButton11 (byte 3 holds 2, Tag "1", LimeGreen) and the second
        ' press closes it again.
        Assert.Equal(2, LastValvePacket(mark)(3))
        Assert.Equal({"1", "LimeGreen"}, OnUi(Function() {CStr(Main.ValveButton11.Tag), Main.ValveButton11.BackColor.Name}))
        OnUi(Sub() Valve(Main.ValveButton11))
        Assert.Equal(0, LastValvePacket(mark)(3))
        ' Closing valve 1 while valve 14 stays open keeps the set point, 5 PSI as count 173.
        OnUi(Sub()
                 Main.TxtPressSet.Text = "5.00"
                 Valve(Main.ValveButton11)
                 Valve(Main.ValveButton26)
                 Valve(Main.ValveButton11)
             End Sub)
        ' Bytes 10 and 11 carry the count low byte first; by the formula used in J10, Int(35.0528
        ' * (5 + 0.12) - 6.24004) = Int(173.23) = 173.
        Assert.Equal({0, &H80, 173, 0}, {3, 4, 10, 11}.Select(Function(i) CInt(LastValvePacket(mark)(i))))
        ' Closing valve 14 leaves every valve shut before the latch section starts.
        OnUi(Sub() Valve(Main.ValveButton26))

        ' Latched: a second valve closes the first.
        OnUi(Sub() Main.cmdLatch.PerformClick())
        Assert.Equal("Valves LATCHED", OnUi(Function() Main.cmdLatch.ToolTipText))
        OnUi(Sub() Valve(Main.ValveButton12))
        OnUi(Sub() Valve(Main.ValveButton13))
        ' Only the second bank-1 valve's bit remains in byte 3, so opening ValveButton13 closed
        ' ValveButton12.
        Assert.Equal(1, LastValvePacket(mark)(3))
        ' Momentary: open while held.
        OnUi(Sub() Main.cmdLatch.PerformClick())
        Assert.Equal("Valves MOMENTARY", OnUi(Function() Main.cmdLatch.ToolTipText))
        OnUi(Sub() Valve(Main.ValveButton21))
        Assert.Equal(2, LastValvePacket(mark)(4))
        ' In momentary mode the MouseUp handler is what closes the held valve.
        OnUi(Sub() Handler(Main, "cmdValve_MouseUp", Main.ValveButton21, Mouse()))
        Assert.Equal(0, LastValvePacket(mark)(4))
        ' Three latch clicks cycle LATCHED, MOMENTARY and back to UNLATCHED, so the test leaves
        ' the mode as it found it.
        OnUi(Sub() Main.cmdLatch.PerformClick())
        Assert.Equal("Valves UNLATCHED", OnUi(Function() Main.cmdLatch.ToolTipText))

        ' A ninth open valve is refused and nothing more is sent.
        Dim nine = {Main.ValveButton11, Main.ValveButton12, Main.ValveButton13, Main.ValveButton14, Main.ValveButton15, Main.ValveButton16, Main.ValveButton17, Main.ValveButton18, Main.ValveButton21}
        ' Messages closes any box the handlers show and returns its text; eight open valves must
        ' show none.
        Dim seen = Messages(Sub()
                                For Each b In nine.Take(8)
                                    Valve(b)
                                Next
                            End Sub)
        Assert.Empty(seen)
        ' Re-marking here means a Null packet below proves the refused ninth valve sent no command
        ' 2 at all.
        mark = Sent().Count
        seen = Messages(Sub() Valve(nine(8)))
        Assert.Equal({"No more than 8 valves may be on at any time."}, seen)
        Assert.Null(LastValvePacket(mark))
        ' Resetting turns the eight valves off so later tests do not start with them open.
        Fresh()
    End Sub

    <Fact>
    Public Sub J8_Keys_WorkTheBankEscapeClosesAndF10Reboots()
        Fresh()
        Dim mark = Sent().Count
        ' Choosing bank 2 changes what the function keys open: F3 then opens ValveButton23, seen
        ' in byte 4.
        OnUi(Sub() Main.lblBank2.PerformClick())
        Assert.Equal("2", OnUi(Function() CStr(Main.ManifoldToolStrip.Tag)))
        OnUi(Sub() Handler(Main, "Form1_KeyDown", Main, Key(Keys.F3)))
        Assert.Equal("1", OnUi(Function() CStr(Main.ValveButton23.Tag)))
        Assert.Equal(1, LastValvePacket(mark)(4))
        OnUi(Sub() Handler(Main, "Form1_KeyDown", Main, Key(Keys.Escape)))
        Assert.Equal("0", OnUi(Function() CStr(Main.ValveButton23.Tag)))
        ' Escape sends a command-8 packet besides clearing the valve Tags.
        Assert.Contains(SentSince(mark), Function(p) p(0) = 8)
        ' After Escape no valve counts as open: the pressure switch then sends 0 PSI (count 12) ...
        OnUi(Sub()
                 Main.TxtPressSet.Text = "5.00"
                 ' Forcing the Tag to "off" makes the next click switch pressure on whatever state
                 ' came before.
                 Main.cmdPress.Tag = "off"
                 Main.cmdPress.PerformClick()
                 Valve(Main.ValveButton11)
                 Handler(Main, "Form1_KeyDown", Main, Key(Keys.Escape))
                 Main.cmdPress.PerformClick()
             End Sub)
        ' With no valve counted open, the set point of 5.00 is not sent; the count goes out as 12,
        ' 0.
        Assert.Equal({12, 0}, LastValvePacket(mark).Skip(10).Take(2).Select(Function(b) CInt(b)))
        ' ... and none as latched: the valve latched before Escape opens again.
        OnUi(Sub()
                 Main.cmdLatch.PerformClick()
                 Valve(Main.ValveButton12)
                 Handler(Main, "Form1_KeyDown", Main, Key(Keys.Escape))
                 Valve(Main.ValveButton12)
             End Sub)
        Assert.Equal({"1", "Valves LATCHED"}, OnUi(Function() {CStr(Main.ValveButton12.Tag), Main.cmdLatch.ToolTipText}))
        ' Two more clicks step MOMENTARY then UNLATCHED, restoring the latch mode.
        OnUi(Sub()
                 Main.cmdLatch.PerformClick()
                 Main.cmdLatch.PerformClick()
             End Sub)
        Fresh()
        OnUi(Sub() Main.lblBank2.PerformClick())
        ' After the reset, clicking bank 2 again is asserted to leave the strip's Tag at "0".
        Assert.Equal("0", OnUi(Function() CStr(Main.ManifoldToolStrip.Tag)))

        ' F10 reboots only while STATUS0 bit 2 (the trigger mode) is set.
        OnUi(Sub() Handler(Main, "Form1_KeyDown", Main, Key(Keys.F10)))
        ' With the trigger bit of STATUS0 clear, F10 must not send a command-5 packet.
        Assert.DoesNotContain(SentSince(mark), Function(p) p(0) = 5)
        OnUi(Sub() Main.cmdTRG.PerformClick())
        ' STATUS0 changes only once the instrument side has answered, so it is polled for up to
        ' ten seconds.
        Assert.True(WaitFor(Function() (USB.STATUS0 And 2) = 2))
        OnUi(Sub() Handler(Main, "Form1_KeyDown", Main, Key(Keys.F10)))
        Assert.Contains(SentSince(mark), Function(p) p(0) = 5)
        ' The second click turns trigger mode off again for the tests that follow.
        OnUi(Sub() Main.cmdTRG.PerformClick())
        Fresh()
    End Sub

    <Fact>
    Public Sub J9_AccessoryValves_ToggleTheirChannelBits()
        Fresh()
        Dim mark = Sent().Count
        ' Accessory buttons toggle on their MouseUp handler; the flush bit is 16 in byte 2.
        OnUi(Sub() Handler(Main, "cmdAccessory_Valve_MouseUp", Main.cmdFlush, Mouse()))
        Assert.Equal({"1", "Flush ON"}, OnUi(Function() {CStr(Main.cmdFlush.Tag), Main.cmdFlush.ToolTipText}))
        Assert.Equal(16, LastValvePacket(mark)(2))
        For Each b In {Main.cmdALT1, Main.cmdALT2, Main.cmdALT3, Main.cmdALT4}
            OnUi(Sub() Handler(Main, "cmdAccessory_Valve_MouseUp", b, Mouse()))
        Next
        ' Each of the five buttons sets its own bit in byte 2; together they give 16 + 32 + 64 + 1
        ' + 2 = 115.
        Assert.Equal(16 + 32 + 64 + 1 + 2, LastValvePacket(mark)(2))
        Assert.Equal("ALT 3 ON", OnUi(Function() Main.cmdALT3.ToolTipText))
        ' Pressing all five again toggles each bit back off, so byte 2 returns to 0.
        For Each b In {Main.cmdFlush, Main.cmdALT1, Main.cmdALT2, Main.cmdALT3, Main.cmdALT4}
            OnUi(Sub() Handler(Main, "cmdAccessory_Valve_MouseUp", b, Mouse()))
        Next
        Assert.Equal(0, LastValvePacket(mark)(2))
        Assert.Equal("ALT 4 OFF", OnUi(Function() Main.cmdALT4.ToolTipText))
    End Sub

    <Fact>
    Public Sub J10_Pressure_SetPointArrowsKnobSwitchReadingAndUnits()
        Fresh()
        Dim mark = Sent().Count
        OnUi(Sub() Main.cmdPress.PerformClick())
        Assert.Equal("on", OnUi(Function() CStr(Main.cmdPress.Tag)))
        ' Typed with Enter, clamped to 30 PSI: count 1000, low byte first.
        OnUi(Sub()
                 Main.TxtPressSet.Text = "45"
                 ' 45 typed and confirmed with Enter is clamped to 30.00, sent as count 1000 = 232
                 ' + 3 × 256.
                 Handler(Main, "txtPressSet_KeyDown", Main.TxtPressSet, Key(Keys.Enter))
             End Sub)
        Assert.Equal("30.00", OnUi(Function() Main.TxtPressSet.Text))
        Assert.Equal({232, 3}, LastValvePacket(mark).Skip(10).Take(2).Select(Function(b) CInt(b)))
        ' The arrows add 0.25 PSI a click.
        OnUi(Sub()
                 Main.TxtPressSet.Text = "5.00"
                 ' Raising the up-down control by one step adds 0.25 PSI to the text, turning 5.00
                 ' into 5.25.
                 Main.TxtPressSetUpDown.Value = 1
             End Sub)
        Assert.Equal("5.25", OnUi(Function() Main.TxtPressSet.Text))
        ' A knob drag changes the set point; its release sends command 3.
        OnUi(Sub()
                 ' Dragging to (41, 80) and releasing is asserted to move the set point by exactly
                 ' 0.05 PSI, to 5.20 or 5.30.
                 Handler(Main, "KnobPanel_MouseMove", Main.KnobPanel, Mouse(MouseButtons.Left, 41, 80))
                 Handler(Main, "KnobPanel_MouseUp", Main.KnobPanel, Mouse(MouseButtons.Left, 41, 80))
             End Sub)
        Dim knob = OnUi(Function() Val(Main.TxtPressSet.Text))
        Assert.Equal(0.05, Math.Abs(knob - 5.25), 2)
        ' For 5.30: Int(35.0528 × 5.42 − 6.24004) = Int(183.75) = 183; for 5.20 the count is 180.
        Dim count = CInt(Int(35.0528 * (knob + 0.12) - 6.24004))
        ' The knob's command-3 packet carries the count in bytes 1 and 2, low byte first.
        Assert.Contains(SentSince(mark), Function(p) p(0) = 3 AndAlso p(1) + 256 * p(2) = count)
        ' The reading follows the set point, then the calibration offset.
        Assert.True(WaitFor(Function() Math.Abs(Val(Main.lblPress.Text) - knob) < 0.1), OnUi(Function() Main.lblPress.Text & " for " & knob))
        ' An offset of 35 is saved to the settings at once and is expected to raise the reading by
        ' 1.0 PSI.
        OnUi(Sub() Main.nudCalSensor.Value = 35)
        Assert.Equal(35, OctaflowII64.My.Settings.setPOffset)
        Assert.True(WaitFor(Function() Math.Abs(Val(Main.lblPress.Text) - knob - 1.0) < 0.1), OnUi(Function() Main.lblPress.Text & " for " & knob))
        OnUi(Sub() Main.nudCalSensor.Value = 0)
        ' The unit cycles PSI, mmHg, mbar, kPa and converts the set point.
        OnUi(Sub() Main.P1Button.PerformClick())
        Assert.Equal("(mmHg)", OnUi(Function() Main.lbl6.Text))
        Assert.Equal(Format(convertPress(knob, "PSI", "mmHg"), "#0.00"), OnUi(Function() Main.TxtPressSet.Text))
        OnUi(Sub()
                 Main.P1Button.PerformClick()
                 Main.P1Button.PerformClick()
                 Main.P1Button.PerformClick()
             End Sub)
        Assert.Equal("(PSI)", OnUi(Function() Main.lbl6.Text))
        OnUi(Sub() Main.cmdPress.PerformClick())
        Assert.Equal({"off", "Pressure OFF"}, OnUi(Function() {CStr(Main.cmdPress.Tag), Main.cmdPress.ToolTipText}))
        ' With no valve open the set point goes out as 0 PSI, count 12.
        Assert.Equal({12, 0}, LastValvePacket(mark).Skip(10).Take(2).Select(Function(b) CInt(b)))
        ' The set point is cleared so the next test starts from 0.00.
        OnUi(Sub() Main.TxtPressSet.Text = "0.00")
    End Sub

    <Fact>
    Public Sub J11_Cleaning_CountsDownTheTypedDurationAndCloses()
        Fresh()
        ' Turning cleaning on shows START and the saved default of five minutes.
        OnUi(Sub() Main.cmdClean.PerformClick())
        ' The box is wide enough for its text.
        Assert.Equal({"on", "True", "START", "0 : 05 : 00", "True"}, OnUi(Function() {CStr(Main.cmdClean.Tag), CStr(Main.cmdCleanRun.Visible), Main.cmdCleanRun.Text, Main.txtClean.Text, CStr(Main.txtClean.TextBox.ClientSize.Width > TextRenderer.MeasureText(Main.txtClean.Text, Main.txtClean.TextBox.Font).Width)}))
        OnUi(Sub()
                 Main.txtClean.Text = "0:00:02"
                 ' A duration with two colons, confirmed with Return, is split into hours, minutes
                 ' and seconds in the settings.
                 Handler(Main, "txtClean_KeyDown", Main.txtClean, Key(Keys.Return))
             End Sub)
        Assert.Equal({0, 0, 2}, {OctaflowII64.My.Settings.setCleanHRS, OctaflowII64.My.Settings.setCleanMIN, OctaflowII64.My.Settings.setCleanSEC})
        ' A duration without two colons is not taken.
        OnUi(Sub()
                 Main.txtClean.Text = "5:00"
                 Handler(Main, "txtClean_KeyDown", Main.txtClean, Key(Keys.Return))
             End Sub)
        Assert.Equal({0, 0, 2}, {OctaflowII64.My.Settings.setCleanHRS, OctaflowII64.My.Settings.setCleanMIN, OctaflowII64.My.Settings.setCleanSEC})
        OnUi(Sub()
                 ' Marking ValveButton11 open lets the end of the run show that cleaning closes
                 ' it.
                 Main.ValveButton11.Tag = "1"
                 Main.cmdCleanRun.PerformClick()
             End Sub)
        Assert.Equal({"STOP", "True"}, OnUi(Function() {Main.cmdCleanRun.Text, CStr(Main.Timer1.Enabled)}))
        ' The two-second run is given up to five seconds to count down and switch back to START.
        Assert.True(WaitFor(Function() Main.cmdCleanRun.Text = "START", 5))
        Assert.Equal({"0", "False", "0 : 00 : 02"}, OnUi(Function() {CStr(Main.ValveButton11.Tag), CStr(Main.Timer1.Enabled), Main.txtClean.Text}))
        ' STOP ends a run early.
        OnUi(Sub()
                 Main.cmdCleanRun.PerformClick()
                 ' START and then STOP at once ends the run and stops Timer1.
                 Main.cmdCleanRun.PerformClick()
             End Sub)
        Assert.Equal({"START", "False"}, OnUi(Function() {Main.cmdCleanRun.Text, CStr(Main.Timer1.Enabled)}))
        OnUi(Sub() Main.cmdClean.PerformClick())
        Assert.Equal({"off", "False"}, OnUi(Function() {CStr(Main.cmdClean.Tag), CStr(Main.cmdCleanRun.Visible)}))
        ' The settings go back to five minutes so other runs see the default duration.
        OctaflowII64.My.Settings.setCleanMIN = 5
        OctaflowII64.My.Settings.setCleanSEC = 0
    End Sub

    <Fact>
    Public Sub J14_Modes_SendTheirStatusBitsAndKillStops()
        Fresh()
        Dim mark = Sent().Count
        ' Each tuple pairs a mode button with its STATUS0 bit and the tooltip it shows when
        ' enabled.
        For Each mode In {(Main.cmdLOOP, &H20, "Loop Enabled"), (Main.cmdTRG, &H2, "Trigger Enabled"), (Main.cmdSYNC, &H1, "Sync Enabled")}
            OnUi(Sub() mode.Item1.PerformClick())
            ' The status byte is byte 1 of the newest command-1 packet.
            Dim status = SentSince(mark).Last(Function(p) p(0) = 1)(1)
            Assert.Equal(mode.Item2, status And mode.Item2)
            Assert.Equal(mode.Item3, OnUi(Function() mode.Item1.ToolTipText))
            OnUi(Sub() mode.Item1.PerformClick())
            Assert.Equal(0, SentSince(mark).Last(Function(p) p(0) = 1)(1) And mode.Item2)
        Next
        ' After the modes are toggled off, lblLoop is hidden and lblStep is shown.
        Assert.Equal({"False", "True"}, OnUi(Function() {CStr(Main.lblLoop.Visible), CStr(Main.lblStep.Visible)}))
        mark = Sent().Count
        OnUi(Sub() Main.cmdKill.PerformClick())
        ' Kill must send exactly one packet, and that packet is command 8.
        Assert.Equal(8, SentSince(mark).Single()(0))
    End Sub

    <Fact>
    Public Sub J15_Manifold_HidesAndShowsTheStrip()
        ' This test needs no reset: two clicks hide and then show the strip again, leaving it as
        ' it was.
        OnUi(Sub() Main.cmdManifold.PerformClick())
        Assert.Equal({"hide", "False", "Manifold HIDDEN"}, OnUi(Function() {CStr(Main.cmdManifold.Tag), CStr(Main.ManifoldToolStrip.Visible), Main.cmdManifold.ToolTipText}))
        OnUi(Sub() Main.cmdManifold.PerformClick())
        Assert.Equal({"show", "True", "Manifold SHOW"}, OnUi(Function() {CStr(Main.cmdManifold.Tag), CStr(Main.ManifoldToolStrip.Visible), Main.cmdManifold.ToolTipText}))
    End Sub
End Class
