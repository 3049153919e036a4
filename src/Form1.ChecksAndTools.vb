' Event handlers and helpers of the main MDI form that poll and show pressure, validate the active
' sequence grid, send serial-number and default-setting commands, load a firmware hex file into
' FlashBuffer, and manage bank, latch, record and project state. State is shared through
' form-level fields. Commands are built in bufferOUT, with a command code in byte 0 and parameters
' after it, and then handed to sendOutput. checkErrors reports through gridError rather than a
' return value. The active ValveSequenceForm child is the target for validation, recording and
' projecting, and new children take tubing size and units from the current settings.
Imports System.Drawing.Drawing2D
Imports System.Reflection
Imports System.IO
Imports System.IO.Ports
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        ' Each tick refreshes the button states and corrects the raw reading iPressure by the
        ' saved offset setPOffset (set from nudCalSensor) minus pressOffset. It then converts the
        ' value to PSI by one of two curves and shows it in the chosen units.
        Dim pressure As Single

        ' Run is offered only while a sequence is enabled and not stopped; Stop and Return follow
        ' sequenceEN alone.
        lblRun.Enabled = sequenceEN And Not StopTag
        lblStop.Enabled = sequenceEN
        lblReturn.Enabled = sequenceEN

        pressure = iPressure + My.Settings.setPOffset - pressOffset
        If pressure < PressMinimum Then
            pressure = 0
        ElseIf iPressure < 100 Then
            pressure = -0.00000401146 * Math.Pow(pressure, 3) + 0.000698502 * Math.Pow(pressure, 2) - 0.000919279 * pressure + 0.112512
            pressure = pressure - 0.15
        Else
            pressure = 0.0285283 * pressure + 0.178056
            pressure = pressure - 0.12
        End If
        ' Both curves subtract a fixed amount, so small readings can go negative; they are clamped
        ' to zero before display.
        If pressure < 0 Then pressure = 0
        ' The value is always in PSI at this point, so pressUnits affects only the display.
        lblPress.Text = Format(convertPress(pressure, "PSI", pressUnits), "#0.00")
    End Sub
    ''' <summary>
    ''' Checks every grid row but the last against valve, time, pressure and spike limits. Each
    ''' failed check shows its own message box and sets gridError. Scanning does not stop at the
    ''' first error, so one bad row can raise several messages. Any exception is swallowed, leaving
    ''' gridError at whatever it had reached.
    ''' </summary>
    Private Sub checkErrors()
        Dim dgvr As DataGridViewRow
        Dim unitsTime As String
        Dim unitsPress As String
        ActiveSequenceForm = CType(Me.ActiveMdiChild, ValveSequenceForm)
        ' Reset before the scan so an earlier result does not carry over.
        gridError = False
        Try
            ' i runs from 1 to RowCount-1 and the row used is i-1, so rows 0 through RowCount-2
            ' are checked.
            For i As Integer = 1 To ActiveSequenceForm.StepGrid.RowCount - 1
                dgvr = ActiveSequenceForm.StepGrid.Rows(i - 1)
                ' Only untagged rows name a valve. Val turns blank or non-numeric text into 0,
                ' which fails the 1 to 32 range.
                If dgvr.Tag = "" AndAlso (Val(dgvr.Cells("colValve").Value) < 1 Or Val(dgvr.Cells("colValve").Value) > 32) Then
                    MsgBox("Check valve numbers." & vbNewLine & "Valve number must be between 1 and 32.")
                    gridError = True
                End If
                ' The three wait tags carry no time to check. Every other row needs a non-blank,
                ' non-negative time.
                If dgvr.Tag <> "WAIT FOR INPUT" And dgvr.Tag <> "WAIT FOR USER" And dgvr.Tag <> "WAIT FOR PRESS" Then
                    If Val(dgvr.Cells("colTime").Value) < 0 Or dgvr.Cells("colTime").Value = "" Then
                        MsgBox("Check valve on or pause times." & vbNewLine & "Time values must be greater than zero.")
                        gridError = True
                    End If
                    ' Each unit's cap is the same ten hours: 36,000,000 ms, 600*60 = 36,000 s, or
                    ' 600 min. A units string not listed skips the cap.
                    unitsTime = ActiveSequenceForm.unitsTime
                    Select Case unitsTime
                        Case Is = "MS"
                            If Val(dgvr.Cells("colTime").Value) > 36000000 Then
                                MsgBox("Check valve on times." & vbNewLine & "Maximum on times are limited t0 10 hours.")
                                gridError = True
                            End If
                        Case Is = "SEC"
                            If Val(dgvr.Cells("colTime").Value) > 600 * 60 Then
                                MsgBox("Check valve on times." & vbNewLine & "Maximum on times are limited t0 10 hours.")
                                gridError = True
                            End If
                        Case Is = "MIN"
                            If Val(dgvr.Cells("colTime").Value) > 600 Then
                                MsgBox("Check valve on times." & vbNewLine & "Maximum on times are limited t0 10 hours.")
                                gridError = True
                            End If
                    End Select
                End If
                ' Pressure is checked on every row, whatever its tag.
                If Val(dgvr.Cells("colPressure").Value) < 0 Then
                    MsgBox("Check pressure values." & vbNewLine & "Pressure values must be greater than zero.")
                    gridError = True
                End If
                ' The caps are about the same 20 PSI expressed in each unit; for example, 20 PSI ≈
                ' 138 kPa ≈ 1034 mmHg ≈ 1.36 atm. Units not listed get only the negative check.
                unitsPress = ActiveSequenceForm.unitsPress
                Select Case unitsPress
                    Case Is = "atm"
                        If Val(dgvr.Cells("colPressure").Value) > (1.36) Then
                            MsgBox("Check pressure values." & vbNewLine & "Maximum pressure is limited to 1.36 atms.")
                            gridError = True
                        End If
                    Case Is = "cmH2O"
                        If Val(dgvr.Cells("colPressure").Value) > 1406 Then
                            MsgBox("Check pressure values." & vbNewLine & "Maximum pressure is limited to 1406 cmH2O.")
                            gridError = True
                        End If
                    Case Is = "inH2O"
                        If Val(dgvr.Cells("colPressure").Value) > 554 Then
                            MsgBox("Check pressure values." & vbNewLine & "Maximum pressure is limited to 554 inH2O.")
                            gridError = True
                        End If
                    Case Is = "kPa"
                        If Val(dgvr.Cells("colPressure").Value) > 138 Then
                            MsgBox("Check pressure values." & vbNewLine & "Maximum pressure is limited to 138 kPa.")
                            gridError = True
                        End If
                    Case Is = "mbar"
                        If Val(dgvr.Cells("colPressure").Value) > 1379 Then
                            MsgBox("Check pressure values." & vbNewLine & "Maximum pressure is limited to 1379 mbars.")
                            gridError = True
                        End If
                    Case Is = "mmHg"
                        If Val(dgvr.Cells("colPressure").Value) > 1034 Then
                            MsgBox("Check pressure values." & vbNewLine & "Maximum pressure is limited to 1034 mmHg.")
                            gridError = True
                        End If
                    Case Is = "PSI"
                        If Val(dgvr.Cells("colPressure").Value) > 20 Then
                            MsgBox("Check pressure values." & vbNewLine & "Maximum pressure is limited to 20 PSI.")
                            gridError = True
                        End If
                End Select
                ' Untagged valve rows are held to the spike limits, but for "---", which means no
                ' spike; ALT, FLUSH and wait steps carry none.
                If dgvr.Tag = "" AndAlso dgvr.Cells("colSpikeVolt").FormattedValue <> "---" Then
                    ' Allowed ranges are 3 to 22 V for spike voltage and 0 to 100 ms for spike
                    ' time.
                    If Val(dgvr.Cells("colSpikeVolt").Value) < 3 Or Val(dgvr.Cells("colSpikeVolt").Value) > 22 Then
                        MsgBox("Check spike voltage values." & vbNewLine & "Spike volatage must be between 3 and 22 VDC.")
                        gridError = True
                    End If
                    If Val(dgvr.Cells("colSpikeTime").Value) > 100 Then
                        MsgBox("Check spike time values." & vbNewLine & "Maximum spike time is limited to 100 ms.")
                        gridError = True
                    End If
                    If Val(dgvr.Cells("colSpikeTime").Value) < 0 Then
                        MsgBox("Check spike time values." & vbNewLine & "Spike times must be greater than zero.")
                        gridError = True
                    End If
                End If
            Next
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Sends command 11 with the serial number from txtSN as ten ASCII bytes in bufferOUT(1) to
    ''' bufferOUT(10), then hides the entry controls.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Try
            bufferOUT(0) = 11
            ' Past the end of the trimmed text, Mid returns an empty string and Asc then throws.
            ' Fewer than ten characters therefore means nothing is sent and the controls stay
            ' visible. Characters past the tenth are dropped.
            For i As Integer = 1 To 10
                bufferOUT(i) = Asc(Mid(Trim(txtSN.Text), i, 1))
            Next
            sendOutput()
            txtSN.Visible = False
            cmdOK.Visible = False
        Catch
        End Try
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        frmAbout.Show(Me)
    End Sub

    ''' <summary>
    ''' The dialog opens only after the user confirms, and its result is not read in this handler.
    ''' </summary>
    Private Sub mnuUF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUF.Click
        If MsgBox("This procedure will permanently alter device operation." & vbNewLine & "Are you sure you want to continue?", vbYesNo + vbInformation, "Octaflow 2.0") = vbYes Then
            OpenDialog.Title = "Open Firmware Programming File"
            OpenDialog.Filter = "Octaflow Firmware File (*.hex)|*.hex"
            OpenDialog.ShowDialog(Me)
        End If

    End Sub
    ''' <summary>
    ''' Reads 145 rows of 64 bytes from fixed character positions in a hex text file into
    ''' FlashBuffer(0..9279). It then writes a 64-byte trailer at 9280..9343: a zero byte, three XOR
    ''' checks, four bytes read from the file, and filler. Finally it opens frmMsgBox. A read or
    ''' parse failure shows a message and returns without opening frmMsgBox.
    ''' </summary>
    Private Sub upgradeFirmware(ByVal fn As String)
        Dim Vsum(2) As Byte
        Dim bvalA, bvalB As Integer
        Dim inStream As System.IO.FileStream
        inStream = File.Open(fn, FileMode.Open)
        ' Vsum(0) folds every data byte, Vsum(1) the first byte of each row, and Vsum(2) the byte
        ' at i = 31 of each row.
        Array.Clear(Vsum, 0, 3)
        Try
            For row As Integer = 0 To 144
                ' Rows are 141 characters apart and data starts 9 characters into each. Row 0
                ' starts at 141*91 + 9 = 12840 and row 144 at 141*235 + 9 = 33144.
                inStream.Position = 141 * (row + 91) + 9
                For i As Integer = 0 To 63
                    ' A non-hex character makes CByte throw; the file is then reported and let go of.
                    bvalA = CByte("&H" & Chr(inStream.ReadByte))
                    bvalB = CByte("&H" & Chr(inStream.ReadByte))
                    ' Two hex characters make one byte, high nibble first: "3F" gives 3*16 + 15 =
                    ' 63, stored at 64*row + i.
                    FlashBuffer((64 * row) + i) = (bvalA * 16) + bvalB
                    Vsum(0) = Vsum(0) Xor CByte(bvalA * 16 + bvalB)
                    If i = 0 Then
                        Vsum(1) = Vsum(1) Xor CByte(bvalA * 16 + bvalB)
                    End If
                    If i = 31 Then
                        Vsum(2) = Vsum(2) Xor CByte(bvalA * 16 + bvalB)
                    End If
                Next
            Next row
            ' The three checks follow a zero byte, in reverse index order.
            FlashBuffer(9280) = &H0
            FlashBuffer(9281) = Vsum(2)
            FlashBuffer(9282) = Vsum(1)
            FlashBuffer(9283) = Vsum(0)
            ' 33293 = 141*236 + 17, a position on the line after the last data row. Four more
            ' bytes come from there into 9284..9287.
            inStream.Position = 33293
            For i As Integer = 0 To 3
                bvalA = CByte("&H" & Chr(inStream.ReadByte))
                bvalB = CByte("&H" & Chr(inStream.ReadByte))
                FlashBuffer(9284 + i) = (bvalA * 16) + bvalB
            Next
            ' Bytes 9288..9343 are filled with &H30, completing the 64 trailer bytes.
            For i As Integer = 8 To 63
                FlashBuffer(9280 + i) = &H30
            Next
        Catch
            MsgBox("File could not be opened. It may be corrupt or an invalid file type.", MsgBoxStyle.Information, "Octaflow")
            Exit Sub
        Finally
            ' Runs on success and on the Exit Sub in Catch alike, so the file is closed either
            ' way.
            inStream.Close()
        End Try
        frmMsgBox.MdiParent = Me
        frmMsgBox.Show()
    End Sub

    Private Sub mnuSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSettings.Click
        frmSettings.Show(Me)

    End Sub

    Private Sub nudCalSensor_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudCalSensor.ValueChanged
        ' Timer2_Tick reads this offset on every tick, so the shown pressure shifts at once.
        My.Settings.setPOffset = nudCalSensor.Value
    End Sub

    Private Sub lblLoop_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblLoop.MouseUp


    End Sub

    ''' <summary>
    ''' Makes the four bank buttons act as a set in which at most one is ON. Clicking an OFF bank
    ''' selects it; clicking the ON bank clears all of them.
    ''' </summary>
    Private Sub lblBank_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblBank1.Click, lblBank2.Click, lblBank3.Click, lblBank4.Click
        Dim lblB As ToolStripButton = sender
        If lblB.Tag = "OFF" Then
            lblBank1.Tag = "OFF"
            lblBank1.ForeColor = Color.CornflowerBlue
            lblBank2.Tag = "OFF"
            lblBank2.ForeColor = Color.CornflowerBlue
            lblBank3.Tag = "OFF"
            lblBank3.ForeColor = Color.CornflowerBlue
            lblBank4.Tag = "OFF"
            lblBank4.ForeColor = Color.CornflowerBlue

            lblB.Tag = "ON"
            lblB.ForeColor = Color.LimeGreen
            ' Character 8 of the names lblBank1 to lblBank4 is the digit, so the strip's Tag
            ' becomes "1" to "4"; "0" means no bank is selected.
            ManifoldToolStrip.Tag = Mid(lblB.Name, 8, 1)
        Else
            lblBank1.Tag = "OFF"
            lblBank1.ForeColor = Color.CornflowerBlue
            lblBank2.Tag = "OFF"
            lblBank2.ForeColor = Color.CornflowerBlue
            lblBank3.Tag = "OFF"
            lblBank3.ForeColor = Color.CornflowerBlue
            lblBank4.Tag = "OFF"
            lblBank4.ForeColor = Color.CornflowerBlue
            lblB.Tag = "OFF"
            lblB.ForeColor = Color.CornflowerBlue
            ManifoldToolStrip.Tag = "0"
        End If

    End Sub


    ''' <summary>
    ''' Cycles the button through three states held in its tooltip text: UNLATCHED, then LATCHED,
    ''' then MOMENTARY, then back. Any other text also leads to UNLATCHED.
    ''' </summary>
    Private Sub cmdLatch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLatch.Click
        If cmdLatch.ToolTipText = "Valves UNLATCHED" Then
            cmdLatch.ToolTipText = "Valves LATCHED"
            cmdLatch.Image = New System.Drawing.Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("OctaflowII64.latch.bmp"))
        Else
            If cmdLatch.ToolTipText = "Valves LATCHED" Then
                cmdLatch.ToolTipText = "Valves MOMENTARY"
                cmdLatch.Image = New System.Drawing.Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("OctaflowII64.momentary.bmp"))
                ' Valves are switched off only when entering MOMENTARY.
                turnValvesOff()
            Else
                cmdLatch.ToolTipText = "Valves UNLATCHED"
                cmdLatch.Image = New System.Drawing.Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("OctaflowII64.valve.bmp"))
            End If
        End If

    End Sub
    ''' <summary>
    ''' Fills bufferOUT with command 6, the stored spike voltage, spike time, hold voltage and flush
    ''' time, and the current state bytes. Nothing is sent here.
    ''' </summary>
    Private Sub updateDefaults()
        bufferOUT(0) = 6
        bufferOUT(1) = calculateVolt(My.Settings.setSpikeVolt)
        bufferOUT(2) = My.Settings.setSpikeTime
        bufferOUT(3) = calculateVolt(My.Settings.setHoldVolt)
        bufferOUT(4) = 0
        bufferOUT(5) = 0
        ' Flush time is split into low and high bytes. For 1000, 1000 Mod 256 = 232 and
        ' Int(1000/256) = 3, since 3*256 + 232 = 1000.
        bufferOUT(6) = My.Settings.setFlushTime Mod 256
        bufferOUT(7) = Int(My.Settings.setFlushTime / 256)
        bufferOUT(8) = SEQIDLE
        bufferOUT(9) = STATUS0
        bufferOUT(10) = STATUS1
    End Sub
    ''' <summary>
    ''' Turning recording on targets the active child, or creates an untitled one with the current
    ''' settings when none is open. Turning it off only resets the button.
    ''' </summary>
    Private Sub cmdRecord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRecord.Click
        If cmdRecord.Tag = "OFF" Then
            cmdRecord.Tag = "ON"
            cmdRecord.Image = New System.Drawing.Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("OctaflowII64.record1.bmp"))
            cmdRecord.ToolTipText = "Record ON"
            frmPMActive = Me.ActiveMdiChild
            If frmPMActive Is Nothing Then
                frmPMActive = New ValveSequenceForm
                frmPMActive.MdiParent = Me
                frmPMActive.Text = "Octaflow - Untitled"
                frmPMActive.tubingSize = My.Settings.setTubingSize
                frmPMActive.unitsPress = pressUnits
                frmPMActive.unitsTime = timeUnits
                frmPMActive.Show()
            End If
        Else
            cmdRecord.Tag = "OFF"
            cmdRecord.Image = New System.Drawing.Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("OctaflowII64.record.bmp"))
            cmdRecord.ToolTipText = "Record OFF"
        End If

    End Sub

    ''' <summary>
    ''' Adds each distinct valve number found in the active child's step grid to its valve list,
    ''' skipping valves already listed, then redraws.
    ''' </summary>
    Private Sub mnuProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProject.Click
        Dim f As ValveSequenceForm
        Dim valveByte(32) As Integer
        Dim valveNumber As Integer = 0
        f = Me.ActiveMdiChild
        If f Is Nothing Then Exit Sub
        Array.Clear(valveByte, 1, 32)
        ' Valves already in the valve space are not added again.
        For k As Integer = 1 To f.valves(0).Number
            valveByte(f.valves(k).Number) = 1
        Next
        ' The last grid row is left out, as in checkErrors.
        For j As Integer = 0 To f.StepGrid.RowCount - 2
            ' A step with no valve, such as FLUSH ("N/A"), reads as 0 and is passed over.
            valveNumber = Val(f.StepGrid.Rows(j).Cells("colValve").Value)
            If valveNumber > 0 AndAlso valveByte(valveNumber) = 0 Then
                valveByte(valveNumber) = 1
                f.addValve(f.StepGrid.Rows(j).Cells("colValve").Value)
            End If
        Next
        f.drawPS()

    End Sub

    ''' <summary>
    ''' Opens an untitled sequence window set up the same way cmdRecord does, then sets oldStep back
    ''' to 0.
    ''' </summary>
    Private Sub mnuNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNew.Click
        Dim newForm As New ValveSequenceForm
        newForm.MdiParent = Me
        newForm.Text = "Octaflow - Untitled"
        newForm.tubingSize = My.Settings.setTubingSize
        newForm.unitsPress = pressUnits
        newForm.unitsTime = timeUnits
        newForm.Show()
        oldStep = 0
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The base Dispose runs in Finally, so the form is torn down even if disposing the
        ' components throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
