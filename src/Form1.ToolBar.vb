' Handles the main form's tool bar and its pressure controls. The knob and the spinner only change
' the pressure text, in the current display units. Releasing the knob reads that text back, turns
' it into a device code and sends it. The SYNC, TRG and LOOP buttons each flip one bit of STATUS0
' and send both status bytes. The accessory valve buttons, clean mode and its countdown timer all
' go through manualUpdate, and every device message is built in bufferOUT before sendOutput is
' called. The knob's off-screen bitmap and panel graphics are created in Form1_Shown, and the knob
' can only be drawn after that has run.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub KnobPanel_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles KnobPanel.MouseMove
        ' Keeps its value between events and starts at 0. It is only updated while the left button
        ' is held, so the first move of a new drag is compared with the angle where the last drag
        ' ended, and that move can count as one step either way.
        Static PreviousKnobAngle As Single = 0.0
        Dim PressValue As Single
        Dim KnobDotX, KnobDotY As Integer

        ' Reloaded on every event, so values typed or set by the arrows are picked up.
        PressValue = convertPress(Val(TxtPressSet.Text), pressUnits, "PSI")
        ' This is set on every move over the panel, even when no button is held and nothing
        ' changes.
        pressChangedByKnobArrow = True

        ' Each move event changes the pressure by one fixed step of 0.05 PSI, however far the
        ' pointer moved. A larger angle means clockwise; an equal angle changes nothing. The 0.2
        ' and 5.5 radian tests treat a jump across the zero line as a small step: from 6.2 to 0.1
        ' counts as clockwise, and from 0.1 to 6.2 counts as counter-clockwise.
        If (e.Button = Windows.Forms.MouseButtons.Left) Then

            ' The Y difference is taken from the centre to the pointer, because screen Y grows
            ' downward, and the result is negated. This gives an angle that runs clockwise from
            ' the right-hand side. A pointer straight below the centre gives atan2(negative, 0) =
            ' -π/2, negated to π/2, and Cos/Sin then place the dot below the centre.
            Dim Angle As Single = -Math.Atan2(KnobPanel.ClientSize.Height / 2 - _
                e.Y, e.X - KnobPanel.ClientSize.Width / 2)

            ' correct negative value
            If Angle < 0 Then Angle += 2 * Math.PI

            ' check direction
            If (Angle > PreviousKnobAngle And Not (PreviousKnobAngle < 0.2 And Angle > 5.5)) Or (PreviousKnobAngle > 5.5 And Angle < 0.2) Then
                ' CW
                PressValue += 0.05
            ElseIf Angle < PreviousKnobAngle Or (PreviousKnobAngle < 0.2 And Angle > 5.5) Then
                ' CCW
                PressValue -= 0.05
                ' Only a counter-clockwise step can go below zero. The upper limit is kept by the
                ' range test that follows, not here.
                If PressValue < 0.0 Then PressValue = 0.0
            End If

            ' This is stored before the range test, so the direction check stays in step with the
            ' pointer even when the value is not shown.
            PreviousKnobAngle = Angle

            ' A value that reaches 0 or 30 PSI is neither drawn nor written back. The text keeps
            ' the last value inside the range, and the next event re-reads that value. For
            ' example, 29.97 PSI plus 0.05 gives 30.02, so the text stays at 29.97.
            If PressValue > 0.0 And PressValue < 30.0 Then
                ' The background is redrawn first to erase the previous dot. The 82 by 82 size is
                ' fixed, not taken from the panel.
                KnobBufferGraphics.DrawImage(Me.KnobPanel.BackgroundImage, 0, 0, 82, 82) ' background
                ' The dot is 32 pixels from the centre along the angle. The 3 pixel offset centres
                ' the 7 pixel ellipse on that point. Both X and Y use the panel's Width, so the
                ' centre is only correct for a square panel.
                KnobDotX = CInt(KnobPanel.Width / 2 - 3 + (32 * Math.Cos(Angle)))
                KnobDotY = CInt(KnobPanel.Width / 2 - 3 + (32 * Math.Sin(Angle)))
                KnobBufferGraphics.FillEllipse(Brushes.Black, KnobDotX, KnobDotY, 7, 7) ' knob

                ' The whole frame is copied from the bitmap to the panel in one call. That bitmap
                ' and ControlGraphics are the ones created in Form1_Shown.
                ControlGraphics.DrawImage(KnobBitmap, 0, 0)

                ' The text is rounded to two decimals in the display units. Because it is re-read
                ' on the next event, each step is applied to the rounded value.
                TxtPressSet.Text = Format(convertPress(PressValue, "PSI", pressUnits), "#0.00")
            End If
        End If
    End Sub

    ''' <summary>
    ''' The up-down control works as a spinner. Its Value is the number of clicks, which is scaled
    ''' by a step that depends on the units and added to the text. Value is then set back to 0, so
    ''' the next click changes it again.
    ''' </summary>
    Private Sub TxtPressSetUpDown_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtPressSetUpDown.ValueChanged
        Dim PressSetValue As Single
        Try
            ' As in the knob handler, this is set before anything can fail.
            pressChangedByKnobArrow = True

            ' The text is converted implicitly. If it is not a number, the conversion throws, the
            ' empty Catch ends the handler, and neither the text nor the spinner's Value is
            ' changed.
            PressSetValue = TxtPressSet.Text

            ' One click steps by 0.25 PSI, 15 mmHg, 20 mbar or 2 kPa. With any other unit name the
            ' value is not stepped and is only clamped.
            Select Case pressUnits
                Case "PSI"
                    PressSetValue += 0.25 * TxtPressSetUpDown.Value
                Case "mmHg"
                    PressSetValue += 15 * TxtPressSetUpDown.Value
                Case "mbar"
                    PressSetValue += 20 * TxtPressSetUpDown.Value
                Case "kPa"
                    PressSetValue += 2 * TxtPressSetUpDown.Value

            End Select

            ' The range is 0 to 30 PSI, checked in PSI and written back in the current units.
            If PressSetValue <= 0 Then
                PressSetValue = 0
            ElseIf convertPress(PressSetValue, pressUnits, "PSI") > 30 Then
                PressSetValue = convertPress(30, "PSI", pressUnits)
            End If

            TxtPressSet.Text = Format(PressSetValue, "#0.00")
            ' Setting Value to 0 raises this event once more. That pass adds 0 × step, and since
            ' Value is already 0 no further event follows.
            TxtPressSetUpDown.Value = 0
        Catch : End Try
    End Sub

    ''' <summary>
    ''' When the knob is released, the pressure text becomes a code from 0 to 1000, which is sent
    ''' only while the pressure output is switched on.
    ''' </summary>
    Private Sub KnobPanel_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles KnobPanel.MouseUp
        If (e.Button = Windows.Forms.MouseButtons.Left) Then

            ' Val reads the leading number and gives 0 for text that is not a number.
            Dim psi As Single = convertPress(Val(TxtPressSet.Text), pressUnits, "PSI")
            Dim pressureCode As Integer

            'Adjustment for the solenoid valve that depends on the pressure set
            If psi < 3 Then
                ' Below 3 PSI a cubic is used. For example, 1 PSI becomes 1.15, and
                ' 3.14077·1.520875 − 15.1164·1.3225 + 48.6084·1.15 + 5.34311 ≈ 46.03, which
                ' truncates to 46.
                psi = psi + 0.15
                pressureCode = Int(3.14077 * psi ^ 3 - 15.1164 * psi ^ 2 + 48.6084 * psi + 5.34311)
            Else
                ' From 3 PSI up the relation is linear. For example, 5 PSI becomes 5.12, and
                ' 35.0528·5.12 − 6.24004 ≈ 173.23, which truncates to 173.
                psi = psi + 0.12
                pressureCode = Int(35.0528 * psi - 6.24004)
            End If

            ' The offset from settings is subtracted before the limits are applied, so the result
            ' always ends up between 0 and 1000.
            pressureCode -= My.Settings.setPOffset

            If pressureCode < 0 Then pressureCode = 0 'offset
            If pressureCode > 1000 Then pressureCode = 1000

            ' A set value of zero always sends code 0, even though the formulas give a positive
            ' code at 0 PSI.
            If Val(TxtPressSet.Text) = 0 Then pressureCode = 0

            If cmdPress.Tag = "on" Then

                ' Command 3 carries the code in two bytes, low byte first. For example, 1000 is
                ' sent as 232 and 3, since 3·256 + 232 = 1000.
                bufferOUT(0) = 3    'Pressure
                bufferOUT(1) = pressureCode Mod 256
                bufferOUT(2) = Int(pressureCode / 256)
                sendOutput()

            End If

        End If
    End Sub

    ''' <summary>
    ''' After a resize, the active child's scroll bar value is raised by one and lowered back. The
    ''' value ends where it started, but anything that reacts to its changes runs twice.
    ''' </summary>
    Private Sub Form1_sizechanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        Try
            Dim childForm As ValveSequenceForm
            ' If the active child is not a ValveSequenceForm, the cast throws and the Catch skips
            ' the nudge.
            childForm = Me.ActiveMdiChild
            If childForm IsNot Nothing Then
                ' If the value is already at the scroll bar's Maximum, this step throws and
                ' nothing changes.
                childForm.ValveScrollBar.Value += 1
                childForm.ValveScrollBar.Value -= 1
            End If


        Catch ex As Exception
        End Try
    End Sub

    Private Sub Form1_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' The initial dot is drawn straight onto the panel near the top of the knob, about the
        ' same 32 pixel radius used while dragging.
        Dim knobCenter = CInt(KnobPanel.Width / 2)

        ' These three objects must exist before the knob's MouseMove draws. They are created only
        ' here, when the form is first shown.
        KnobBitmap = New Bitmap(KnobPanel.ClientSize.Width, KnobPanel.ClientSize.Height)    ' bitmap
        KnobBufferGraphics = Graphics.FromImage(KnobBitmap)    ' Draw to bitmap
        ControlGraphics = KnobPanel.CreateGraphics()    ' Draw directly to control

        ControlGraphics.FillEllipse(Brushes.Black, knobCenter - 2, knobCenter - 35, 7, 7) ' knob

    End Sub

    Private Sub cmdKill_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKill.Click
        ' Only the command byte is written. Bytes 1 and 2 still hold whatever the previous command
        ' left there.
        bufferOUT(0) = 8  'Kill button
        sendOutput()
    End Sub

    Private Sub cmdOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpen.Click
        OpenDialog.Title = "Open Project"
        OpenDialog.Filter = "Octaflow Project (*.oct)|*.oct"
        OpenDialog.FileName = My.Settings.setLastFileUsed
        ' The dialog's result is not checked here, and this method loads nothing itself.
        OpenDialog.ShowDialog(Me)
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        ' With no sequence window there is nothing to save.
        If ActiveMdiChild Is Nothing Then Exit Sub
        ' A window titled "Untitled" has no file yet, so the user is asked for a name. Any other
        ' window is saved straight to the path kept in settings.
        If ActiveMdiChild.Text.Contains("Untitled") Then
            SaveDialog.Filter = "Octaflow Project (*.oct)|*.oct"
            SaveDialog.FileName = ""
            SaveDialog.ShowDialog(Me)

        Else
            saveProject(My.Settings.setLastFileUsed)
        End If
    End Sub

    ''' <summary>
    ''' Always asks for a new name. The file name is cleared, so the last path is not offered.
    ''' </summary>
    Private Sub mnuSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveAs.Click
        If ActiveMdiChild Is Nothing Then Exit Sub
        SaveDialog.Filter = "Octaflow Project (*.oct)|*.oct"
        SaveDialog.FileName = ""
        SaveDialog.ShowDialog(Me)

    End Sub


    ''' <summary>
    ''' The button's back colour doubles as its state: LimeGreen means on. The And mask &amp;HDF
    ''' clears bit 5 and also anything above the low byte; for example &amp;H23 becomes &amp;H03.
    ''' The labels switch between the plain step display and the loop display. Unlike TRG and SYNC,
    ''' this button also sets sequenceEN.
    ''' </summary>
    Private Sub cmdLOOP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLOOP.Click
        Try
            If cmdLOOP.BackColor = Color.LimeGreen Then
                cmdLOOP.BackColor = Color.FromArgb(255, 224, 224, 224)
                cmdLOOP.ForeColor = Color.FromKnownColor(KnownColor.InactiveCaptionText)
                STATUS0 = STATUS0 And &HDF
                lblStep0.Visible = False
                lblStepLoop.Visible = False
                lblLoop0.Visible = False
                lblLoop.Visible = False
                lblStep.Visible = True
                cmdLOOP.ToolTipText = "Loop Disabled"
            Else
                cmdLOOP.BackColor = Color.LimeGreen
                cmdLOOP.ForeColor = Color.White
                STATUS0 = STATUS0 Or &H20
                lblStep0.Visible = True
                lblStepLoop.Visible = True
                lblLoop0.Visible = True
                lblLoop.Visible = True
                lblStep.Visible = False
                cmdLOOP.ToolTipText = "Loop Enabled"
            End If
            sequenceEN = True
            ' Command 1 sends both status bytes, so each toggle resends the current SYNC, TRG and
            ' LOOP bits together.
            bufferOUT(0) = 1
            bufferOUT(1) = STATUS0
            bufferOUT(2) = STATUS1
            sendOutput()
        Catch
        End Try
    End Sub
    Private Sub cmdTRG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTRG.Click
        If cmdTRG.BackColor = Color.LimeGreen Then
            cmdTRG.BackColor = Color.FromArgb(255, 224, 224, 224)
            cmdTRG.ForeColor = Color.FromKnownColor(KnownColor.InactiveCaptionText)
            ' TRG is bit 1 of STATUS0. The &HFD mask clears only that bit within the low byte.
            STATUS0 = STATUS0 And &HFD
            cmdTRG.ToolTipText = "Trigger Disabled"
        Else
            cmdTRG.BackColor = Color.LimeGreen
            cmdTRG.ForeColor = Color.White
            STATUS0 = STATUS0 Or &H2
            cmdTRG.ToolTipText = "Trigger Enabled"
        End If

        bufferOUT(0) = 1
        bufferOUT(1) = STATUS0
        bufferOUT(2) = STATUS1
        sendOutput()
    End Sub

    Private Sub cmdSYNC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSYNC.Click

        If cmdSYNC.BackColor = Color.LimeGreen Then
            cmdSYNC.BackColor = Color.FromArgb(255, 224, 224, 224)
            cmdSYNC.ForeColor = Color.FromKnownColor(KnownColor.InactiveCaptionText)
            ' SYNC is bit 0 of STATUS0, and &HFE clears only that bit.
            STATUS0 = STATUS0 And &HFE
            cmdSYNC.ToolTipText = "Sync Disabled"
        Else
            cmdSYNC.BackColor = Color.LimeGreen
            cmdSYNC.ForeColor = Color.White
            STATUS0 = STATUS0 Or &H1
            cmdSYNC.ToolTipText = "Sync Enabled"
        End If

        bufferOUT(0) = 1
        bufferOUT(1) = STATUS0
        bufferOUT(2) = STATUS1
        sendOutput()
    End Sub

    ''' <summary>
    ''' One handler serves five buttons. Each button's Tag ("0" off, "1" on) is its state, and any
    ''' Tag other than "0" is treated as on and switched off.
    ''' </summary>
    Private Sub cmdAccessory_Valve_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdFlush.MouseUp, cmdALT1.MouseUp, cmdALT2.MouseUp, cmdALT3.MouseUp, cmdALT4.MouseUp
        Dim imageName As String
        Dim button As ToolStripButton
        Dim setPress As Single

        button = sender
        ' Removing the first three characters of the name leaves the image base name. For example,
        ' cmdALT1 gives ALT1, which loads "ALT12.png" when on and "ALT1.png" when off.
        imageName = button.Name.Substring(3)

        If button.Tag = "0" Then
            button.Tag = "1"
            button.Image = New System.Drawing.Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("OctaflowII64." & imageName + "2.png"))
            If button.Name.ToString.Contains("Flush") = True Then
                button.ToolTipText = "Flush ON"
            End If
            If button.Name.ToString.Contains("ALT1") = True Then
                button.ToolTipText = "ALT 1 ON"
            End If
            If button.Name.ToString.Contains("ALT2") = True Then
                button.ToolTipText = "ALT 2 ON"
            End If
            If button.Name.ToString.Contains("ALT3") = True Then
                button.ToolTipText = "ALT 3 ON"
            End If
            If button.Name.ToString.Contains("ALT4") = True Then
                button.ToolTipText = "ALT 4 ON"
            End If
            ' BackValveCount is the number of these buttons that are currently on. It is only
            ' changed here, one step per click.
            BackValveCount += 1

        Else
            button.Tag = "0"
            button.Image = New System.Drawing.Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("OctaflowII64." & imageName + ".png"))
            If button.Name.ToString.Contains("Flush") = True Then
                button.ToolTipText = "Flush OFF"
            End If
            If button.Name.ToString.Contains("ALT1") = True Then
                button.ToolTipText = "ALT 1 OFF"
            End If
            If button.Name.ToString.Contains("ALT2") = True Then
                button.ToolTipText = "ALT 2 OFF"
            End If
            If button.Name.ToString.Contains("ALT3") = True Then
                button.ToolTipText = "ALT 3 OFF"
            End If
            If button.Name.ToString.Contains("ALT4") = True Then
                button.ToolTipText = "ALT 4 OFF"
            End If
            BackValveCount -= 1
        End If

        ' Pressure is sent only while at least one of these buttons is on and clean mode is off.
        ' Otherwise the set pressure is 0 and pressUpdateEnable is cleared.
        If BackValveCount <= 0 Then
            setPress = 0
            pressUpdateEnable = False
        Else
            If cmdClean.Tag = "on" Then
                setPress = 0
                pressUpdateEnable = False
            Else
                setPress = convertPress(Val(TxtPressSet.Text), pressUnits, "PSI")
                pressUpdateEnable = True
            End If
        End If

        ' The combo box texts are read with Val, so empty or non-numeric text is passed as 0. The
        ' pressure is always given in PSI.
        manualUpdate(Val(SupplyValveComboBox.Text), Val(HoldValveComboBox.Text), Val(StepComboBox.Text), setPress)

    End Sub

    Private Sub cmdClean_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClean.Click
        ' Entering clean mode reloads the countdown from settings but does not start the timer.
        ' Leaving it closes the valves and stops the timer.
        ' Both branches reset the display to the configured duration, before the box is shown: under
        ' Mono a tool-strip text box made visible while empty is not shown.
        txtClean.Text = Format(My.Settings.setCleanHRS, "#0") & " : " & Format(My.Settings.setCleanMIN, "00") & " : " & Format(My.Settings.setCleanSEC, "00")
        If cmdClean.Tag = "off" Then

            ' The countdown starts from the configured hours, minutes and seconds. Timer1 is not
            ' enabled on this path.
            cmdClean.Tag = "on"
            SEC = My.Settings.setCleanSEC
            MIN = My.Settings.setCleanMIN
            HRS = My.Settings.setCleanHRS

            cmdClean.Image = New System.Drawing.Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("OctaflowII64.clean2.png"))
            cmdCleanRun.Text = "START"
            cmdCleanRun.BackColor = Color.YellowGreen
            cmdCleanRun.Visible = True
            txtClean.Visible = True

        Else
            cmdClean.Tag = "off"
            cmdClean.Image = New System.Drawing.Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("OctaflowII64.clean.png"))
            ' turnValvesOff also sends the update with zero pressure, so the valves are shut
            ' before the controls are hidden.
            turnValvesOff()
            cmdCleanRun.Visible = False
            txtClean.Visible = False
            Timer1.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' All 32 grid buttons, four rows of eight numbered 11–18 through 41–48, are reset to Tag "0"
    ''' and the default colours. The accessory buttons and BackValveCount are left as they are.
    ''' </summary>
    Sub turnValvesOff()

        ValveButton11.Tag = "0"
        ValveButton11.BackColor = Color.FromName("Control")
        ValveButton11.ForeColor = Color.FromName("ControlDarkDark")

        ValveButton12.Tag = "0"
        ValveButton12.BackColor = Color.FromName("Control")
        ValveButton12.ForeColor = Color.FromName("ControlDarkDark")

        ValveButton13.Tag = "0"
        ValveButton13.BackColor = Color.FromName("Control")
        ValveButton13.ForeColor = Color.FromName("ControlDarkDark")

        ValveButton14.Tag = "0"
        ValveButton14.BackColor = Color.FromName("Control")
        ValveButton14.ForeColor = Color.FromName("ControlDarkDark")

        ValveButton15.Tag = "0"
        ValveButton15.BackColor = Color.FromName("Control")
        ValveButton15.ForeColor = Color.FromName("ControlDarkDark")

        ValveButton16.Tag = "0"
        ValveButton16.BackColor = Color.FromName("Control")
        ValveButton16.ForeColor = Color.FromName("ControlDarkDark")

        ValveButton17.Tag = "0"
        ValveButton17.BackColor = Color.FromName("Control")
        ValveButton17.ForeColor = Color.FromName("ControlDarkDark")

        ValveButton18.Tag = "0"
        ValveButton18.BackColor = Color.FromName("Control")
        ValveButton18.ForeColor = Color.FromName("ControlDarkDark")

        ValveButton21.Tag = "0"
        ValveButton21.BackColor = Color.FromName("Control")
        ValveButton21.ForeColor = Color.FromName("ControlDarkDark")

        ValveButton22.Tag = "0"
        ValveButton22.BackColor = Color.FromName("Control")
        ValveButton22.ForeColor = Color.FromName("ControlDarkDark")

        ValveButton23.Tag = "0"
        ValveButton23.BackColor = Color.FromName("Control")
        ValveButton23.ForeColor = Color.FromName("ControlDarkDark")

        ValveButton24.Tag = "0"
        ValveButton24.BackColor = Color.FromName("Control")
        ValveButton24.ForeColor = Color.FromName("ControlDarkDark")

        ValveButton25.Tag = "0"
        ValveButton25.BackColor = Color.FromName("Control")
        ValveButton25.ForeColor = Color.FromName("ControlDarkDark")

        ValveButton26.Tag = "0"
        ValveButton26.BackColor = Color.FromName("Control")
        ValveButton26.ForeColor = Color.FromName("ControlDarkDark")

        ValveButton27.Tag = "0"
        ValveButton27.BackColor = Color.FromName("Control")
        ValveButton27.ForeColor = Color.FromName("ControlDarkDark")

        ValveButton28.Tag = "0"
        ValveButton28.BackColor = Color.FromName("Control")
        ValveButton28.ForeColor = Color.FromName("ControlDarkDark")

        ValveButton31.Tag = "0"
        ValveButton31.BackColor = Color.FromName("Control")
        ValveButton31.ForeColor = Color.FromName("ControlDarkDark")

        ValveButton32.Tag = "0"
        ValveButton32.BackColor = Color.FromName("Control")
        ValveButton32.ForeColor = Color.FromName("ControlDarkDark")

        ValveButton33.Tag = "0"
        ValveButton33.BackColor = Color.FromName("Control")
        ValveButton33.ForeColor = Color.FromName("ControlDarkDark")

        ValveButton34.Tag = "0"
        ValveButton34.BackColor = Color.FromName("Control")
        ValveButton34.ForeColor = Color.FromName("ControlDarkDark")

        ValveButton35.Tag = "0"
        ValveButton35.BackColor = Color.FromName("Control")
        ValveButton35.ForeColor = Color.FromName("ControlDarkDark")

        ValveButton36.Tag = "0"
        ValveButton36.BackColor = Color.FromName("Control")
        ValveButton36.ForeColor = Color.FromName("ControlDarkDark")

        ValveButton37.Tag = "0"
        ValveButton37.BackColor = Color.FromName("Control")
        ValveButton37.ForeColor = Color.FromName("ControlDarkDark")

        ValveButton38.Tag = "0"
        ValveButton38.BackColor = Color.FromName("Control")
        ValveButton38.ForeColor = Color.FromName("ControlDarkDark")

        ValveButton41.Tag = "0"
        ValveButton41.BackColor = Color.FromName("Control")
        ValveButton41.ForeColor = Color.FromName("ControlDarkDark")

        ValveButton42.Tag = "0"
        ValveButton42.BackColor = Color.FromName("Control")
        ValveButton42.ForeColor = Color.FromName("ControlDarkDark")

        ValveButton43.Tag = "0"
        ValveButton43.BackColor = Color.FromName("Control")
        ValveButton43.ForeColor = Color.FromName("ControlDarkDark")

        ValveButton44.Tag = "0"
        ValveButton44.BackColor = Color.FromName("Control")
        ValveButton44.ForeColor = Color.FromName("ControlDarkDark")

        ValveButton45.Tag = "0"
        ValveButton45.BackColor = Color.FromName("Control")
        ValveButton45.ForeColor = Color.FromName("ControlDarkDark")

        ValveButton46.Tag = "0"
        ValveButton46.BackColor = Color.FromName("Control")
        ValveButton46.ForeColor = Color.FromName("ControlDarkDark")

        ValveButton47.Tag = "0"
        ValveButton47.BackColor = Color.FromName("Control")
        ValveButton47.ForeColor = Color.FromName("ControlDarkDark")

        ValveButton48.Tag = "0"
        ValveButton48.BackColor = Color.FromName("Control")
        ValveButton48.ForeColor = Color.FromName("ControlDarkDark")

        ' The update is sent once, after every button has been reset, with a set pressure of 0.
        manualUpdate(Val(SupplyValveComboBox.Text), Val(HoldValveComboBox.Text), Val(StepComboBox.Text), 0)


    End Sub

    ''' <summary>
    ''' Counts down one second per tick, borrowing from minutes and then hours.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        SEC -= 1
        If SEC < 0 Then
            SEC = 59
            MIN -= 1
            ' If hours go below zero, the time was already 0:00:00 when the timer ticked. The
            ' clock is held at zero, so a zero duration ends on the first tick.
            If MIN < 0 Then
                MIN = 59
                HRS -= 1
                If HRS < 0 Then
                    SEC = 0
                    MIN = 0
                    HRS = 0

                End If
            End If
        End If
        ' When the countdown ends, the display and the counters go back to the configured
        ' duration, the valves close and the timer stops. cmdClean keeps its "on" Tag, so clean
        ' mode stays open ready for the next START.
        If HRS = 0 And MIN = 0 And SEC = 0 Then
            txtClean.Text = Format(My.Settings.setCleanHRS, "#0") & " : " & Format(My.Settings.setCleanMIN, "00") & " : " & Format(My.Settings.setCleanSEC, "00")
            txtClean.ReadOnly = False
            turnValvesOff()
            Timer1.Enabled = False
            ' This is LimeGreen, while entering clean mode sets YellowGreen.
            cmdCleanRun.BackColor = Color.LimeGreen
            cmdCleanRun.Text = "START"
            SEC = My.Settings.setCleanSEC
            MIN = My.Settings.setCleanMIN
            HRS = My.Settings.setCleanHRS
            pressUpdateEnable = False
        Else
            ' The minutes and seconds are padded to two digits; the hours are not. For example,
            ' one hour, two minutes and five seconds shows as "1 : 02 : 05".
            txtClean.Text = Format(HRS, "#0") & " : " & Format(MIN, "00") & " : " & Format(SEC, "00")
        End If

    End Sub


    ''' <summary>
    ''' The Tag ("show" or "hide") holds the state that toggles the manifold tool strip and the
    ''' button's image.
    ''' </summary>
    Private Sub cmdManifold_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdManifold.Click
        If cmdManifold.Tag = "show" Then
            cmdManifold.Tag = "hide"
            cmdManifold.ToolTipText = "Manifold HIDDEN"
            cmdManifold.Image = New System.Drawing.Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("OctaflowII64.manifold2.png"))
            ManifoldToolStrip.Visible = False
        Else
            cmdManifold.ToolTipText = "Manifold SHOW"
            cmdManifold.Tag = "show"
            ' When the strip is shown again and sync is on, sync's white text colour is set again.
            If cmdSYNC.BackColor = Color.LimeGreen Then cmdSYNC.ForeColor = Color.White
            cmdManifold.Image = New System.Drawing.Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("OctaflowII64.manifold2A.png"))
            ManifoldToolStrip.Visible = True
        End If
    End Sub

End Class
