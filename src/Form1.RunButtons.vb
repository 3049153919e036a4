' Runs the main window's manual and sequence controls. It cycles the pressure display unit, starts
' and stops a timed clean run, switches pressure on and off, and reads a clean duration. It also
' pauses, stops, returns and downloads a valve sequence on the device. Device commands go out
' through bufferOUT and sendOutput, and the status byte STATUS0 keeps the running flag in bit 3.
' lblRun.Tag ("play"/"pause"), StopTag, startTime and totalTime carry run state between handlers.
' Stop sets StopTag and offers a start step, Download reads that step before downloading, and
' Return sends the device back to step 1.
Imports System.Reflection

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Cycles the pressure unit PSI → mmHg → mbar → kPa → PSI. lbl6's text names the current unit.
    ''' Each branch converts every shown pressure from the old unit to the new one and writes it as
    ''' two-decimal text. Because each pass rounds to two decimals, a full cycle can differ slightly
    ''' from the starting value.
    ''' </summary>
    Private Sub P1Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P1Button.Click

        Dim frmPchild As ValveSequenceForm
        ' ActiveMdiChild is Nothing when no sequence window is open, and each use of frmPchild
        ' below is guarded for that case. With no window open, only this form's own fields are
        ' converted.
        frmPchild = ActiveMdiChild

        ' An exception stops the conversion at the point where it happened, and the empty Catch
        ' discards it without a message.
        Try
            ' If lbl6 holds any text other than the four units, no case matches and nothing
            ' changes.
            Dim curPress As String = Me.lbl6.Text
            Select Case curPress
                Case "(PSI)"
                    If Not frmPchild Is Nothing Then frmPchild.unitsPress = "mmHg"
                    Me.lbl6.Text = "(mmHg)"
                    If Not frmPchild Is Nothing Then frmPchild.StepGrid.Columns("colPressure").HeaderText = "Pressure (mmHg)"
                    ' pressUnits is the unit the clean-run and pressure buttons convert from
                    ' before they send a pressure to the device in PSI.
                    pressUnits = "mmHg"
                    If Not frmPchild Is Nothing Then
                        frmPchild.Label3.Text = "Pressure (mmHg)"
                        ' Val reads only the leading number of the text, so empty or non-numeric
                        ' text converts as 0.
                        frmPchild.txtP.Text = Format(Calculations.convertPress(Val(frmPchild.txtP.Text), "PSI", pressUnits), "#0.00")
                    End If
                    Me.lblPress.Text = Format(Calculations.convertPress(Val(Me.lblPress.Text), "PSI", pressUnits), "#0.00")
                    Me.TxtPressSet.Text = Format(Calculations.convertPress(Val(Me.TxtPressSet.Text), "PSI", pressUnits), "#0.00")
                    If Not frmPchild Is Nothing Then
                        ' The loop stops at RowCount - 2, leaving out the grid's last row, the
                        ' same row that StepCount leaves out elsewhere.
                        For i As Int32 = 0 To frmPchild.StepGrid.RowCount - 2
                            frmPchild.StepGrid.Rows(i).Cells("colPressure").Value = Format(Calculations.convertPress(Val(frmPchild.StepGrid.Rows(i).Cells("colPressure").Value), "PSI", pressUnits), "#0.00")
                        Next
                    End If

                ' Same steps as the PSI case, converting from mmHg to mbar.
                Case "(mmHg)" ' change press units to mbar
                    If Not frmPchild Is Nothing Then frmPchild.unitsPress = "mbar"
                    Me.lbl6.Text = "(mbar)"
                    If Not frmPchild Is Nothing Then frmPchild.StepGrid.Columns("colPressure").HeaderText = "Pressure (mbar)"
                    pressUnits = "mbar"
                    If Not frmPchild Is Nothing Then
                        frmPchild.Label3.Text = "Pressure (mbar)"
                        frmPchild.txtP.Text = Format(Calculations.convertPress(Val(frmPchild.txtP.Text), "mmHg", pressUnits), "#0.00")
                    End If
                    Me.lblPress.Text = Format(Calculations.convertPress(Val(Me.lblPress.Text), "mmHg", pressUnits), "#0.00")
                    Me.TxtPressSet.Text = Format(Calculations.convertPress(Val(Me.TxtPressSet.Text), "mmHg", pressUnits), "#0.00")
                    If Not frmPchild Is Nothing Then
                        For i As Int32 = 0 To frmPchild.StepGrid.RowCount - 2
                            frmPchild.StepGrid.Rows(i).Cells("colPressure").Value = Format(Calculations.convertPress(Val(frmPchild.StepGrid.Rows(i).Cells("colPressure").Value), "mmHg", pressUnits), "#0.00")
                        Next
                    End If


                ' Same steps, converting from mbar to kPa.
                Case "(mbar)" 'change press units to kPa
                    If Not frmPchild Is Nothing Then frmPchild.unitsPress = "kPa"
                    Me.lbl6.Text = "(kPa)"
                    If Not frmPchild Is Nothing Then frmPchild.StepGrid.Columns("colPressure").HeaderText = "Pressure (kPa)"
                    pressUnits = "kPa"
                    If Not frmPchild Is Nothing Then
                        frmPchild.Label3.Text = "Pressure (kPa)"
                        frmPchild.txtP.Text = Format(Calculations.convertPress(Val(frmPchild.txtP.Text), "mbar", pressUnits), "#0.00")
                    End If
                    Me.lblPress.Text = Format(Calculations.convertPress(Val(Me.lblPress.Text), "mbar", pressUnits), "#0.00")
                    Me.TxtPressSet.Text = Format(Calculations.convertPress(Val(Me.TxtPressSet.Text), "mbar", pressUnits), "#0.00")
                    If Not frmPchild Is Nothing Then

                        For i As Int32 = 0 To frmPchild.StepGrid.RowCount - 2
                            frmPchild.StepGrid.Rows(i).Cells("colPressure").Value = Format(Calculations.convertPress(Val(frmPchild.StepGrid.Rows(i).Cells("colPressure").Value), "mbar", pressUnits), "#0.00")
                        Next
                    End If

                ' Same steps, converting from kPa back to PSI, which closes the cycle.
                Case "(kPa)" 'change press units to PSI
                    If Not frmPchild Is Nothing Then frmPchild.unitsPress = "PSI"
                    Me.lbl6.Text = "(PSI)"
                    If Not frmPchild Is Nothing Then frmPchild.StepGrid.Columns("colPressure").HeaderText = "Pressure (PSI)"
                    pressUnits = "PSI"
                    If Not frmPchild Is Nothing Then
                        frmPchild.Label3.Text = "Pressure (PSI)"
                        frmPchild.txtP.Text = Format(Calculations.convertPress(Val(frmPchild.txtP.Text), "kPa", pressUnits), "#0.00")
                    End If
                    Me.lblPress.Text = Format(Calculations.convertPress(Val(Me.lblPress.Text), "kPa", pressUnits), "#0.00")
                    Me.TxtPressSet.Text = Format(Calculations.convertPress(Val(Me.TxtPressSet.Text), "kPa", pressUnits), "#0.00")
                    If Not frmPchild Is Nothing Then
                        For i As Int32 = 0 To frmPchild.StepGrid.RowCount - 2

                            frmPchild.StepGrid.Rows(i).Cells("colPressure").Value = Format(Calculations.convertPress(Val(frmPchild.StepGrid.Rows(i).Cells("colPressure").Value), "kPa", pressUnits), "#0.00")
                        Next
                    End If

            End Select


        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Toggles the flow unit between uL/min and mL/min on the active sequence window. Only the
    ''' labels and the unit name change; the flow values are not converted. Any lbl7 text other than
    ''' "(uL/min)" switches to uL/min. Nothing happens when no sequence window is open.
    ''' </summary>
    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim frmPchild As ValveSequenceForm
        frmPchild = ActiveMdiChild
        If Not frmPchild Is Nothing Then
            If Me.lbl7.Text = "(uL/min)" Then
                frmPchild.unitsFlow = "mL/min"
                Me.lbl7.Text = "Flow (mL/min)"
                frmPchild.StepGrid.Columns("colFlow").HeaderText = "Flow (mL/min)"
            Else
                frmPchild.unitsFlow = "uL/min"
                Me.lbl7.Text = "(uL/min)"
                frmPchild.StepGrid.Columns("colFlow").HeaderText = "Flow (uL/min)"
            End If
        End If
    End Sub
    Private Sub cmbTS_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim frmPchild As ValveSequenceForm
        frmPchild = ActiveMdiChild

    End Sub
    ''' <summary>
    ''' Toggles a clean run on the button's own text. START enables Timer1 and pressure updates and
    ''' sends the setpoint. STOP re-enables editing of the duration and sends pressure 0. Both
    ''' branches send the current valve selections.
    ''' </summary>
    Private Sub cmdCleanRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCleanRun.Click

        Dim tmpPress As Single

        If cmdCleanRun.Text = "START" Then
            cmdCleanRun.Text = "STOP"
            cmdCleanRun.BackColor = System.Drawing.Color.Red
            txtClean.ReadOnly = True
            ' The device takes pressure in PSI. For example, a setpoint typed while the display
            ' unit is kPa is converted from kPa before it is sent.
            tmpPress = Calculations.convertPress(Val(TxtPressSet.Text), pressUnits, "PSI")
            Timer1.Enabled = True
            pressUpdateEnable = True

        Else
            cmdCleanRun.Text = "START"
            cmdCleanRun.BackColor = System.Drawing.Color.YellowGreen
            txtClean.ReadOnly = False
            tmpPress = 0
            Timer1.Enabled = False
            pressUpdateEnable = False
        End If

        ' Both branches end here, so stopping sends the same supply, hold and step valve values
        ' with pressure 0.
        manualUpdate(Val(SupplyValveComboBox.Text), Val(HoldValveComboBox.Text), Val(StepComboBox.Text), tmpPress)

    End Sub
    ''' <summary>
    ''' Switches manual pressure using cmdPress.Tag as the state. Any tag other than "off" counts as
    ''' on and is handled as a switch-off. The setpoint is converted to PSI once, before the branch.
    ''' </summary>
    Private Sub cmdPress_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPress.Click

        Dim tmpPress As Single

        tmpPress = Calculations.convertPress(Val(TxtPressSet.Text), pressUnits, "PSI")

        ' The icons come from resources embedded in the executing assembly.
        If cmdPress.Tag = "off" Then 'switch on
            cmdPress.Tag = "on"
            cmdPress.Image = New Bitmap(Assembly.GetExecutingAssembly().GetManifestResourceStream("OctaflowII64.pressure2.png"))
            cmdPress.ToolTipText = "Pressure ON"
            manualUpdate(Val(SupplyValveComboBox.Text), Val(HoldValveComboBox.Text), Val(StepComboBox.Text), tmpPress)

        Else 'switch off
            cmdPress.Tag = "off"
            cmdPress.Image = New Bitmap(Assembly.GetExecutingAssembly().GetManifestResourceStream("OctaflowII64.pressure.png"))
            cmdPress.ToolTipText = "Pressure OFF"

            ' Only when valveCount is 0 or less does switching off send pressure 0. Otherwise the
            ' converted setpoint is sent again with the same valves.
            If valveCount > 0 Then    'turn off pressure but leave steering valves open at last set %
                manualUpdate(Val(SupplyValveComboBox.Text), Val(HoldValveComboBox.Text), Val(StepComboBox.Text), tmpPress)
            Else    'turn off pressure but close steering valves
                manualUpdate(Val(SupplyValveComboBox.Text), Val(HoldValveComboBox.Text), Val(StepComboBox.Text), 0)

            End If

        End If


    End Sub
    Private Sub txtClean_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtClean.Click


    End Sub
    ''' <summary>
    ''' Reads a clean duration typed as hours:minutes:seconds when Enter is pressed. Any other key
    ''' leaves the text and the settings as they were.
    ''' </summary>
    Private Sub txtClean_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtClean.KeyDown

        If e.KeyCode <> Keys.Return Then Exit Sub
        'hours:minutes:seconds

        Dim c1 As Integer
        Dim c2 As Integer

        'find colons location
        c1 = txtClean.Text.IndexOf(":")
        c2 = txtClean.Text.LastIndexOf(":")
        ' The text needs two colons; with none or one (c1 = c2) the duration is left as it was.
        If c1 = c2 Then Exit Sub

        ' For example, "1:30:05" gives c1 = 1 and c2 = 4, so SEC is "05" → 5, MIN is the two
        ' characters at index 2 ("30") and HRS is "1". With extra colons, as in "1:2:3:4", MIN
        ' becomes "2:3" and Val reads only 2.
        SEC = Val(Trim(txtClean.Text.Substring((c2 + 1))))
        MIN = Val(Trim(txtClean.Text.Substring((c1 + 1), (c2 - c1 - 1))))
        ' Non-numeric parts become 0 through Val.
        HRS = Val(Trim(txtClean.Text.Substring(0, c1)))

        ' The parsed parts are stored in the user settings as well as in the SEC/MIN/HRS fields.
        My.Settings.setCleanSEC = SEC
        My.Settings.setCleanMIN = MIN
        My.Settings.setCleanHRS = HRS

    End Sub
    ''' <summary>
    ''' Toggles run and pause on the device. lblRun.Tag holds the state this click leaves. MouseDown
    ''' runs before Click and reads the tag first, so it has already shown the icon for the new
    ''' state.
    ''' </summary>
    Private Sub lblRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblRun.Click

        If lblRun.Tag = "pause" Then  'line is paused therefore hit run button
            ' OR with &B1000 sets only bit 3, and the other status bits are kept.
            STATUS0 = STATUS0 Or &B1000 ' bit3 running(0=nonrunning; 1=running)
            startTime = Now
            lblRun.Tag = "play"

        Else  'line is running. hit pause
            STATUS0 = STATUS0 And &B11110111 ' bit3 running(0=nonrunning; 1=running)
            ' totalTime adds up only the intervals that ran. For example, running from 10:00:00 to
            ' 10:05:00 and then pausing adds 5 minutes. The next run restarts startTime.
            totalTime = totalTime.Add(Now.Subtract(startTime))
            lblRun.Tag = "pause"
        End If

        ' Command byte &H1 followed by the two status bytes. The local state above has already
        ' changed even if sending fails and the message is shown.
        bufferOUT(0) = &H1
        bufferOUT(1) = STATUS0
        bufferOUT(2) = STATUS1

        Try
            sendOutput()

        Catch
            MsgBox("Octaflow is not connected. Please check USB and power chord connections.", MsgBoxStyle.Information, "Octaflow")
        End Try


    End Sub
    Private Sub lblStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblStop.Click
        ' If currentStep is above StepCount, no branch below matches and step_num keeps its
        ' default of 0.
        Dim step_num As Int32

        Dim frmPchild As ValveSequenceForm
        frmPchild = ActiveMdiChild
        ' With no active sequence window the run stops all the same, on the window the run display
        ' follows.
        If frmPchild Is Nothing Then frmPchild = frmPMActive

        ' StepCount leaves out the last grid row.
        frmPchild.seqData.StepCount = frmPchild.StepGrid.RowCount() - 1

        'Pause Run
        STATUS0 = STATUS0 And &B11110111 ' bit3 running(0=nonrunning; 1=running)
        ' A pause has already added the interval that ran.
        If lblRun.Tag = "play" Then totalTime = totalTime.Add(Now.Subtract(startTime))
        ' Sends the same three-byte status command as lblRun_Click, with the running bit cleared.
        bufferOUT(0) = &H1
        bufferOUT(1) = STATUS0
        bufferOUT(2) = STATUS1
        lblRun.Tag = "pause"
        ' StopTag makes the next lblDownload_Click read the start step from TxtStartStep.
        StopTag = True

        Try
            sendOutput()
        Catch
            MsgBox("Octaflow is not connected. Please check USB and power chord connections.", MsgBoxStyle.Information, "Octaflow")

        End Try

        'clear run timer
        lblTimer.Text = "000"

        ' Asks the user for a new start step, which lblDownload_Click then reads.
        lblStartStep.Text = "1.Select New Start Step :" & Environment.NewLine & "2.Click Download to Start"
        TxtStartStep.Enabled = True
        lblRun.Enabled = False

        'Calculates which step is the next to be run and writes this step into textbox
        If currentStep <= 1 Then  'Before run or First step running
            ' StartStep is the step number that GridToStepCode found marked, or 0 for none.
            If frmPchild.seqData.StartStep = 0 Then
                ' Before the run, or on step 1, the offer is the marked start step, or step 1 if
                ' none is marked.
                step_num = 1
            Else
                step_num = CInt(frmPchild.seqData.StartStep)

            End If
        ElseIf currentStep < frmPchild.seqData.StepCount Then  'If steps still remain to be completed
            ' For example, if currentStep is 3 of StepCount 5, step 4 is offered. If currentStep
            ' is 5 of 5, step 5 is offered again.
            step_num = currentStep + 1
        ElseIf currentStep = frmPchild.seqData.StepCount Then  'On the last step of Run
            step_num = currentStep

        End If

        TxtStartStep.Text = step_num.ToString
        TxtStartStep.Visible = True
        lblStartStep.Visible = True

        'Turn off all valves
        turnValvesOff()
    End Sub
    ''' <summary>
    ''' Sends the device back to step 1 and resets the run display, the timers, StopTag and manual
    ''' pressure. currentStep is one-based, so step 3 recolours grid row index 2. The outer Catch
    ''' discards any exception without a message.
    ''' </summary>
    Private Sub lblReturn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblReturn.Click

        Try

            'check if currentStep has completed (reset previous current step back to white background - i.e. finished)
            If currentStep > 0 Then
                ' The row is set to white first. The Select below then gives tagged rows their
                ' category colours, and untagged rows stay white.
                frmPMActive.StepGrid.Rows(currentStep - 1).DefaultCellStyle.BackColor = Color.White

                Select Case frmPMActive.StepGrid.Rows(currentStep - 1).Tag
                    Case "ALT 1", "ALT 2", "ALT 3", "ALT 4"
                        frmPMActive.StepGrid.Rows(currentStep - 1).DefaultCellStyle.BackColor = Color.FromArgb(255, 240, 240, 180)
                        frmPMActive.StepGrid.Rows(currentStep - 1).DefaultCellStyle.ForeColor = Color.Brown
                    Case "FLUSH"
                        frmPMActive.StepGrid.Rows(currentStep - 1).DefaultCellStyle.BackColor = Color.FromArgb(255, 210, 245, 255)
                        frmPMActive.StepGrid.Rows(currentStep - 1).DefaultCellStyle.ForeColor = Color.FromArgb(255, 80, 100, 255)
                    Case "PAUSE"
                        frmPMActive.StepGrid.Rows(currentStep - 1).DefaultCellStyle.BackColor = Color.Pink
                        frmPMActive.StepGrid.Rows(currentStep - 1).DefaultCellStyle.ForeColor = Color.Red
                    Case "WAIT", "WAIT FOR INPUT", "WAIT FOR USER", "WAIT FOR PRESS"
                        frmPMActive.StepGrid.Rows(currentStep - 1).DefaultCellStyle.BackColor = Color.Pink
                        frmPMActive.StepGrid.Rows(currentStep - 1).DefaultCellStyle.ForeColor = Color.Red
                    Case Else
                        frmPMActive.StepGrid.Rows(currentStep - 1).DefaultCellStyle.BackColor = Color.White
                End Select
            End If

            STATUS0 = STATUS0 And &B11110111   'switch off run - bit 2
            ' Only bytes 0 and 1 are set here, so bufferOUT(2) still holds whatever it held from
            ' the last command.
            bufferOUT(0) = &H8  ' go to step 1
            bufferOUT(1) = STATUS0
            Try
                sendOutput()

            Catch
                MsgBox("Octaflow is not connected. Please check USB and power chord connections.", MsgBoxStyle.Information, "Octaflow")

            End Try


            lblRun.Tag = "pause"
            lblRun.Image = New Bitmap(Assembly.GetExecutingAssembly().GetManifestResourceStream("OctaflowII64.run32.bmp"))
            lblTimer.Text = "000"
            totalTime = TimeSpan.Zero

            TxtStartStep.Enabled = False
            lblStartStep.Visible = False
            TxtStartStep.Visible = False
            StopTag = False

            'allow user to manually turn on/off the press
            cmdPress.Tag = "off"
            cmdPress.Image = New Bitmap(Assembly.GetExecutingAssembly().GetManifestResourceStream("OctaflowII64.pressure.png"))
            cmdPress.ToolTipText = "Pressure OFF"

            'reset QMP valves to off
            manualUpdate(Val(SupplyValveComboBox.Text), Val(HoldValveComboBox.Text), Val(StepComboBox.Text), 0)
            ' oldStep is cleared here, as lblDownload_Click also does.
            oldStep = Nothing
        Catch
        End Try

    End Sub
    ''' <summary>
    ''' Downloads the active sequence. After a stop, it first moves the START marker to the step
    ''' typed in TxtStartStep. Otherwise it only clears the row shading. Then it checks the grid
    ''' and, if there are no errors, converts and downloads the steps.
    ''' </summary>
    Private Sub lblDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDownload.Click

        ' ActiveSequenceForm is the form field that the calls after the Try also use.
        ActiveSequenceForm = ActiveMdiChild

        Try
            'if lblStop has been pressed (STOPTAG=True) then
            If Me.StopTag = True Then
                'Identify Start Step if changed from last sequence start step
                CurrentStartStep = Convert.ToInt32(TxtStartStep.Text) - 1


                ' CurrentStartStep is zero-based, so typed 4 gives index 3. Non-numeric text, or a
                ' step past the grid, throws, and the Catch reports it without downloading.
                For row As Int32 = 0 To ActiveSequenceForm.StepGrid.RowCount - 1

                    'delete existing Start Step code and clear background colours
                    If ActiveSequenceForm.StepGrid.Rows(row).Cells(0).Tag = "START" Then ActiveSequenceForm.StepGrid.Rows(row).Cells("colSTEP").Tag = ""
                    ' Every row, including the last one, is reset to black on white before the new
                    ' start step is marked.
                    ActiveSequenceForm.StepGrid.Rows(row).DefaultCellStyle.BackColor = Color.White
                    ActiveSequenceForm.StepGrid.Rows(row).DefaultCellStyle.ForeColor = Color.Black


                Next

                'ASSIGN START STEP AS CurrentStartStep and define text on Context Menu Strip
                If CurrentStartStep > 0 Then
                    ' Only an index above 0 is tagged. Typing 1 gives index 0, so no row carries
                    ' the START tag.
                    ActiveSequenceForm.StepGrid.Rows(CurrentStartStep).Cells("colSTEP").Tag = "START"
                    ActiveSequenceForm.seqData.StartStep = CurrentStartStep
                    PreviousStartStep = CurrentStartStep
                    ActiveSequenceForm.mnuStartStep.Text = "Remove Start Step"
                End If

                TxtStartStep.Enabled = False
                lblStartStep.Visible = False
                TxtStartStep.Visible = False
                cmdSave.Enabled = True

                ' sequenceEN is cleared here and again after the Try, whichever branch ran.
                sequenceEN = False

            Else
                'If Start is NOT selected clear all background shading 
                If ActiveSequenceForm.StepGrid.RowCount > 1 Then   'if sq containes no steps do not loop
                    'sq contains at least 1 step
                    For i As Int32 = 0 To ActiveSequenceForm.StepGrid.RowCount - 2

                        ActiveSequenceForm.StepGrid.Rows(i).DefaultCellStyle.BackColor = Color.White
                        ActiveSequenceForm.StepGrid.Rows(i).DefaultCellStyle.ForeColor = Color.Black
                    Next i
                End If
            End If

            'redraw current grid
            ActiveSequenceForm.drawGrid()

        Catch ex As Exception
            ' A failure after a stop shows the start-step message and ends the download. Any other
            ' exception is ignored, and the download continues.
            If StopTag Then
                MsgBox("Check start step." & vbNewLine & "Start step must be a step of the sequence.", MsgBoxStyle.Information, "Octaflow")
                Exit Sub
            End If

        End Try


        ' The run state is reset to a fresh start before the grid is checked.
        StopTag = False
        lblTimer.Text = "000"
        totalTime = TimeSpan.Zero
        sequenceEN = False

        'allow user to manually turn on/off the press
        cmdPress.Tag = "off"
        cmdPress.Image = My.Resources.pressure
        cmdPress.ToolTipText = "Pressure OFF"
        oldStep = Nothing
        'Checks all cells are filled with valid data - returns "gridError" = True if not
        checkErrors()

        ' checkErrors sets gridError, and nothing is sent while it is True. startDownload passes
        ' the seqData fields, so it must run after GridToStepCode has set them.
        If Not gridError Then


            'turn off all valves (not the QMP)
            turnValvesOff()

            'Download Sequence steps from ValveSequenceForm.seqData and write into BufferOUT(20 to 40)
            GridToStepCode()

            'Start download
            USB.startDownload(ActiveSequenceForm.seqData.StepCount, ActiveSequenceForm.seqData.StartStep, ActiveSequenceForm.seqData.EndStep, ActiveSequenceForm.seqData.LPCount, ActiveSequenceForm.seqData.LPStart, ActiveSequenceForm.seqData.LPEnd)

        End If

    End Sub
    ''' <summary>
    ''' Shows the icon and tooltip for the state this press leads to. A "pause" tag shows the pause
    ''' icon because the Click that follows starts the run.
    ''' </summary>
    Private Sub lblRun_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblRun.MouseDown

        If lblRun.Tag = "pause" Then  'line is paused therefore hit run button
            lblRun.Image = New Bitmap(Assembly.GetExecutingAssembly().GetManifestResourceStream("OctaflowII64.pause32.bmp"))
            lblruntip.SetToolTip(lblRun, "Pause Sequence")
        Else
            lblRun.Image = My.Resources.run32
            lblruntip.SetToolTip(lblRun, "Run Sequence")
        End If

    End Sub
    ''' <summary>
    ''' Stop's pressed icon. MouseUp restores the normal one.
    ''' </summary>
    Private Sub lblStop_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblStop.MouseDown
        Me.lblStop.Image = New Bitmap(Assembly.GetExecutingAssembly().GetManifestResourceStream("OctaflowII64.stop32Q.bmp"))
    End Sub
    Private Sub lblStop_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblStop.MouseUp
        Me.lblStop.Image = New Bitmap(Assembly.GetExecutingAssembly().GetManifestResourceStream("OctaflowII64.stop32.bmp"))
    End Sub
    ''' <summary>
    ''' Download's pressed and released icons, swapped the same way as Stop's.
    ''' </summary>
    Private Sub lblDownload_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblDownload.MouseDown
        Me.lblDownload.Image = New Bitmap(Assembly.GetExecutingAssembly().GetManifestResourceStream("OctaflowII64.dl3B.bmp"))
    End Sub
    Private Sub lblDownload_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblDownload.MouseUp
        Me.lblDownload.Image = New Bitmap(Assembly.GetExecutingAssembly().GetManifestResourceStream("OctaflowII64.dl3.bmp"))
    End Sub
    ''' <summary>
    ''' Return's pressed and released icons, swapped the same way.
    ''' </summary>
    Private Sub lblReturn_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblReturn.MouseDown
        Me.lblReturn.Image = New Bitmap(Assembly.GetExecutingAssembly().GetManifestResourceStream("OctaflowII64.fastforward32Q.bmp"))
    End Sub
    Private Sub lblReturn_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblReturn.MouseUp
        Me.lblReturn.Image = New Bitmap(Assembly.GetExecutingAssembly().GetManifestResourceStream("OctaflowII64.fastforward32a.bmp"))
    End Sub
    Private Sub ValveButton11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ValveButton11.Click

    End Sub


End Class
