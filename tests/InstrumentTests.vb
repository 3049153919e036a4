''' <summary>J12, J13, J16, J18 to J21: the jobs that talk to the stand-in instrument.</summary>
Public Class InstrumentTests

    ''' <summary>A window with valves 1, 2 and 3 and a step of each, as a user builds it.</summary>
    Friend Shared Function ThreeSteps(Optional milliseconds As Integer = 100) As ValveSequenceForm
        Fresh()
        Dim f = NewSequence()
        OnUi(Sub()
                 For v = 1 To 3
                     AddValve(f, v, "Solution " & v)
                 Next
                 For slot = 1 To 3
                     ClickValve(f, slot)
                     f.StepGrid.Rows(slot - 1).Cells("colTime").Value = CStr(milliseconds)
                 Next
             End Sub)
        Return f
    End Function

    Friend Shared Function Download() As List(Of String)
        Return Messages(Sub() Handler(Main, "lblDownload_Click", Main.lblDownload, EventArgs.Empty))
    End Function

    <Fact>
    Public Sub J12_Download_SendsTheStepsAndEnablesRun()
        Dim f = ThreeSteps()
        Dim mark = Sent().Count
        Assert.Empty(Download())
        Assert.True(WaitFor(Function() Main.lblRun.Enabled))
        Dim packets = SentSince(mark)
        Dim header = packets.Single(Function(p) p.Length = 16 AndAlso p(0) = 7)
        Assert.Equal({3, 0, 1, 3}, {CInt(header(1)), CInt(header(2)), CInt(header(5)), CInt(header(6))})
        Dim steps = packets.Where(Function(p) p.Length = 17).ToList()
        Assert.Equal({0, 0, 0, &HFF}, steps.Select(Function(p) CInt(p(16))))
        ' Valves 1, 2, 3 are bits &H2, &H8, &H1 of byte 1; 100 ms in bytes 10 to 13.
        Assert.Equal({2, 8, 1}, steps.Take(3).Select(Function(p) CInt(p(1))))
        Assert.All(steps.Take(3), Sub(p) Assert.Equal({100, 0, 0, 0}, p.Skip(10).Take(4).Select(Function(b) CInt(b))))
        Assert.All(steps.Take(3), Sub(p) Assert.Equal(p.Take(15).Aggregate(CByte(0), Function(x, b) x Xor b), p(15)))

        ' An end marked on the first step ends the run there.
        OnUi(Sub()
                 SequenceWindowTests.GridClick(f, 0, 3)
                 f.mnuEndStep.PerformClick()
             End Sub)
        mark = Sent().Count
        Assert.Empty(Download())
        Assert.Equal(1, SentSince(mark).Single(Function(p) p.Length = 16 AndAlso p(0) = 7)(6))
        Assert.True(WaitFor(Function() Main.lblRun.Enabled))
        OnUi(Sub() f.mnuEndStep.PerformClick())

        ' With no instrument (unplugged, as at a start without one) the download says so.
        File.Delete(Attached)
        Assert.True(WaitFor(Function() USB.USBThread Is Nothing, 5))
        Dim device = USB.myDev
        USB.myDev = Nothing
        Try
            Assert.Contains("No device is detected. Please check device USB and power cables.", Download())
        Finally
            USB.myDev = device
            ' The failed download left the reader waiting for acknowledgements.
            GetType(Form1).Assembly.GetType("OctaflowII64.USB").GetField("downloadStepCount", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, -1)
            File.WriteAllText(Attached, "")
            Assert.True(WaitFor(Function() USB.USBThread IsNot Nothing, 5))
        End Try
    End Sub

    <Fact>
    Public Sub J13_Run_HighlightsEachStepStopsAndReturns()
        Dim f = ThreeSteps(400)
        ' The steps that the grid painted highlighted.
        Dim painted As New HashSet(Of Integer)
        OnUi(Sub() AddHandler f.StepGrid.Paint, Sub() painted.UnionWith(f.StepGrid.Rows.Cast(Of DataGridViewRow)().Where(Function(r) r.DefaultCellStyle.BackColor = Drawing.Color.LightBlue).Select(Function(r) r.Index + 1)))
        Download()
        Assert.True(WaitFor(Function() Main.lblRun.Enabled))
        OnUi(Sub() Handler(Main, "lblRun_Click", Main.lblRun, EventArgs.Empty))
        For Each stepNumber In {1, 2, 3}
            Assert.True(WaitFor(Function() USB.currentStep = stepNumber AndAlso f.StepGrid.Rows(stepNumber - 1).DefaultCellStyle.BackColor = Drawing.Color.LightBlue AndAlso Main.lblStep.Text = CStr(stepNumber) AndAlso painted.Contains(stepNumber)), "step " & stepNumber)
        Next
        Assert.True(WaitFor(Function() CStr(Main.lblRun.Tag) = "pause" AndAlso USB.currentStep = 0))

        ' Stop proposes the next start step; Download then starts there.
        OnUi(Sub() Handler(Main, "lblRun_Click", Main.lblRun, EventArgs.Empty))
        ' Stop is clicked as soon as step 1 is seen running, before the step can change.
        Assert.True(WaitFor(Function()
                                If USB.currentStep <> 1 Then Return False
                                Handler(Main, "lblStop_Click", Main.lblStop, EventArgs.Empty)
                                Return True
                            End Function))
        Assert.Equal({"True", "1", "True"}, OnUi(Function() {CStr(Main.TxtStartStep.Visible), Main.TxtStartStep.Text, CStr(Main.lblDownload.Enabled)}))
        ' A start step that is no step of the sequence is reported, and nothing is downloaded.
        Dim mark = Sent().Count
        OnUi(Sub() Main.TxtStartStep.Text = "x")
        Assert.Equal({"Check start step." & vbNewLine & "Start step must be a step of the sequence."}, Download())
        Assert.DoesNotContain(SentSince(mark), Function(p) p.Length = 16 AndAlso p(0) = 7)
        OnUi(Sub()
                 Main.TxtStartStep.Text = "2"
                 f.StepGrid.Rows(1).Cells("colTime").Value = "2000"
             End Sub)
        mark = Sent().Count
        Download()
        Assert.Equal(2, SentSince(mark).First(Function(p) p(0) = 7)(5))
        Assert.Equal("START", OnUi(Function() CStr(f.StepGrid.Rows(1).Cells("colStep").Tag)))
        Assert.True(WaitFor(Function() Main.lblRun.Enabled))

        ' A step that runs past its time (here 3 s into 2000 ms) shows its time, not the countdown.
        OnUi(Sub() Handler(Main, "lblRun_Click", Main.lblRun, EventArgs.Empty))
        Assert.True(WaitFor(Function() USB.currentStep = 2 AndAlso CInt(Field(Main, "oldStep")) = 2))
        OnUi(Sub() SetField(Main, "totalTime", TimeSpan.FromSeconds(3)))
        Threading.Thread.Sleep(300)
        Assert.Equal("2000", OnUi(Function() Main.lblTimer.Text))

        ' Return sends the instrument back to step 1.
        mark = Sent().Count
        OnUi(Sub() Handler(Main, "lblReturn_Click", Main.lblReturn, EventArgs.Empty))
        Assert.Contains(SentSince(mark), Function(p) p(0) = 8)
        Assert.Equal("pause", OnUi(Function() CStr(Main.lblRun.Tag)))

        ' Stopped before it runs, the sequence proposes its own start step; with no sequence window
        ' open, Stop still stops.
        Assert.True(WaitFor(Function() USB.currentStep = 0))
        OnUi(Sub() Handler(Main, "lblStop_Click", Main.lblStop, EventArgs.Empty))
        Assert.Equal("2", OnUi(Function() Main.TxtStartStep.Text))
        mark = Sent().Count
        OnUi(Sub()
                 f.Close()
                 Handler(Main, "lblStop_Click", Main.lblStop, EventArgs.Empty)
                 Handler(Main, "lblReturn_Click", Main.lblReturn, EventArgs.Empty)
             End Sub)
        Assert.Contains(SentSince(mark), Function(p) p(0) = 1 AndAlso (p(1) And 8) = 0)
    End Sub

    <Fact>
    Public Sub J16_Record_AddsTimedStepsAndProjectAddsTheirValves()
        Fresh()
        ' With no window open, Record opens one in the main window's units.
        OnUi(Sub() Main.cmdRecord.PerformClick())
        Dim f = OnUi(Function() CType(Main.ActiveMdiChild, ValveSequenceForm))
        Assert.Equal({"ON", "Record ON", "PSI", "MS"}, OnUi(Function() {CStr(Main.cmdRecord.Tag), Main.cmdRecord.ToolTipText, f.unitsPress, f.unitsTime}))
        OnUi(Sub()
                 AddValve(f, 6, "Buffer")
                 AddValve(f, 3, "Saline")
             End Sub)
        For Each button In {Main.ValveButton16, Main.ValveButton13}
            OnUi(Sub() Handler(Main, "cmdValve_MouseDown", button, Mouse()))
            Threading.Thread.Sleep(300)
        Next
        ' Valve 6 closes first, while valve 3 stays open.
        For Each button In {Main.ValveButton16, Main.ValveButton13}
            OnUi(Sub() Handler(Main, "cmdValve_MouseDown", button, Mouse()))
        Next
        Assert.Equal({"6", "Buffer", "3"}, OnUi(Function() {CStr(f.StepGrid.Rows(0).Cells("colValve").Value), CStr(f.StepGrid.Rows(0).Cells("colSolution").Value), CStr(f.StepGrid.Rows(1).Cells("colValve").Value)}))
        Assert.InRange(OnUi(Function() CInt(f.StepGrid.Rows(0).Cells("colTime").Value)), 250, 2000)
        Assert.True(OnUi(Function() Main.mnuProject.Available))
        ' A valve held past a minute keeps the whole minute.
        OnUi(Sub()
                 Handler(Main, "cmdValve_MouseDown", Main.ValveButton16, Mouse())
                 Main.recStart = Now.AddSeconds(-61.5)
                 Handler(Main, "cmdValve_MouseDown", Main.ValveButton16, Mouse())
             End Sub)
        Assert.InRange(OnUi(Function() CInt(f.StepGrid.Rows(2).Cells("colTime").Value)), 61500, 63000)
        ' Flush is recorded whatever valve opened last, here valve 1, which is not in the project.
        Dim seen = Messages(Sub()
                                Handler(Main, "cmdValve_MouseDown", Main.ValveButton11, Mouse())
                                Handler(Main, "cmdValve_MouseDown", Main.ValveButton11, Mouse())
                                Handler(Main, "cmdAccessory_Valve_MouseUp", Main.cmdFlush, Mouse())
                                Handler(Main, "cmdAccessory_Valve_MouseUp", Main.cmdFlush, Mouse())
                            End Sub)
        Assert.Equal({"Valve is not currently in project." & vbLf & vbCr & "A Valve must be added to the project before it can be used."}, seen)
        Assert.Equal("FLUSH", OnUi(Function() CStr(f.StepGrid.Rows(3).Cells("colSolution").Value)))
        ' One valve leaves the valve space; Project puts it back and leaves the other as it is.
        OnUi(Sub()
                 Main.cmdRecord.PerformClick()
                 f.ValveContextMenu.Tag = 1
                 f.mnuDeleteValve.PerformClick()
                 Main.mnuProject.PerformClick()
             End Sub)
        Assert.Equal("OFF", OnUi(Function() CStr(Main.cmdRecord.Tag)))
        Assert.Equal({3, 6}, OnUi(Function() Enumerable.Range(1, f.valves(0).Number).Select(Function(i) f.valves(i).Number).OrderBy(Function(n) n).ToArray()))

        ' With no sequence window open, a recording records nothing and Project does nothing.
        OnUi(Sub()
                 Main.cmdRecord.PerformClick()
                 f.Close()
                 Handler(Main, "cmdValve_MouseDown", Main.ValveButton16, Mouse())
                 Handler(Main, "cmdValve_MouseDown", Main.ValveButton16, Mouse())
                 Main.mnuProject.PerformClick()
                 Main.cmdRecord.PerformClick()
             End Sub)
        Assert.Equal({"OFF", "0"}, OnUi(Function() {CStr(Main.cmdRecord.Tag), CStr(Main.ValveButton16.Tag)}))
    End Sub

    <Fact>
    Public Sub J18_J19_SerialNumber_IsSentWithOkAndShownByAbout()
        Fresh()
        ' Version and licensee come from the application's information (under the test runner, the runner's).
        Dim info = OnUi(Function() OctaflowII64.My.MyProject.Application.Info)
        ' Each new serial number shows at the first look in About, from an instrument slow to answer.
        Dim slow = Path.Combine(StandIn, "slow")
        File.WriteAllText(slow, "")
        Try
            For Each serial In {"OCT2024X07", "0000000000", "OCT2024X07"}
                Dim mark = Sent().Count
                OnUi(Sub() Handler(Main, "Form1_KeyDown", Main, Key(Keys.F8 Or Keys.Control Or Keys.Alt)))
                Assert.Equal({"True", "True", USB.serialNumber}, OnUi(Function() {CStr(Main.txtSN.Visible), CStr(Main.cmdOK.Visible), Main.txtSN.Text}))
                OnUi(Sub()
                         Main.txtSN.Text = serial
                         Main.cmdOK.PerformClick()
                     End Sub)
                Dim packet = SentSince(mark).Single(Function(p) p(0) = 11)
                Assert.Equal(serial, Text.Encoding.ASCII.GetString(packet, 1, 10))
                Assert.False(OnUi(Function() Main.txtSN.Visible))

                OnUi(Sub() Main.AboutToolStripMenuItem.PerformClick())
                Dim about = OnUi(Function() Application.OpenForms.OfType(Of frmAbout)().Single())
                Dim shown = OnUi(Function() {about.Label1.Text, about.Label3.Text, about.Label4.Text})
                OnUi(Sub() about.cmdOK.PerformClick())
                Assert.Equal({"OctaflowIIx64 Version " & info.Version.ToString(), "Licensee: " & info.CompanyName, "Device SN: " & serial}, shown)
            Next
        Finally
            File.Delete(slow)
        End Try
    End Sub

    ''' <summary>A firmware file in the layout upgradeFirmware reads: records of 141 characters.</summary>
    Private Shared Function FirmwareFile() As String
        Dim text As New Text.StringBuilder()
        For record = 0 To 236
            text.Append(":" & New String("0"c, 8))
            For i = 0 To 63
                text.Append(((record * 7 + i) Mod 256).ToString("X2"))
            Next
            text.Append("00" & vbCrLf)
        Next
        Return TempFile(".hex", text.ToString())
    End Function

    <Fact>
    Public Sub J20_FirmwareUpgrade_RunsTheBlockExchangeToTheEnd()
        Fresh()
        Dim hex = FirmwareFile()
        Dim mark = Sent().Count
        Dim seen = Messages(Sub() Main.mnuUF.PerformClick(), DialogResult.Yes, hex)
        Assert.Single(seen)
        Dim progress = OnUi(Function() Application.OpenForms.OfType(Of frmMsgBox)().Single())
        Assert.True(WaitFor(Function() progress.Label1.Text = "Firmware has been successfully upgraded.", 60))
        Dim blocks = SentSince(mark).Where(Function(p) p.Length = 64).ToList()
        Assert.Equal(146, blocks.Count)
        ' Block 0 holds row 0 of the file: bytes 91 * 7 + i.
        Assert.Equal(CByte(91 * 7 Mod 256), blocks(0)(0))
        Assert.Equal({&HC3, &H6B}, SentSince(mark).Last().Select(Function(b) CInt(b)))
        OnUi(Sub() progress.cmdOK.PerformClick())

        ' A block that reads back wrong is written again.
        Dim garbled = Path.Combine(StandIn, "garbled")
        File.WriteAllText(garbled, "")
        mark = Sent().Count
        Messages(Sub() Main.mnuUF.PerformClick(), DialogResult.Yes, hex)
        Try
            Assert.True(WaitFor(Function() SentSince(mark).Where(Function(p) p.Length = 64).Count() >= 2))
        Finally
            File.Delete(garbled)
        End Try
        progress = OnUi(Function() Application.OpenForms.OfType(Of frmMsgBox)().Single())
        Assert.True(WaitFor(Function() progress.Label1.Text = "Firmware has been successfully upgraded.", 60))
        blocks = SentSince(mark).Where(Function(p) p.Length = 64).ToList()
        Assert.Equal(blocks(0), blocks(1))
        OnUi(Sub() progress.cmdOK.PerformClick())
    End Sub

    <Fact>
    Public Sub J21_Plug_TakesUpAndLetsGoOfTheInstrumentAndReportsSilence()
        Fresh()
        File.Delete(Attached)
        Assert.True(WaitFor(Function() USB.USBThread Is Nothing, 5))
        Dim mark = Sent().Count
        File.WriteAllText(Attached, "")
        Assert.True(WaitFor(Function() USB.USBThread IsNot Nothing AndAlso USB.USBThread.IsAlive, 5))
        Assert.Contains(SentSince(mark), Function(p) p.Length = 2 AndAlso p(0) = &H7B AndAlso p(1) = &HC4)

        Dim silent = Path.Combine(StandIn, "silent")
        File.WriteAllText(silent, "")
        Try
            Dim seen As New List(Of String)
            Dim until = Now.AddSeconds(10)
            Do Until seen.Count > 0 OrElse Now > until
                Threading.Thread.Sleep(100)
                CloseMessageBoxes(seen)
            Loop
            Assert.Equal({"Device Lost Responding. Power off the Device and Power on to Restart the Device and then Click OK"}, seen)
        Finally
            File.Delete(silent)
        End Try
        Assert.True(WaitFor(Function() USB.msgEN, 5))
    End Sub
End Class

''' <summary>The download handshake: Run is enabled only when every step came back as sent.</summary>
Public Class HandshakeTests

    <Fact>
    Public Sub DownloadHandshake_EnablesRunOnlyWhenEveryEchoMatches()
        InstrumentTests.ThreeSteps()
        Dim garbled = Path.Combine(StandIn, "garbled")
        File.WriteAllText(garbled, "")
        Try
            Dim mark = Sent().Count
            InstrumentTests.Download()
            Assert.True(WaitFor(Function() SentSince(mark).Any(Function(p) p.Length = 17 AndAlso p(16) = &HFF)))
            Threading.Thread.Sleep(500)
            Assert.False(OnUi(Function() Main.lblRun.Enabled))
        Finally
            File.Delete(garbled)
        End Try
        InstrumentTests.Download()
        Assert.True(WaitFor(Function() Main.lblRun.Enabled))
    End Sub
End Class
