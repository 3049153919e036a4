' Converts the active sequence grid into the per-step byte table DownLoadData, and drives the run
' display from device status on each timer tick. GridToStepCode encodes grid row counter - 1 as
' step counter, from 1, into columns 0 to 14: output bits, valve bits, spike values, a value
' scaled from the valve number, a two-byte pressure, a four-byte time, and the wait type with
' flags. It then rewrites wait steps according to the default idle setting. tmrSequence_Tick reads
' shared state set elsewhere (currentStep, STATUS0, STATUS1, TRIGGER, valves) to highlight the
' running row, count down its time and colour the indicators. Stop and exit clear STATUS0 bit &H8
' and send command &H8 through bufferOUT and sendOutput, and the tick sends command &H1 when
' STATUS1 bit 0 requests a reset.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds DownLoadData from the active MDI child's grid and records StepCount, StartStep and
    ''' EndStep on its seqData. StepCount is RowCount - 1, so the grid's last row is never encoded.
    ''' Rows 0 to 500 are zeroed first, so any byte a step does not set stays 0.
    ''' </summary>
    Private Sub GridToStepCode()
        ActiveSequenceForm = Me.ActiveMdiChild
        ActiveSequenceForm.seqData.StepCount = ActiveSequenceForm.StepGrid.RowCount - 1
        ActiveSequenceForm.seqData.StartStep = 0
        ActiveSequenceForm.seqData.EndStep = 0

        Dim code As Integer
        Dim dr1 As DataGridViewRow
        Dim psi As Single
        Dim stepTime As Long


        'clear download data
        For i = 0 To 500
            For j = 0 To 15
                DownLoadData(i, j) = 0
            Next
        Next

        ' Step counter comes from grid row counter - 1, so row 0 of DownLoadData is never filled
        ' and stays all zero.
        For counter = 1 To ActiveSequenceForm.StepGrid.RowCount - 1
            dr1 = ActiveSequenceForm.StepGrid.Rows(counter - 1)

            ' Column 0 starts from the number held in the colALT cell's Tag, and a FLUSH row adds
            ' 16. For example, a Tag of 3 on a FLUSH row gives 19.
            DownLoadData(counter, 0) = Val(dr1.Cells("colALT").Tag)
            If dr1.Tag = "FLUSH" Then DownLoadData(counter, 0) += 16

            ' Each valve number from 1 to 32 sets one bit in one of columns 1 to 4, eight valves
            ' per column, in a fixed bit order that is not sequential. Valve 10 lands in column 2
            ' as &H8. A number outside 1 to 32 leaves all four columns at zero from the clearing
            ' loop.
            Dim valveNumber As Double = Val(dr1.Cells("colValve").Value)
            If valveNumber = 1 Then
                DownLoadData(counter, 1) = &H2
            ElseIf valveNumber = 2 Then
                DownLoadData(counter, 1) = &H8
            ElseIf valveNumber = 3 Then
                DownLoadData(counter, 1) = &H1
            ElseIf valveNumber = 4 Then
                DownLoadData(counter, 1) = &H4
            ElseIf valveNumber = 5 Then
                DownLoadData(counter, 1) = &H10
            ElseIf valveNumber = 6 Then
                DownLoadData(counter, 1) = &H80
            ElseIf valveNumber = 7 Then
                DownLoadData(counter, 1) = &H20
            ElseIf valveNumber = 8 Then
                DownLoadData(counter, 1) = &H40

            ElseIf valveNumber = 9 Then
                DownLoadData(counter, 2) = &H2
            ElseIf valveNumber = 10 Then
                DownLoadData(counter, 2) = &H8
            ElseIf valveNumber = 11 Then
                DownLoadData(counter, 2) = &H1
            ElseIf valveNumber = 12 Then
                DownLoadData(counter, 2) = &H4
            ElseIf valveNumber = 13 Then
                DownLoadData(counter, 2) = &H20
            ElseIf valveNumber = 14 Then
                DownLoadData(counter, 2) = &H80
            ElseIf valveNumber = 15 Then
                DownLoadData(counter, 2) = &H40
            ElseIf valveNumber = 16 Then
                DownLoadData(counter, 2) = &H10

            ElseIf valveNumber = 17 Then
                DownLoadData(counter, 3) = &H80
            ElseIf valveNumber = 18 Then
                DownLoadData(counter, 3) = &H2
            ElseIf valveNumber = 19 Then
                DownLoadData(counter, 3) = &H8
            ElseIf valveNumber = 20 Then
                DownLoadData(counter, 3) = &H1
            ElseIf valveNumber = 21 Then
                DownLoadData(counter, 3) = &H4
            ElseIf valveNumber = 22 Then
                DownLoadData(counter, 3) = &H20
            ElseIf valveNumber = 23 Then
                DownLoadData(counter, 3) = &H40
            ElseIf valveNumber = 24 Then
                DownLoadData(counter, 3) = &H10

            ElseIf valveNumber = 25 Then
                DownLoadData(counter, 4) = &H40
            ElseIf valveNumber = 26 Then
                DownLoadData(counter, 4) = &H2
            ElseIf valveNumber = 27 Then
                DownLoadData(counter, 4) = &H8
            ElseIf valveNumber = 28 Then
                DownLoadData(counter, 4) = &H1
            ElseIf valveNumber = 29 Then
                DownLoadData(counter, 4) = &H4
            ElseIf valveNumber = 30 Then
                DownLoadData(counter, 4) = &H80
            ElseIf valveNumber = 31 Then
                DownLoadData(counter, 4) = &H20
            ElseIf valveNumber = 32 Then
                DownLoadData(counter, 4) = &H10
            End If

            ' A spike shown as --- stores 250 and 20, the same defaults PAUSE and the idle states
            ' use. Otherwise column 5 takes calculateVolt's code and column 6 takes the raw spike
            ' time.
            If dr1.Cells("colSpikeVolt").FormattedValue = "---" Then
                DownLoadData(counter, 5) = 250
                DownLoadData(counter, 6) = 20
            Else
                code = calculateVolt(Val(dr1.Cells("colSpikeVolt").Value))
                DownLoadData(counter, 5) = code
                DownLoadData(counter, 6) = Val(dr1.Cells("colSpikeTime").Value)
            End If
            ' Column 7 is the valve number scaled by 38.25 / 4.5, so valve 4 gives 34. Valve
            ' numbers of 31 and above store 255.
            If Val(dr1.Cells("colValve").Value) < 31 Then
                DownLoadData(counter, 7) = 38.25 * Val(dr1.Cells("colValve").Value) / 4.5
            Else
                DownLoadData(counter, 7) = 255
            End If

            ' Pressure shown as --- stores code 1, as low byte 1 and high byte 0.
            If dr1.Cells("colPressure").FormattedValue = "---" Then
                DownLoadData(counter, 8) = 1
                DownLoadData(counter, 9) = 0
            Else
                ' The entered pressure is converted to PSI, offset slightly, and fitted to a
                ' device code: a cubic below 3 PSI, a straight line from 3 PSI up. For 10 PSI:
                ' 10.12 * 35.0528 - 6.24004 = 348.49, truncated to 348.
                psi = convertPress(Val(dr1.Cells("colPressure").Value), ActiveSequenceForm.unitsPress, "PSI")
                If psi < 3 Then
                    psi += 0.15
                    code = Int(3.14077 * (psi ^ 3) - 15.1164 * (psi ^ 2) + 48.6084 * psi + 5.34311)
                Else
                    psi += 0.12
                    code = Int(35.0528 * psi - 6.24004)
                End If

                ' The settings offset is subtracted, then the code is clamped to 0..1000. An
                ' entered 0 is forced to 1 after clamping, the same code as the --- case.
                code -= My.Settings.setPOffset
                If code < 0 Then code = 0
                If code > 1000 Then code = 1000
                If Val(dr1.Cells("colPressure").Value) = 0 Then code = 1
                ' Stored as two bytes, low byte first, so 348 becomes 92 and 1.
                DownLoadData(counter, 8) = code Mod 256
                DownLoadData(counter, 9) = Int(code / 256)
            End If

            ' convertTime yields milliseconds (the tick passes the same value to
            ' TimeSpan.FromMilliseconds). The value is split into four little-endian bytes in
            ' columns 10 to 13, so 100000 ms becomes 160, 134, 1, 0.
            stepTime = convertTime(dr1.Cells("colTime").Value, ActiveSequenceForm.unitsTime)
            DownLoadData(counter, 10) = stepTime Mod 256
            stepTime = Int(stepTime / 256)
            DownLoadData(counter, 11) = stepTime Mod 256
            stepTime = Int(stepTime / 256)
            DownLoadData(counter, 12) = stepTime Mod 256
            stepTime = Int(stepTime / 256)
            DownLoadData(counter, 13) = stepTime

            ' The row Tag sets the wait type, 1 to 4, in the low four bits of column 14. PAUSE
            ' leaves the wait type at 0 but idles columns 0 to 7 as NS does, keeping the row's
            ' pressure and time.
            Select Case dr1.Tag
                Case "WAIT FOR INPUT"
                    DownLoadData(counter, 14) = 1
                Case "WAIT FOR USER"
                    DownLoadData(counter, 14) = 2
                Case "WAIT"
                    DownLoadData(counter, 14) = 3
                Case "WAIT FOR PRESS"
                    DownLoadData(counter, 14) = 4
                Case "PAUSE"
                    DownLoadData(counter, 0) = 0
                    DownLoadData(counter, 1) = 0
                    DownLoadData(counter, 2) = 0
                    DownLoadData(counter, 3) = 0
                    DownLoadData(counter, 4) = 0
                    DownLoadData(counter, 5) = 250
                    DownLoadData(counter, 6) = 20
                    DownLoadData(counter, 7) = 0
            End Select

            ' SYNC and FLUSH add flags 16 and 32 above the wait type, so And 15 below still
            ' recovers the wait type. WAIT with SYNC gives 19.
            If dr1.Cells("colSYNC").Value = "ON" Then DownLoadData(counter, 14) += 16
            If dr1.Cells("colFLUSH").Value = "ON" Then DownLoadData(counter, 14) += 32

            'set StartStep and EndStep
            If dr1.Cells(0).Tag = "START" Then ActiveSequenceForm.seqData.StartStep = counter
            ' StartStep and EndStep are 1-based step numbers, and 0 means no marker. Grid row
            ' counter - 1 is step counter.
            If dr1.Cells(0).Tag = "END" Then ActiveSequenceForm.seqData.EndStep = counter
        Next
        'assign default values to idle steps based on DFI setting
        For counter = 1 To ActiveSequenceForm.seqData.StepCount
            ' In this second pass, only steps with a nonzero wait type are rewritten by
            ' setDefaultIdleState. PAUSE and plain steps keep their encoding, and TS or any other
            ' setting value changes nothing.
            Select Case DownLoadData(counter, 14) And 15
                Case Is > 0  'idle step
                    Select Case My.Settings.setDefaultIdleState
                        ' PD zeros the outputs and pressure (columns 0 to 9) but keeps the step's
                        ' own time bytes.
                        Case "PD"
                            DownLoadData(counter, 0) = 0
                            DownLoadData(counter, 1) = 0
                            DownLoadData(counter, 2) = 0
                            DownLoadData(counter, 3) = 0
                            DownLoadData(counter, 4) = 0
                            DownLoadData(counter, 5) = 250
                            DownLoadData(counter, 6) = 20
                            DownLoadData(counter, 7) = 0
                            DownLoadData(counter, 8) = 0
                            DownLoadData(counter, 9) = 0
                        ' Because counter rises, a run of wait steps copies forward from the last
                        ' step before the run. Copying columns 0 to 13 also takes the source
                        ' step's time bytes, so only column 14 remains the step's own.
                        Case "CS"
                            'check status0 loop and loop end
                            If (STATUS0 And 32) = 32 Then
                                'status0 loop = 1
                                If counter > ActiveSequenceForm.seqData.LPStart Then
                                    ' With STATUS0 bit &H20 set, steps after LPStart copy the step
                                    ' before them, and steps at or before LPStart copy step LPEnd.
                                    ' If LPEnd is 0, that source is the all-zero row 0.
                                    For j = 0 To 13 : DownLoadData(counter, j) = DownLoadData(counter - 1, j) : Next
                                Else
                                    For j = 0 To 13 : DownLoadData(counter, j) = DownLoadData(ActiveSequenceForm.seqData.LPEnd, j) : Next
                                End If
                            Else
                                ' Without that bit, steps after StartStep copy the step before
                                ' them, and steps at or before StartStep get the PD pattern. With
                                ' StartStep 0, a wait step 1 copies the all-zero row 0, including
                                ' a spike of 0 rather than 250.
                                If counter > ActiveSequenceForm.seqData.StartStep Then
                                    For j = 0 To 13 : DownLoadData(counter, j) = DownLoadData(counter - 1, j) : Next
                                Else
                                    DownLoadData(counter, 0) = 0
                                    DownLoadData(counter, 1) = 0
                                    DownLoadData(counter, 2) = 0
                                    DownLoadData(counter, 3) = 0
                                    DownLoadData(counter, 4) = 0
                                    DownLoadData(counter, 5) = 250
                                    DownLoadData(counter, 6) = 20
                                    DownLoadData(counter, 7) = 0
                                    DownLoadData(counter, 8) = 0
                                    DownLoadData(counter, 9) = 0
                                End If
                            End If
                        ' NS idles columns 0 to 7 but keeps the step's pressure and time.
                        Case "NS"
                            DownLoadData(counter, 0) = 0
                            DownLoadData(counter, 1) = 0
                            DownLoadData(counter, 2) = 0
                            DownLoadData(counter, 3) = 0
                            DownLoadData(counter, 4) = 0
                            DownLoadData(counter, 5) = 250
                            DownLoadData(counter, 6) = 20
                            DownLoadData(counter, 7) = 0
                        Case "TS"
                    End Select
            End Select
        Next

    End Sub
    ''' <summary>
    ''' Clears STATUS0 bit &amp;H8, the bit the tick reads as running, and sends it with command
    ''' &amp;H8. A send exception shows a connection message, and the timer label is reset either
    ''' way.
    ''' </summary>
    Private Sub cmdStop_Click(sender As Object, e As System.EventArgs)
        STATUS0 = STATUS0 And &HF7
        bufferOUT(0) = &H8
        bufferOUT(1) = STATUS0
        Try
            sendOutput()
        Catch ex As Exception
            MsgBox("Octaflow is not connected. Please check USB and power chord connections.", MsgBoxStyle.Information, "Octaflow")
        End Try
        lblTimer.Text = "000"
    End Sub
    ''' <summary>
    ''' Polls shared state and refreshes the run display. The countdown is gated on lblRun.Tag,
    ''' which this tick updates later from STATUS0 bit &amp;H8, so a run or pause reaches the
    ''' countdown one tick after the status changes.
    ''' </summary>
    Private Sub tmrSequence_Tick(sender As Object, e As EventArgs) Handles tmrSequence.Tick
        ' These statics persist across ticks. rowColor holds the running row's own color so it
        ' can be restored when the step changes.
        Static rowColor As Color = Color.White
        Static timerText As String = ""
        Label3.Text = timeUnits
        lblRun.Enabled = sequenceEN And Not StopTag
        lblStop.Enabled = sequenceEN
        lblReturn.Enabled = sequenceEN
        ' On a step change, the handler redraws, updates the labels, moves the highlight and
        ' restarts the step timing. oldStep only advances for a positive step, so while
        ' currentStep is 0 after a run, this block repeats every tick.
        If currentStep <> oldStep Then
            frmPMActive.drawPS()
            lblStep.Text = currentStep
            lblStepLoop.Text = currentStep
            ' The loop label counts down at LPStart: LPCount 5 and currentLoop 2 show 4.
            If currentStep = frmPMActive.seqData.LPStart Then lblLoop.Text = frmPMActive.seqData.LPCount - currentLoop + 1

            Try
                ' The previous row gets its saved colour back before the new row's colour is
                ' saved. The bounds test skips a row index past the grid, and any exception in
                ' this block is swallowed.
                If oldStep > 0 And oldStep < frmPMActive.StepGrid.Rows.Count Then frmPMActive.StepGrid.Rows(oldStep - 1).DefaultCellStyle.BackColor = rowColor
                If currentStep > 0 Then
                    rowColor = frmPMActive.StepGrid.Rows(currentStep - 1).DefaultCellStyle.BackColor
                    frmPMActive.StepGrid.Rows(currentStep - 1).DefaultCellStyle.BackColor = Color.LightBlue
                    oldStep = currentStep
                    ' RemainingTime starts as the full step time in milliseconds.
                    RemainingTime = TimeSpan.FromMilliseconds(convertTime(frmPMActive.StepGrid.Rows(currentStep - 1).Cells("colTime").Value, frmPMActive.unitsTime))
                    frmPMActive.StepGrid.FirstDisplayedScrollingRowIndex = currentStep - 1
                End If
                ' Mono's grid does not repaint a row whose style changed.
                frmPMActive.StepGrid.Invalidate()

                ' Timing restarts from now, with no time carried over from the previous step.
                startTime = Now
                totalTime = TimeSpan.Zero
                elapsedTime = TimeSpan.Zero
            Catch ex As Exception
            End Try
        End If

        ' The sentinel overrun means the countdown is shown. It is replaced by the step's time
        ' text once the elapsed time passes the step time.
        timerText = "overrun"

        If lblRun.Tag = "play" Then
            ' Elapsed time is totalTime plus the time since startTime, and both are reset at each
            ' step change.
            elapsedTime = totalTime.Add(Now.Subtract(startTime))
            If currentStep > 0 And currentStep < frmPMActive.StepGrid.RowCount Then
                ' Past the step time, the label shows the step's time text instead of the
                ' countdown. RemainingTime keeps falling and can go negative, except on flush
                ' rows, where it stops at zero.
                If elapsedTime.TotalMilliseconds > convertTime(frmPMActive.StepGrid.Rows(currentStep - 1).Cells("colTime").Value, frmPMActive.unitsTime) Then timerText = frmPMActive.StepGrid.Rows(currentStep - 1).Cells("colTime").Value
                RemainingTime = TimeSpan.FromMilliseconds(convertTime(frmPMActive.StepGrid.Rows(currentStep - 1).Cells("colTime").Value, frmPMActive.unitsTime) - elapsedTime.TotalMilliseconds)
                If frmPMActive.StepGrid.Rows(currentStep - 1).Cells("colFlush").Value = "ON" Then
                    If RemainingTime.TotalMilliseconds < 0 Then RemainingTime = TimeSpan.Zero
                End If
            End If

            ' TRIGGER 0 shows the countdown in black. Codes 1 to 4 show a waiting message, with 1
            ' and 3 sharing the same text. Code &H8 shows the countdown in the large font, but in
            ' red.
            If TRIGGER = &H0 Then
                lblTimer.Font = timerFont1
                lblTimer.ForeColor = Color.Black
                If timerText = "overrun" Then
                    Select Case timeUnits
                        Case "MS"
                            ' Format #000 pads to at least three digits, so 7 seconds shows 007.
                            lblTimer.Text = Format(RemainingTime.TotalMilliseconds, "#000")
                        Case "SEC"
                            lblTimer.Text = Format(RemainingTime.TotalSeconds, "#000")
                        Case "MIN"
                            lblTimer.Text = Format(RemainingTime.TotalMinutes, "#000")
                    End Select
                Else
                    lblTimer.Text = timerText
                End If

            Else
                lblTimer.Font = timerFont2
                lblTimer.ForeColor = Color.FromArgb(255, 50, 50)
                Select Case TRIGGER
                    Case &H1 : lblTimer.Text = "Waiting for trigger..."
                    Case &H2 : lblTimer.Text = "Waiting for user (F10)..."
                    Case &H3 : lblTimer.Text = "Waiting for trigger..."
                    Case &H4 : lblTimer.Text = "Waiting for pressure..."
                    Case &H8
                        lblTimer.Font = timerFont1
                        Select Case timeUnits
                            Case "MS"
                                lblTimer.Text = Format(RemainingTime.TotalMilliseconds, "#000")
                            Case "SEC"
                                lblTimer.Text = Format(RemainingTime.TotalSeconds, "#000")
                            Case "MIN"
                                lblTimer.Text = Format(RemainingTime.TotalMinutes, "#000")
                        End Select
                End Select
            End If
        End If


        ' STATUS0 bit &H8 is the running state. The image and tooltip are swapped only when the
        ' tag changes, not on every tick.
        If (STATUS0 And &H8) = &H8 Then
            If lblRun.Tag <> "play" Then
                lblRun.Tag = "play"
                lblRun.Image = New System.Drawing.Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("OctaflowII64.pause32.bmp"))
                lblruntip.SetToolTip(lblRun, "Pause Sequence")
            End If
        Else
            If lblRun.Tag <> "pause" Then
                lblRun.Tag = "pause"
                lblRun.Image = My.Resources.ResourceManager.GetObject("run32")
                lblruntip.SetToolTip(lblRun, "Run Sequence")
            End If
        End If

        ' STATUS1 bit &H8 lights SYNC. Bits &H10, &H20, &H40, &H1 and &H2 of valves(0) light F,
        ' A1, A2, A3 and A4.
        If (STATUS1 And &H8) = &H8 Then
            lblSYNC.BackColor = Color.CornflowerBlue
            lblSYNC.ForeColor = Color.White
        Else
            lblSYNC.BackColor = Color.Gainsboro
            lblSYNC.ForeColor = Color.Gray
        End If
        If (valves(0) And &H10) = &H10 Then
            lblF.BackColor = Color.CornflowerBlue
            lblF.ForeColor = Color.White
        Else
            lblF.BackColor = Color.Gainsboro
            lblF.ForeColor = Color.Gray
        End If
        If (valves(0) And &H20) = &H20 Then
            lblA1.BackColor = Color.CornflowerBlue
            lblA1.ForeColor = Color.White
        Else
            lblA1.BackColor = Color.Gainsboro
            lblA1.ForeColor = Color.Gray
        End If
        If (valves(0) And &H40) = &H40 Then
            lblA2.BackColor = Color.CornflowerBlue
            lblA2.ForeColor = Color.White
        Else
            lblA2.BackColor = Color.Gainsboro
            lblA2.ForeColor = Color.Gray
        End If
        If (valves(0) And &H1) = &H1 Then
            lblA3.BackColor = Color.CornflowerBlue
            lblA3.ForeColor = Color.White
        Else
            lblA3.BackColor = Color.Gainsboro
            lblA3.ForeColor = Color.Gray
        End If
        If (valves(0) And &H2) = &H2 Then
            lblA4.BackColor = Color.CornflowerBlue
            lblA4.ForeColor = Color.White
        Else
            lblA4.BackColor = Color.Gainsboro
            lblA4.ForeColor = Color.Gray
        End If

        ' With no current step, the labels show the step a run would start from (StartStep, or 1
        ' if none is marked), and the timer shows 000 in every unit.
        If currentStep = 0 Then
            If frmPMActive.seqData.StartStep = 0 Then
                lblStep.Text = "1"
                lblStepLoop.Text = "1"
            Else
                lblStep.Text = frmPMActive.seqData.StartStep
                lblStepLoop.Text = frmPMActive.seqData.StartStep
            End If
            Select Case timeUnits
                Case "MS"
                    lblTimer.Text = "000"
                Case "SEC"
                    lblTimer.Text = "000"
                Case "MIN"
                    lblTimer.Text = "000"
            End Select
        End If

        ' Bit 0 of STATUS1 is cleared before the reply is sent, so the reset runs once per
        ' request. sendOutput itself ignores a failed send.
        If (STATUS1 And 1) = 1 Then
            STATUS1 = STATUS1 And &HFE
            ' The reset returns to StartStep and loop 1, then echoes both status bytes with
            ' command &H1.
            currentStep = frmPMActive.seqData.StartStep
            currentLoop = 1
            lblLoop.Text = "1"
            bufferOUT(0) = &H1
            bufferOUT(1) = STATUS0
            bufferOUT(2) = STATUS1
            sendOutput()
        End If
    End Sub

    ''' <summary>
    ''' Sends the same stop as cmdStop_Click, ignoring any send failure, before exiting.
    ''' </summary>
    Private Sub mnuExit_Click(sender As Object, e As System.EventArgs) Handles mnuExit.Click
        STATUS0 = STATUS0 And &HF7
        bufferOUT(0) = &H8
        bufferOUT(1) = STATUS0
        Try
            sendOutput()
        Catch ex As Exception
        End Try
        Application.Exit()
    End Sub
    ''' <summary>
    ''' An Untitled child only opens the save dialog here. Any other child is written to the path
    ''' held in setLastFileUsed.
    ''' </summary>
    Private Sub mnuSave_Click(sender As Object, e As EventArgs) Handles mnuSave.Click
        If Me.ActiveMdiChild Is Nothing Then Exit Sub
        If Me.ActiveMdiChild.Text.Contains("Untitled") Then
            SaveDialog.Filter = "Octaflow Project (*.oct)|*.oct"
            SaveDialog.FileName = ""
            SaveDialog.ShowDialog(Me)
        Else
            saveProject(My.Settings.setLastFileUsed)
        End If
    End Sub

    ''' <summary>
    ''' The dialog opens with the last used file preselected.
    ''' </summary>
    Private Sub mnuOpen_Click(sender As Object, e As EventArgs) Handles mnuOpen.Click
        OpenDialog.Title = "Open Project"
        OpenDialog.Filter = "Octaflow Project (*.oct)|*.oct"
        OpenDialog.FileName = My.Settings.setLastFileUsed
        OpenDialog.ShowDialog(Me)
    End Sub

End Class
