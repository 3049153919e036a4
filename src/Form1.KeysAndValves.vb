' Keeps a solution library tree in a text file in the user's application data folder, and turns
' keyboard and mouse input into valve button states and pressure requests. Valve presses follow
' one of three modes, read from cmdLatch's tooltip: latched (one valve at a time), unlatched (each
' button toggles and valveCount tracks how many are lit) and momentary (on while held, off on
' release). Each press path works out a pressure in PSI and passes it, with the three combo box
' values, to manualUpdate, unless cmdCleanRun is visible. The handlers share lastValve,
' valveCount, pressedValve, pressUpdateEnable and pressChangedByKnobArrow. On load the library
' file is created with three default groups if it cannot be opened and is then read into tvSL; on
' closing the tree is written back in the same line format.
Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes a node-count line and then one "level:text:tag" line per node in pre-order (each
    ''' parent before its children, siblings in order), which is the order initializeSolutionLibrary
    ''' needs to rebuild the tree; exceptions are caught so closing goes ahead.
    ''' </summary>
    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try

            Dim fs As System.IO.TextWriter = System.IO.File.CreateText(Application.UserAppDataPath + "\SL.xml")
            Dim tn As TreeNode
            Dim curItem As Integer = 0
            ' GetNodeCount(True) counts nodes at every depth, so this count equals the number of
            ' lines the loop writes, and the same count bounds the loop.
            fs.WriteLine(tvSL.GetNodeCount(True))
            tn = tvSL.Nodes(0)
            Do While curItem < tvSL.GetNodeCount(True)
                ' Str gives non-negative numbers a leading space, e.g. level 1 becomes " 1", which
                ' Val ignores on load; the loader splits on the first and last colon, so colons
                ' inside the node text survive.
                fs.WriteLine(Str(tn.Level) + ":" + tn.Text + ":" + tn.Tag)
                ' Pre-order step: go to the first child if there is one, else to the next sibling,
                ' else climb to the nearest ancestor that has a next sibling.
                If tn.Nodes.Count > 0 Then
                    tn = tn.Nodes(0)
                Else
                    If Not tn.NextNode Is Nothing Then
                        tn = tn.NextNode
                    Else
                        tn = tn.Parent
                        ' A node with no parent and no next sibling is the last root, so nothing
                        ' is left to write.
                        If tn Is Nothing Then
                            Exit Do
                        End If
                        ' Example: for roots A (child B, whose child is C) and D, after C the walk
                        ' finds no sibling, climbs to B, which has none either, then to A, whose
                        ' NextNode D is written next.
                        Do While (tn.NextNode Is Nothing) And Not (tn.Parent Is Nothing)
                            tn = tn.Parent
                        Loop
                        ' If the climb stops at the last root, tn stays there, but by then curItem
                        ' has reached the node count, so the loop ends without writing that root
                        ' twice.
                        If Not tn.NextNode Is Nothing Then
                            tn = tn.NextNode
                        End If
                    End If
                End If
                curItem += 1
            Loop
            fs.Close()
            fs.Dispose()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Escape clears every valve, F10 may reboot the device, Ctrl+Alt+F8 shows the serial number,
    ''' and while the manifold strip is visible F1 to F8 act like clicks on the eight buttons of the
    ''' row chosen by ManifoldToolStrip.Tag.
    ''' </summary>
    Private Sub Form1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Dim setPress As Single
        ' ts stays Nothing unless the row and key both match, and the check further down then
        ' skips valve handling for every other key.
        Dim ts As ToolStripButton

        Try
            If e.KeyCode = Keys.Escape Then

                ' Escape sends command 8 and redraws all 32 buttons as closed: no valve is open
                ' or latched any more.
                USB.bufferOUT(0) = 8
                USB.sendOutput()
                ' Resetting the counters keeps them in step with the cleared buttons: the next
                ' unlatched press counts from one and the next latched press is never taken as a
                ' repeat.
                valveCount = 0
                lastValve = 0

                ' Tag "0" marks a button as off and "1" as on; the unlatched toggle tests this
                ' tag, not the colour.
                ValveButton11.BackColor = Color.FromName("Control")
                ValveButton11.Tag = "0"
                ValveButton12.BackColor = Color.FromName("Control")
                ValveButton12.Tag = "0"
                ValveButton13.BackColor = Color.FromName("Control")
                ValveButton13.Tag = "0"
                ValveButton14.BackColor = Color.FromName("Control")
                ValveButton14.Tag = "0"
                ValveButton15.BackColor = Color.FromName("Control")
                ValveButton15.Tag = "0"
                ValveButton16.BackColor = Color.FromName("Control")
                ValveButton16.Tag = "0"
                ValveButton17.BackColor = Color.FromName("Control")
                ValveButton17.Tag = "0"
                ValveButton18.BackColor = Color.FromName("Control")
                ValveButton18.Tag = "0"

                ValveButton21.BackColor = Color.FromName("Control")
                ValveButton21.Tag = "0"
                ValveButton22.BackColor = Color.FromName("Control")
                ValveButton22.Tag = "0"
                ValveButton23.BackColor = Color.FromName("Control")
                ValveButton23.Tag = "0"
                ValveButton24.BackColor = Color.FromName("Control")
                ValveButton24.Tag = "0"
                ValveButton25.BackColor = Color.FromName("Control")
                ValveButton25.Tag = "0"
                ValveButton26.BackColor = Color.FromName("Control")
                ValveButton26.Tag = "0"
                ValveButton27.BackColor = Color.FromName("Control")
                ValveButton27.Tag = "0"
                ValveButton28.BackColor = Color.FromName("Control")
                ValveButton28.Tag = "0"

                ValveButton31.BackColor = Color.FromName("Control")
                ValveButton31.Tag = "0"
                ValveButton32.BackColor = Color.FromName("Control")
                ValveButton32.Tag = "0"
                ValveButton33.BackColor = Color.FromName("Control")
                ValveButton33.Tag = "0"
                ValveButton34.BackColor = Color.FromName("Control")
                ValveButton34.Tag = "0"
                ValveButton35.BackColor = Color.FromName("Control")
                ValveButton35.Tag = "0"
                ValveButton36.BackColor = Color.FromName("Control")
                ValveButton36.Tag = "0"
                ValveButton37.BackColor = Color.FromName("Control")
                ValveButton37.Tag = "0"
                ValveButton38.BackColor = Color.FromName("Control")
                ValveButton38.Tag = "0"


                ValveButton41.BackColor = Color.FromName("Control")
                ValveButton41.Tag = "0"
                ValveButton42.BackColor = Color.FromName("Control")
                ValveButton42.Tag = "0"
                ValveButton43.BackColor = Color.FromName("Control")
                ValveButton43.Tag = "0"
                ValveButton44.BackColor = Color.FromName("Control")
                ValveButton44.Tag = "0"
                ValveButton45.BackColor = Color.FromName("Control")
                ValveButton45.Tag = "0"
                ValveButton46.BackColor = Color.FromName("Control")
                ValveButton46.Tag = "0"
                ValveButton47.BackColor = Color.FromName("Control")
                ValveButton47.Tag = "0"
                ValveButton48.BackColor = Color.FromName("Control")
                ValveButton48.Tag = "0"

            End If
            ' The reboot command is sent only while the bit with value 2 is set in USB.STATUS0.
            If (USB.STATUS0 And 2) = 2 And e.KeyCode = Keys.F10 Then ' reboot device
                USB.bufferOUT(0) = 5
                USB.sendOutput()
            End If

            If e.Alt And e.Control And e.KeyCode = Keys.F8 Then ' show serial number
                txtSN.Text = USB.serialNumber
                txtSN.Visible = True
                cmdOK.Visible = True
            End If

            If e.Alt And e.Control And e.KeyCode = Keys.F5 Then
            End If

            ' Tag "1" to "4" picks the row, and F1 to F8 pick columns 1 to 8 within it, e.g. Tag
            ' "3" with F2 gives ValveButton32.
            If ManifoldToolStrip.Visible Then
                Select Case ManifoldToolStrip.Tag
                    Case "1" ' first row
                        Select Case e.KeyCode
                            Case Keys.F1
                                ts = ValveButton11
                            Case Keys.F2
                                ts = ValveButton12
                            Case Keys.F3
                                ts = ValveButton13
                            Case Keys.F4
                                ts = ValveButton14
                            Case Keys.F5
                                ts = ValveButton15
                            Case Keys.F6
                                ts = ValveButton16
                            Case Keys.F7
                                ts = ValveButton17
                            Case Keys.F8
                                ts = ValveButton18
                        End Select
                    Case "2" ' second row
                        Select Case e.KeyCode
                            Case Keys.F1
                                ts = ValveButton21
                            Case Keys.F2
                                ts = ValveButton22
                            Case Keys.F3
                                ts = ValveButton23
                            Case Keys.F4
                                ts = ValveButton24
                            Case Keys.F5
                                ts = ValveButton25
                            Case Keys.F6
                                ts = ValveButton26
                            Case Keys.F7
                                ts = ValveButton27
                            Case Keys.F8
                                ts = ValveButton28
                        End Select
                    Case "3" ' third row
                        Select Case e.KeyCode
                            Case Keys.F1
                                ts = ValveButton31
                            Case Keys.F2
                                ts = ValveButton32
                            Case Keys.F3
                                ts = ValveButton33
                            Case Keys.F4
                                ts = ValveButton34
                            Case Keys.F5
                                ts = ValveButton35
                            Case Keys.F6
                                ts = ValveButton36
                            Case Keys.F7
                                ts = ValveButton37
                            Case Keys.F8
                                ts = ValveButton38
                        End Select
                    Case "4" ' fourth row
                        Select Case e.KeyCode
                            Case Keys.F1
                                ts = ValveButton41
                            Case Keys.F2
                                ts = ValveButton42
                            Case Keys.F3
                                ts = ValveButton43
                            Case Keys.F4
                                ts = ValveButton44
                            Case Keys.F5
                                ts = ValveButton45
                            Case Keys.F6
                                ts = ValveButton46
                            Case Keys.F7
                                ts = ValveButton47
                            Case Keys.F8
                                ts = ValveButton48
                        End Select
                End Select

                ' This branch repeats cmdValve_MouseDown step for step, so a function key and a
                ' mouse click on the same button act alike; a change to one needs the same change
                ' in the other.
                If ts IsNot Nothing Then
                    If cmdLatch.ToolTipText = "Valves LATCHED" Then
                        ' Mid from character 7 drops the tooltip's first six characters and Val
                        ' reads the number that follows, e.g. a tooltip such as "Valve 12" gives
                        ' 12.
                        pressedValve = Val(Trim(Mid(ts.ToolTipText, 7)))
                        ' turn off all valves
                        turnValvesOff()

                        ' Pressing the valve held in lastValve again does not relight it, and
                        ' lastValve goes back to 0 so a further press of it latches it again;
                        ' pressure stays at the set value only while cmdPress is "on".
                        If pressedValve = lastValve Then ' turn off last valve and return to first latched valve


                            If cmdPress.Tag = "on" Then
                                setPress = convertPress(Val(TxtPressSet.Text), pressUnits, "PSI")
                                pressUpdateEnable = True
                            Else
                                setPress = 0.0
                                pressUpdateEnable = False
                            End If
                            lastValve = 0
                        Else
                            ' Any other valve is lit and remembered as lastValve; while
                            ' cmdClean.Tag is "on" the pressure sent is 0 and pressure updates are
                            ' disabled.
                            ts.Tag = "1"
                            ts.BackColor = Color.LimeGreen
                            ts.ForeColor = Color.White

                            If cmdClean.Tag = "on" Then
                                setPress = 0.0
                                pressUpdateEnable = False
                            Else
                                setPress = convertPress(Val(TxtPressSet.Text), pressUnits, "PSI")
                                pressUpdateEnable = True
                            End If
                            lastValve = pressedValve
                        End If

                    ElseIf cmdLatch.ToolTipText = "Valves UNLATCHED" Then

                        ' Unlatched buttons toggle on their tag, and valveCount rises or falls
                        ' with each toggle, so it matches the number of lit buttons only while
                        ' every change goes through these paths or Escape.
                        If ts.Tag = "0" Then
                            ts.Tag = "1"
                            ts.BackColor = Color.LimeGreen
                            ts.ForeColor = Color.White
                            valveCount += 1

                            If cmdClean.Tag = "on" Then
                                setPress = 0.0
                                pressUpdateEnable = False
                            Else
                                setPress = convertPress(Val(TxtPressSet.Text), pressUnits, "PSI")
                                pressUpdateEnable = True
                            End If
                        Else
                            ts.Tag = "0"
                            ts.BackColor = Color.FromName("Control")
                            ts.ForeColor = Color.FromName("ControlDarkDark")
                            valveCount -= 1

                            If valveCount > 0 Then
                                setPress = convertPress(Val(TxtPressSet.Text), pressUnits, "PSI")
                                pressUpdateEnable = True
                            Else

                                ' With the last valve off, pressure is held only if cmdPress is
                                ' "on", and even then later pressure edits are not sent
                                ' automatically; if the tag is neither "on" nor "off", setPress
                                ' keeps its starting value of 0.
                                If cmdPress.Tag = "off" Then
                                    setPress = 0.0
                                    pressUpdateEnable = False
                                ElseIf cmdPress.Tag = "on" Then
                                    setPress = convertPress(Val(TxtPressSet.Text), pressUnits, "PSI")
                                    pressUpdateEnable = False
                                End If
                            End If
                        End If
                    ElseIf cmdLatch.ToolTipText = "Valves MOMENTARY" Then

                        ' In momentary mode the button is only switched on here; Form1_KeyUp and
                        ' cmdValve_MouseUp call turnValvesOff on release.
                        ts.Tag = "1" ' set valve on
                        ts.BackColor = Color.LimeGreen
                        ts.ForeColor = Color.White

                        If cmdClean.Tag = "on" Then
                            setPress = 0.0
                            pressUpdateEnable = False
                        Else
                            setPress = convertPress(Val(TxtPressSet.Text), pressUnits, "PSI")
                            pressUpdateEnable = True
                        End If
                    End If

                    ' While cmdCleanRun is visible the button colours and tags still change, but
                    ' no pressure or voltage update is sent.
                    If cmdCleanRun.Visible Then
                    Else
                        ' Val returns 0 for combo text that does not start with a number, so an
                        ' empty box passes 0.
                        manualUpdate(Val(SupplyValveComboBox.Text), Val(HoldValveComboBox.Text), Val(StepComboBox.Text), setPress)

                    End If

                End If
            End If
        Catch

        End Try
    End Sub
    ''' <summary>
    ''' Shared by all 32 valve buttons; the sender is the pressed button, and the three modes work
    ''' exactly as in the function-key branch of Form1_KeyDown.
    ''' </summary>
    Private Sub cmdValve_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ValveButton11.MouseDown, ValveButton12.MouseDown, ValveButton13.MouseDown, ValveButton14.MouseDown, ValveButton15.MouseDown, ValveButton16.MouseDown, ValveButton17.MouseDown, ValveButton18.MouseDown,
                ValveButton21.MouseDown, ValveButton22.MouseDown, ValveButton23.MouseDown, ValveButton24.MouseDown, ValveButton25.MouseDown, ValveButton26.MouseDown, ValveButton27.MouseDown, ValveButton28.MouseDown,
                  ValveButton31.MouseDown, ValveButton32.MouseDown, ValveButton33.MouseDown, ValveButton34.MouseDown, ValveButton35.MouseDown, ValveButton36.MouseDown, ValveButton37.MouseDown, ValveButton38.MouseDown,
                            ValveButton41.MouseDown, ValveButton42.MouseDown, ValveButton43.MouseDown, ValveButton44.MouseDown, ValveButton45.MouseDown, ValveButton46.MouseDown, ValveButton47.MouseDown, ValveButton48.MouseDown


        ' only in terms of setting pressure and voltage for set single valve
        ' this does not effect routines loaded or being developed
        Dim setPress As Single
        Dim ts As ToolStripButton

        ts = CType(sender, ToolStripButton)

        If cmdLatch.ToolTipText = "Valves LATCHED" Then

            ' Same valve number extraction as in Form1_KeyDown: the number is read from the
            ' tooltip after its first six characters.
            pressedValve = Val(Trim(Mid(ts.ToolTipText, 7)))
            ' turn off all valves
            turnValvesOff()

            If pressedValve = lastValve Then ' turn off last valve and return to first latched valve


                If cmdPress.Tag = "on" Then
                    setPress = convertPress(Val(TxtPressSet.Text), pressUnits, "PSI")
                    pressUpdateEnable = True
                Else
                    setPress = 0.0
                    pressUpdateEnable = False
                End If
                lastValve = 0
            Else
                ts.Tag = "1"
                ts.BackColor = Color.LimeGreen
                ts.ForeColor = Color.White

                If cmdClean.Tag = "on" Then
                    setPress = 0.0
                    pressUpdateEnable = False
                Else
                    setPress = convertPress(Val(TxtPressSet.Text), pressUnits, "PSI")
                    pressUpdateEnable = True
                End If
                lastValve = pressedValve
            End If

        ElseIf cmdLatch.ToolTipText = "Valves UNLATCHED" Then

            ' Toggle on the button's tag; valveCount goes up on switching on and down on switching
            ' off.
            If ts.Tag = "0" Then
                ts.Tag = "1"
                ts.BackColor = Color.LimeGreen
                ts.ForeColor = Color.White
                valveCount += 1

                If cmdClean.Tag = "on" Then
                    setPress = 0.0
                    pressUpdateEnable = False
                Else
                    setPress = convertPress(Val(TxtPressSet.Text), pressUnits, "PSI")
                    pressUpdateEnable = True
                End If
            Else
                ts.Tag = "0"
                ts.BackColor = Color.FromName("Control")
                ts.ForeColor = Color.FromName("ControlDarkDark")
                valveCount -= 1

                If valveCount > 0 Then
                    setPress = convertPress(Val(TxtPressSet.Text), pressUnits, "PSI")
                    pressUpdateEnable = True
                Else

                    If cmdPress.Tag = "off" Then
                        setPress = 0.0
                        pressUpdateEnable = False
                    ElseIf cmdPress.Tag = "on" Then
                        setPress = convertPress(Val(TxtPressSet.Text), pressUnits, "PSI")
                        pressUpdateEnable = False
                    End If
                End If
            End If
        ElseIf cmdLatch.ToolTipText = "Valves MOMENTARY" Then

            ts.Tag = "1" ' set valve on
            ts.BackColor = Color.LimeGreen
            ts.ForeColor = Color.White

            If cmdClean.Tag = "on" Then
                setPress = 0.0
                pressUpdateEnable = False
            Else
                setPress = convertPress(Val(TxtPressSet.Text), pressUnits, "PSI")
                pressUpdateEnable = True
            End If
        End If

        ' As with the keys, nothing is sent while cmdCleanRun is visible.
        If cmdCleanRun.Visible Then
        Else
            manualUpdate(Val(SupplyValveComboBox.Text), Val(HoldValveComboBox.Text), Val(StepComboBox.Text), setPress)
        End If
    End Sub
    ''' <summary>
    ''' Releasing the mouse turns the valves off only in momentary mode and only while cmdCleanRun
    ''' is hidden; the latched and unlatched modes keep their state.
    ''' </summary>
    Private Sub cmdValve_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ValveButton11.MouseUp, ValveButton12.MouseUp, ValveButton13.MouseUp, ValveButton14.MouseUp, ValveButton15.MouseUp, ValveButton16.MouseUp, ValveButton17.MouseUp, ValveButton18.MouseUp,
                ValveButton21.MouseUp, ValveButton22.MouseUp, ValveButton23.MouseUp, ValveButton24.MouseUp, ValveButton25.MouseUp, ValveButton26.MouseUp, ValveButton27.MouseUp, ValveButton28.MouseUp,
                  ValveButton31.MouseUp, ValveButton32.MouseUp, ValveButton33.MouseUp, ValveButton34.MouseUp, ValveButton35.MouseUp, ValveButton36.MouseUp, ValveButton37.MouseUp, ValveButton38.MouseUp,
                  ValveButton41.MouseUp, ValveButton42.MouseUp, ValveButton43.MouseUp, ValveButton44.MouseUp, ValveButton45.MouseUp, ValveButton46.MouseUp, ValveButton47.MouseUp, ValveButton48.MouseUp

        Dim ts As ToolStripButton

        ts = CType(sender, ToolStripButton)

        If cmdCleanRun.Visible Then
        Else
            If cmdLatch.ToolTipText = "Valves MOMENTARY" Then
                turnValvesOff()

            End If
        End If

    End Sub
    ''' <summary>
    ''' Acts only when pressChangedByKnobArrow is True, so ordinary typing sends nothing until Enter
    ''' is pressed in txtPressSet_KeyDown.
    ''' </summary>
    Private Sub txtPressSet_textchanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtPressSet.TextChanged
        Dim pressToUpdate As Single

        Try

            If pressChangedByKnobArrow Then
                ' Cleared first, so the reset of a negative value on the next line, which raises
                ' TextChanged again, finds the flag False and does not send a second update.
                pressChangedByKnobArrow = False
                If Val(TxtPressSet.Text) < 0 Then TxtPressSet.Text = " 0.00"

                ' Sends the set pressure when updates are enabled or cmdPress is "on", otherwise
                ' 0; unlike the Enter path, this path applies no 30 PSI cap.
                If pressUpdateEnable = True Or cmdPress.Tag = "on" Then
                    pressToUpdate = convertPress(Val(TxtPressSet.Text), pressUnits, "PSI")
                Else
                    pressToUpdate = 0.0
                End If

                manualUpdate(Val(SupplyValveComboBox.Text), Val(HoldValveComboBox.Text), Val(StepComboBox.Text), pressToUpdate)

            End If
        Catch

        End Try

    End Sub
    ''' <summary>
    ''' Enter applies the typed value: a negative value becomes 0 and anything above 30 PSI is cut
    ''' to 30 PSI shown in the current unit, e.g. 45 typed with pressUnits "PSI" becomes "30.00".
    ''' </summary>
    Private Sub txtPressSet_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtPressSet.KeyDown
        Dim pressToUpdate As Single
        If e.KeyCode = Keys.Enter Then
            Try
                ' Cleared so that setting the text below, which raises TextChanged, does not send
                ' a second update from txtPressSet_textchanged.
                pressChangedByKnobArrow = False
                If Val(TxtPressSet.Text) < 0 Then
                    TxtPressSet.Text = " 0.00"

                ElseIf convertPress(Val(TxtPressSet.Text), pressUnits, "PSI") > 30 Then
                    ' The limit is converted from PSI into the display unit before formatting, so
                    ' the box keeps showing the user's chosen unit with two decimals.
                    TxtPressSet.Text = Format(convertPress(30, "PSI", pressUnits), "#0.00")
                End If

                If pressUpdateEnable = True Or cmdPress.Tag = "on" Then
                    pressToUpdate = convertPress(Val(TxtPressSet.Text), pressUnits, "PSI")
                Else
                    pressToUpdate = 0.0
                End If

                manualUpdate(Val(SupplyValveComboBox.Text), Val(HoldValveComboBox.Text), Val(StepComboBox.Text), pressToUpdate)

            Catch

            End Try
        End If

    End Sub
    ''' <summary>
    ''' A key release turns the valves off only in momentary mode while lblRun.Tag is "pause" and
    ''' cmdCleanRun is hidden; keys pressed while a sequence is not paused leave the valves as they
    ''' are.
    ''' </summary>
    Private Sub Form1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp

        If ManifoldToolStrip.Visible Then

            If cmdCleanRun.Visible Then
            Else
                If cmdLatch.ToolTipText = "Valves MOMENTARY" And lblRun.Tag = "pause" Then


                    turnValvesOff()

                End If
            End If

        End If

    End Sub
    ''' <summary>
    ''' Builds the sequence windows, tooltips and stored settings first, then the solution library,
    ''' and starts USB communication last.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Made here, once Form1 exists: a sequence window reads the Form1 default instance as it is made.
        frmPMActive = New ValveSequenceForm
        ActiveSequenceForm = New ValveSequenceForm

        lbldownloadtip.ShowAlways = True
        lblruntip.ShowAlways = True
        lblstoptip.ShowAlways = True
        lblreturntip.ShowAlways = True

        lbldownloadtip.SetToolTip(lblDownload, "Download Sequence")
        lblruntip.SetToolTip(lblRun, "Run Sequence")
        lblstoptip.SetToolTip(lblStop, "Stop Sequence and Select Start Step")
        lblreturntip.SetToolTip(lblReturn, "Stop Sequence and Return to Step 1")

        ' Str adds a leading space to non-negative values; Val reads the number back from these
        ' boxes whenever they are used.
        SupplyValveComboBox.Text = Str(My.Settings.setSpikeVolt)
        HoldValveComboBox.Text = Str(My.Settings.setHoldVolt)
        StepComboBox.Text = Str(My.Settings.setSpikeTime)

        ' Clears entries 0 to 4 of recValve.
        For k = 0 To 4
            recValve(k) = 0
        Next

        pressUnits = My.Settings.setPressUnits
        timeUnits = My.Settings.setTimeUnits
        ' setPressure is kept in PSI and is shown in the stored unit, as the settings dialog shows it.
        TxtPressSet.Text = Format(convertPress(My.Settings.setPressure, "PSI", pressUnits), "#0.00")
        nudCalSensor.Value = My.Settings.setPOffset
        ' The unit labels follow the stored units, so labels and pressure box agree from the
        ' start.
        lbl6.Text = "(" + pressUnits + ")"
        Label3.Text = timeUnits


        initializeSolutionLibrary()
        USB.initializeUSB()
        USB.startUSB()
    End Sub
    ''' <summary>
    ''' File format: the first line holds a node count, and each of the following count lines is
    ''' "level:text:tag", written in pre-order by Form1_FormClosing.
    ''' </summary>
    Private Sub initializeSolutionLibrary()

        Dim fs As TextReader
        Dim tn As TreeNode
        Dim InLine As String
        Dim a, b, level, i As Integer
        Dim nodeText, nodeTag As String

        level = 0
        Try
            ' The file is opened only to see whether it can be read; any failure leads to writing
            ' a new default file with three top-level groups.
            fs = System.IO.File.OpenText(Application.UserAppDataPath + "\SL.xml")
            fs.Close()
        Catch
            Dim fw As TextWriter = System.IO.File.CreateText(Application.UserAppDataPath + "\SL.xml")
            fw.WriteLine("3")                        ' create standard set of groups
            fw.WriteLine("0:Solution Group A:group")
            fw.WriteLine("0:Solution Group B:group")
            fw.WriteLine("0:Solution Group C:group")
            fw.Close()
            fw.Dispose()
        End Try
        fs = System.IO.File.OpenText(Application.UserAppDataPath + "\SL.xml")
        ' Exactly the number of lines given by the count are read; lines after them are ignored,
        ' and a file with fewer lines makes ReadLine return Nothing, which the parsing below
        ' cannot split.
        i = Val(fs.ReadLine)
        For x = 0 To i - 1
            InLine = fs.ReadLine()
            ' Splits on the first and last colon. For " 1:Buffer: pH 7:solution" this gives level
            ' 1, text "Buffer: pH 7" in nodeText, and tag "solution" in nodeTag.
            a = InStr(InLine, ":")
            b = InStrRev(InLine, ":")
            ' Val skips the leading space Str wrote, so " 2" gives level 2.
            level = Val(Mid(InLine, 1, a - 1))
            nodeText = Mid(InLine, a + 1, b - a - 1)
            nodeTag = Mid(InLine, b + 1)
            Select Case level
                Case 0
                    ' Nodes.Add with an empty key and the text adds a root, which is then taken as
                    ' the last root so its tag and images can be set.
                    tvSL.Nodes.Add("", nodeText)
                    tn = tvSL.Nodes(tvSL.Nodes.Count - 1)
                ' A node is added under the last node one level up, reached by following
                ' last children down from the last root. This works only for the pre-order the
                ' save writes.
                Case Is >= 1
                    tn = tvSL.Nodes(tvSL.Nodes.Count - 1)
                    ' Example: for level 2 the walk starts at the last root, steps to its last
                    ' child, and the new node is added under that child.
                    For k = 1 To level - 1
                        tn = tn.Nodes(tn.Nodes.Count - 1)
                    Next
                    tn.Nodes.Add("", nodeText)
                    tn = tn.Nodes(tn.Nodes.Count - 1)
            End Select

            tn.Tag = nodeTag
            ' Nodes tagged "group" use image 0, and image 1 while selected; every other node uses
            ' image 2 in both states.
            If nodeTag = "group" Then
                tn.ImageIndex = 0
                tn.SelectedImageIndex = 1
            Else
                tn.ImageIndex = 2
                tn.SelectedImageIndex = 2
            End If
        Next
        fs.Close()
        fs.Dispose()
    End Sub
    ''' <summary>
    ''' A right click anywhere in the tree marks tvSL.Tag as "ON" and opens the library menu at the
    ''' mouse position.
    ''' </summary>
    Private Sub tvSL_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvSL.MouseUp

        If e.Button = Windows.Forms.MouseButtons.Right Then
            tvSL.Tag = "ON"
            cmsSL.Show(tvSL, e.X, e.Y)
        End If
    End Sub
    ''' <summary>
    ''' Left click on a solution node sends the node's text to drawValve on the active child window,
    ''' but only when a child is open and its ValveNumberBox is hidden; groups are ignored.
    ''' </summary>
    Private Sub tvSL_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvSL.NodeMouseClick

        ' mouse click on an node

        If e.Button = Windows.Forms.MouseButtons.Left Then          'load the parameters - not a group
            If ActiveMdiChild Is Nothing Then
            Else
                If e.Node.Tag = "solution" Then
                    Dim frmMC As ValveSequenceForm
                    frmMC = CType(Me.ActiveMdiChild, ValveSequenceForm)
                    If frmMC.ValveNumberBox.Visible Then
                    Else
                        frmMC.drawValve(e.Node.Text)
                    End If
                End If
            End If


        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then

            ' The menu is set up for the kind of node clicked: solutions can be renamed or
            ' deleted, while groups can be renamed, deleted, or get new solutions or groups.
            If e.Node.Tag = "solution" Then
                mnuRS.Text = "Rename Solution"
                mnuAS.Visible = False
                mnuAG.Visible = False
                mnuDG.Visible = False
                MenuSeparator1.Visible = False
                mnuDS.Visible = True
            ElseIf e.Node.Tag = "group" Then
                mnuRS.Text = "Rename Group"
                mnuAS.Visible = True
                mnuAG.Visible = True
                MenuSeparator1.Visible = True
                mnuDS.Visible = False
                mnuDG.Visible = True
            End If
            ' activeNode is the node the rename and delete menu items act on, so it must be set
            ' before the menu opens.
            activeNode = e.Node                         'save node
            cmsSL.Tag = "edit"
            cmsSL.Show(tvSL, e.X, e.Y)
        End If
    End Sub
    Private Sub mnuRS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRS.Click

        ' TreeNode.BeginEdit needs the tree's LabelEdit to be on; the new text reaches the file
        ' only when the form closes.
        activeNode.BeginEdit()
    End Sub
    Private Sub mnuDS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDS.Click

        ' Removing a node also removes all its children, and the change is saved only by the write
        ' in Form1_FormClosing.
        activeNode.Remove()
    End Sub
End Class
