' Drives a USB valve controller from the main form. manualUpdate packs the front-panel button
' states, a spike-voltage code and a pressure set point into USB.bufferOUT and sends them. While
' recording is on, it also turns each on/off edge of a button into a new row in the active
' sequence window's StepGrid. recValve, recBitValve and recStart carry state between calls, so a
' later call can match a turn-off to its turn-on. cmdNew_Click opens a blank sequence window in
' PSI and MS units, and closing the form sends a final status packet to the device.
Option Explicit On
Imports System.Drawing.Drawing2D
Imports System.Data.OleDb
Imports System.Math
Imports CyUSB
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent creates the designer controls, so it must run before any code touches a
    ''' button, label or grid.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    Dim lastValve As Integer = 0
    Dim PreviousStartStep As Integer = 0
    Dim CurrentStartStep As Integer = 0
    Dim gridError As Boolean = False
    Dim activeNode As New TreeNode
    Dim timerFont1 As New Font("Arial", 12, FontStyle.Bold)
    Dim timerFont2 As New Font("Arial", 9, FontStyle.Bold)
    Friend frmPMActive As ValveSequenceForm
    Dim ActiveSequenceForm As ValveSequenceForm
    Friend pressUnits As String = "PSI"
    Friend changePressUnits As Boolean = False
    Friend changeTimeUnits As Boolean = False
    ''' <summary>
    ''' Last values of bufferOUT bytes 2 to 6 seen while recording, indexed 0 to 4. Comparing
    ''' against them shows which bits changed since the previous call.
    ''' </summary>
    Dim recValve(40) As Byte
    ' The valve number that each bit (8 * j + k below) stood for when it turned on.
    Dim recBitValve(39) As Integer
    Friend timeUnits As String = "MS"
    Dim pressUpdateEnable As Boolean = False
    Dim pressChangedByKnobArrow As Boolean = False
    ''' <summary>
    ''' Set by manualUpdate to the number of valve bits that are on in bytes 3 to 6, leaving out the
    ''' ALT and FLUSH byte.
    ''' </summary>
    Dim valveCount As Integer = 0
    Dim BackValveCount As Integer = 0


    ''' <summary>
    ''' Rebuilds the whole output packet from the button Tags on every call. Recording runs before
    ''' the front-panel override and the eight-on limit, so a packet refused below has still been
    ''' recorded.
    ''' </summary>
    Sub manualUpdate(ByVal SV As Single, ByVal HV As Single, ByVal ST As Byte, ByVal press As Single)

        ' Byte 0 is the command code: 2 here, and 8 in the status packet sent on close.
        USB.bufferOUT(0) = 2
        USB.bufferOUT(1) = 0
        ' Val turns each Tag into 0 or 1, so each button sets one bit. For example, ALT1 and FLUSH
        ' on gives 32 + 16 = 48.
        USB.bufferOUT(2) = 2 * Val(cmdALT4.Tag) + Val(cmdALT3.Tag) + 64 * Val(cmdALT2.Tag) + _
         32 * Val(cmdALT1.Tag) + 16 * Val(cmdFlush.Tag)
        ' Bit weights do not follow button order, and the recording branches below undo this
        ' packing.
        USB.bufferOUT(3) = 128 * Val(ValveButton16.Tag) + 64 * Val(ValveButton18.Tag) + 32 * Val(ValveButton17.Tag) + _
         16 * Val(ValveButton15.Tag) + 8 * Val(ValveButton12.Tag) + 4 * Val(ValveButton14.Tag) + 2 * _
         Val(ValveButton11.Tag) + Val(ValveButton13.Tag)
        USB.bufferOUT(4) = 128 * Val(ValveButton26.Tag) + 64 * Val(ValveButton27.Tag) + 32 * Val(ValveButton25.Tag) + _
        16 * Val(ValveButton28.Tag) + 8 * Val(ValveButton22.Tag) + 4 * Val(ValveButton24.Tag) + 2 * _
        Val(ValveButton21.Tag) + Val(ValveButton23.Tag)
        USB.bufferOUT(5) = 128 * Val(ValveButton31.Tag) + 64 * Val(ValveButton37.Tag) + 32 * Val(ValveButton36.Tag) + _
         16 * Val(ValveButton38.Tag) + 8 * Val(ValveButton33.Tag) + 4 * Val(ValveButton35.Tag) + 2 * _
         Val(ValveButton32.Tag) + Val(ValveButton34.Tag)
        USB.bufferOUT(6) = 128 * Val(ValveButton46.Tag) + 64 * Val(ValveButton41.Tag) + 32 * Val(ValveButton47.Tag) + _
        16 * Val(ValveButton48.Tag) + 8 * Val(ValveButton43.Tag) + 4 * Val(ValveButton45.Tag) + 2 * _
        Val(ValveButton42.Tag) + Val(ValveButton44.Tag)

        'Adding Recording Instructions for 'Record' Button if On
        If cmdRecord.Tag = "ON" Then

            ' j walks bufferOUT bytes 2 to 6. Byte 0 of recValve pairs with the ALT/FLUSH byte.
            For j = 0 To 4
                Dim bits As Byte = USB.bufferOUT(2 + j)

                If bits <> recValve(j) Then
                    Dim k As Integer
                    For k = 0 To 7
                        ' A rising edge: the bit is set now and was clear last call. For example,
                        ' bits = 5 and recValve(j) = 1 means bit 2 rose.
                        If (bits And CLng(2 ^ k)) = (2 ^ k) And (recValve(j) And CLng(2 ^ k)) = 0 Then

                            ' One shared start time serves every channel, so each turn-off is
                            ' timed from the latest turn-on of any button.
                            recStart = Now 'Start record time

                            'Valve 1
                            If j = 1 Then
                                If k = 0 Then
                                    ' Each branch maps a bit back to the button that set it, and
                                    ' ValveButtonTU gives valve 8*(T-1)+U. For example, byte 4 bit
                                    ' 4 is ValveButton28, which is valve 16.
                                    recValve1 = 3
                                ElseIf k = 1 Then
                                    recValve1 = 1
                                ElseIf k = 2 Then
                                    recValve1 = 4

                                ElseIf k = 3 Then
                                    recValve1 = 2

                                ElseIf k = 4 Then
                                    recValve1 = 5

                                ElseIf k = 5 Then
                                    recValve1 = 7

                                ElseIf k = 6 Then
                                    recValve1 = 8

                                ElseIf k = 7 Then
                                    recValve1 = 6

                                End If
                                'Valve 2
                            ElseIf j = 2 Then
                                If k = 0 Then
                                    recValve1 = 11
                                ElseIf k = 1 Then
                                    recValve1 = 9
                                ElseIf k = 2 Then
                                    recValve1 = 12

                                ElseIf k = 3 Then
                                    recValve1 = 10

                                ElseIf k = 4 Then
                                    recValve1 = 16

                                ElseIf k = 5 Then
                                    recValve1 = 13

                                ElseIf k = 6 Then
                                    recValve1 = 15

                                ElseIf k = 7 Then
                                    recValve1 = 14

                                End If
                                'Valve 3
                            ElseIf j = 3 Then
                                If k = 0 Then
                                    recValve1 = 20
                                ElseIf k = 1 Then
                                    recValve1 = 18
                                ElseIf k = 2 Then
                                    recValve1 = 21

                                ElseIf k = 3 Then
                                    recValve1 = 19

                                ElseIf k = 4 Then
                                    recValve1 = 24

                                ElseIf k = 5 Then
                                    recValve1 = 22

                                ElseIf k = 6 Then
                                    recValve1 = 23

                                ElseIf k = 7 Then
                                    recValve1 = 17

                                End If
                                'Valve 4
                            ElseIf j = 4 Then
                                If k = 0 Then
                                    recValve1 = 28
                                ElseIf k = 1 Then
                                    recValve1 = 26
                                ElseIf k = 2 Then
                                    recValve1 = 29

                                ElseIf k = 3 Then
                                    recValve1 = 27

                                ElseIf k = 4 Then
                                    recValve1 = 32

                                ElseIf k = 5 Then
                                    recValve1 = 31

                                ElseIf k = 6 Then
                                    recValve1 = 25

                                ElseIf k = 7 Then
                                    recValve1 = 30

                                End If
                            End If
                            ' For j = 0 no branch runs, so the slot keeps the previous recValve1.
                            ' That is harmless because the ALT/FLUSH path below never reads
                            ' ValveNum.
                            recBitValve(8 * j + k) = recValve1

                            ' Only the lowest rising bit of a byte is handled per call. Because
                            ' recValve(j) then takes all of bits, other bits that rose in the same
                            ' call are not revisited.
                            Exit For
                        End If
                        'End record time, and add to StepGrid
                        If (bits And CLng(2 ^ k)) = 0 And (recValve(j) And CLng(2 ^ k)) = (2 ^ k) Then
                            ' A falling edge: the elapsed time since recStart becomes the step's
                            ' on time.
                            Dim recEnd As Date = Now
                            Dim recTime As TimeSpan = recEnd.Subtract(recStart)

                            'Check if valve is in project
                            ' With no open sequence window nothing is recorded and frmPMActive keeps
                            ' its window. recValve is still updated below, so this edge is not seen
                            ' again.
                            If Me.ActiveMdiChild Is Nothing Then Exit For
                            ' The recorded step goes to whichever sequence window is active at the
                            ' moment of turn-off.
                            frmPMActive = Me.ActiveMdiChild
                            ' The valve that turned off, which need not be the last one turned on.
                            Dim ValveNum As Integer = recBitValve(8 * j + k)
                            Dim kk As Integer
                            ' valves(0).Number holds the valve count. kk ending at count + 1 means
                            ' no match was found. The ALT and FLUSH channels of byte 0 are no valves.
                            For kk = 1 To frmPMActive.valves(0).Number
                                If ValveNum = frmPMActive.valves(kk).Number Then Exit For
                            Next
                            ' j > 0 spares the ALT/FLUSH byte from the project check, since those
                            ' rows carry no valve number.
                            If j > 0 And kk = frmPMActive.valves(0).Number + 1 Then
                                MsgBox("Valve is not currently in project." + Chr(10) + Chr(13) + "A Valve must be added to the project before it can be used.", MsgBoxStyle.Information, "Octaflow II")
                                Exit For
                            End If

                            'Find desired ALT modes
                            If j = 0 Then
                                If k = 0 Then
                                    ' Rows.Add's first value is the current RowCount, which
                                    ' becomes the step number of the new row.
                                    frmPMActive.StepGrid.Rows.Add(frmPMActive.StepGrid.RowCount, "OFF", "N/A", "ALT3", "", "N/A", "N/A", "N/A", "N/A", "OFF")

                                ElseIf k = 1 Then
                                    frmPMActive.StepGrid.Rows.Add(frmPMActive.StepGrid.RowCount, "OFF", "N/A", "ALT4", "", "N/A", "N/A", "N/A", "N/A", "OFF")

                                ElseIf k = 4 Then
                                    frmPMActive.StepGrid.Rows.Add(frmPMActive.StepGrid.RowCount, "OFF", "N/A", "FLUSH", "", "N/A", "N/A", "N/A", "N/A", "OFF")

                                ElseIf k = 5 Then
                                    frmPMActive.StepGrid.Rows.Add(frmPMActive.StepGrid.RowCount, "OFF", "N/A", "ALT1", "", "N/A", "N/A", "N/A", "N/A", "OFF")

                                ElseIf k = 6 Then
                                    frmPMActive.StepGrid.Rows.Add(frmPMActive.StepGrid.RowCount, "OFF", "N/A", "ALT2", "", "N/A", "N/A", "N/A", "N/A", "OFF")

                                End If

                            Else
                                'Add Valve
                                frmPMActive.StepGrid.Rows.Add(frmPMActive.StepGrid.RowCount, "OFF", ValveNum, frmPMActive.valves(kk).Solution, "", "N/A", "N/A", My.Settings.setSpikeVolt, My.Settings.setSpikeTime, "OFF")

                            End If

                            'Add Pressure and Time of Step
                            Select Case frmPMActive.StepGrid.Columns.Item("colTime").HeaderText

                                Case "On Time (ms)"
                                    ' The row just added is addressed as RowCount - 2, one above
                                    ' the grid's last row. Tag always holds milliseconds, while
                                    ' Value is in the column's unit.
                                    frmPMActive.StepGrid.Rows(frmPMActive.StepGrid.RowCount - 2).Cells("colTime").Tag = Int(recTime.TotalMilliseconds)
                                    frmPMActive.StepGrid.Rows(frmPMActive.StepGrid.RowCount - 2).Cells("colTime").Value = Int(recTime.TotalMilliseconds)

                                Case "On Time (s)"
                                    ' Seconds are truncated before scaling. For example, 2.7 s
                                    ' shows as 2 and stores Tag 2000.
                                    frmPMActive.StepGrid.Rows(frmPMActive.StepGrid.RowCount - 2).Cells("colTime").Tag = 1000 * Int(recTime.TotalSeconds)
                                    frmPMActive.StepGrid.Rows(frmPMActive.StepGrid.RowCount - 2).Cells("colTime").Value = Int(recTime.TotalSeconds)

                                Case "On Time (min)"
                                    ' Minutes are likewise truncated, so 90 s shows as 1 and
                                    ' stores Tag 60000.
                                    frmPMActive.StepGrid.Rows(frmPMActive.StepGrid.RowCount - 2).Cells("colTime").Tag = 60000 * Int(recTime.TotalMinutes)
                                    frmPMActive.StepGrid.Rows(frmPMActive.StepGrid.RowCount - 2).Cells("colTime").Value = Int(recTime.TotalMinutes)

                            End Select

                            ' The label text is copied as shown, in whatever pressure units are
                            ' currently displayed.
                            frmPMActive.StepGrid.Rows(frmPMActive.StepGrid.RowCount - 2).Cells("colPressure").Value = Me.lblPress.Text

                            Exit For
                        End If
                    Next
                End If
                ' Updated for every byte, even when nothing was recorded, so each edge is acted on
                ' at most once.
                recValve(j) = bits
                mnuProject.Visible = True
                sprProject.Visible = True
            Next

            'Scroll to most recent entry
            frmPMActive.StepGrid.FirstDisplayedScrollingRowIndex = frmPMActive.StepGrid.RowCount - 1

        End If
        ' Zeroing happens after the recording pass, so recording still follows the buttons while
        ' the device is sent all channels off.
        If cmdCleanRun.Visible = True And cmdCleanRun.Text = "START" Then
            'Front Panel Override
            USB.bufferOUT(2) = 0
            USB.bufferOUT(3) = 0
            USB.bufferOUT(4) = 0
            USB.bufferOUT(5) = 0
            USB.bufferOUT(6) = 0

        End If

        ' Counts set bits in bytes 2 to 6, ALT and FLUSH included, by peeling off the low bit
        ' eight times. For example, byte values 48 and 3 give 2 + 2 = 4.
        Dim onCount As Integer = 0
        Dim x2 As Integer

        For i = 2 To 6
            x2 = USB.bufferOUT(i)

            For j = 0 To 7
                onCount = onCount + (x2 Mod 2)
                x2 = Int(x2 / 2)
            Next
        Next

        ' Over eight, the method returns before sendOutput, so the device keeps its previous
        ' state.
        If onCount > 8 Then
            MsgBox("No more than 8 valves may be on at any time.", MsgBoxStyle.Information, "Octaflow 2.0")
            Exit Sub
        End If

        ' Same bit count as above but over bytes 3 to 6 only, so ALT and FLUSH are left out.
        valveCount = 0

        For i = 3 To 6
            x2 = USB.bufferOUT(i)

            For j = 0 To 7
                valveCount = valveCount + (x2 Mod 2)
                x2 = Int(x2 / 2)
            Next
        Next

        Dim v As Single = calculateVolt(SV)

        USB.bufferOUT(7) = 200
        USB.bufferOUT(8) = 10

        ' Update calibrate Spike volt
        Dim spike_volt As Single = 0

        ' Later lines overwrite earlier ones, so the last pressed button in this list decides. For
        ' example, buttons 11 and 25 both on gives 13.
        If ValveButton11.Tag = "1" Then spike_volt = 1
        If ValveButton12.Tag = "1" Then spike_volt = 2
        If ValveButton13.Tag = "1" Then spike_volt = 3
        If ValveButton14.Tag = "1" Then spike_volt = 4
        If ValveButton15.Tag = "1" Then spike_volt = 5
        If ValveButton16.Tag = "1" Then spike_volt = 6
        If ValveButton17.Tag = "1" Then spike_volt = 7
        If ValveButton18.Tag = "1" Then spike_volt = 8

        If ValveButton21.Tag = "1" Then spike_volt = 9
        If ValveButton22.Tag = "1" Then spike_volt = 10
        If ValveButton23.Tag = "1" Then spike_volt = 11
        If ValveButton24.Tag = "1" Then spike_volt = 12
        If ValveButton25.Tag = "1" Then spike_volt = 13
        If ValveButton26.Tag = "1" Then spike_volt = 14
        If ValveButton27.Tag = "1" Then spike_volt = 15
        If ValveButton28.Tag = "1" Then spike_volt = 16

        If ValveButton31.Tag = "1" Then spike_volt = 17
        If ValveButton32.Tag = "1" Then spike_volt = 18
        If ValveButton33.Tag = "1" Then spike_volt = 19
        If ValveButton34.Tag = "1" Then spike_volt = 20
        If ValveButton35.Tag = "1" Then spike_volt = 21
        If ValveButton36.Tag = "1" Then spike_volt = 22
        If ValveButton37.Tag = "1" Then spike_volt = 23
        If ValveButton38.Tag = "1" Then spike_volt = 24

        If ValveButton41.Tag = "1" Then spike_volt = 25
        If ValveButton42.Tag = "1" Then spike_volt = 26
        If ValveButton43.Tag = "1" Then spike_volt = 27
        If ValveButton44.Tag = "1" Then spike_volt = 28
        If ValveButton45.Tag = "1" Then spike_volt = 29

        ' Buttons 46, 47 and 48 all give 30.
        If ValveButton46.Tag = "1" Then spike_volt = 30

        If ValveButton47.Tag = "1" Then spike_volt = 30
        If ValveButton48.Tag = "1" Then spike_volt = 30
        ' Scales spike_volt into a byte, and 30 gives exactly 0.15 * 30 * 255 / 4.5 = 255. For
        ' example, 10 gives 85.
        USB.bufferOUT(9) = 0.15 * spike_volt * 255 / 4.5

        'update pressure set point to pressure controller
        Dim psi As Single
        psi = press
        Dim pressureCode As Integer
        ' Below 3 the set point uses a cubic fit, and from 3 up a straight line, each after a
        ' small offset. For example, press 10 gives Int(35.0528 * 10.12 - 6.24004) = 348.
        If psi < 3 Then
            psi = psi + 0.15
            pressureCode = Int(3.14077 * psi ^ 3 - 15.1164 * psi ^ 2 + 48.6084 * psi + 5.34311)
        Else
            psi = psi + 0.12
            pressureCode = Int(35.0528 * psi - 6.24004)
        End If
        ' The code is clamped to 0 to 1000 before being split into two bytes.
        If pressureCode < 0 Then pressureCode = 0
        If pressureCode > 1000 Then pressureCode = 1000
        ' Low byte first, then high byte. For example, 348 becomes 92 and 1.
        USB.bufferOUT(10) = pressureCode Mod 256
        USB.bufferOUT(11) = Int(pressureCode / 256)

        ' Sends the packet only when the eight-on check above has passed.
        USB.sendOutput()


    End Sub


    ''' <summary>
    ''' Opens a blank sequence window as an MDI child of this form and resets pressure and time
    ''' units to PSI and MS.
    ''' </summary>
    Private Sub cmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNew.Click
        Dim newForm As New ValveSequenceForm
        newForm.MdiParent = Me
        newForm.Text = "Octaflow - Untitled"
        newForm.tubingSize = My.Settings.setTubingSize
        lbl6.Text = "(PSI)"
        ' Both conversions read pressUnits before it is set to PSI, so they convert from the old
        ' units. Moving the assignment above them would leave the values unconverted.
        lblPress.Text = Format(convertPress(Val(lblPress.Text), pressUnits, "PSI"), "#0.00")
        TxtPressSet.Text = Format(convertPress(Val(TxtPressSet.Text), pressUnits, "PSI"), "#0.00")
        pressUnits = "PSI"
        newForm.unitsPress = "PSI"
        newForm.unitsTime = "MS"
        timeUnits = "MS"
        newForm.Show()
        ' oldStep is reset to 0 for the new sequence.
        oldStep = 0
    End Sub
    Private Sub Form1_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Masking with 247 clears only the bit of value 8 and keeps the other status bits.
        USB.STATUS0 = USB.STATUS0 And 247   'clear the system on bit for Nano
        USB.bufferOUT(0) = 8
        USB.bufferOUT(1) = USB.STATUS0
        ' Any failure during the send or dispose is swallowed, so closing completes even when the
        ' device is gone.
        Try
            USB.sendOutput()
            myDev.Dispose()
        Catch ex As Exception

        End Try

    End Sub

    Public lbldownloadtip As New tooltip
    Public lblruntip As New tooltip
    Public lblstoptip As New tooltip
    Public lblreturntip As New tooltip

    ''' <summary>
    ''' Reset to 0 whenever a new sequence window is opened.
    ''' </summary>
    Dim oldStep As Integer = 0
    ''' <summary>
    ''' Menu items for valves 1 to 32 and the special step kinds. Only their captions are set here.
    ''' </summary>
    Friend Itemvalve1 As New ToolStripMenuItem("Valve 1")
    Friend Itemvalve2 As New ToolStripMenuItem("Valve 2")
    Friend Itemvalve3 As New ToolStripMenuItem("Valve 3")
    Friend Itemvalve4 As New ToolStripMenuItem("Valve 4")
    Friend Itemvalve5 As New ToolStripMenuItem("Valve 5")
    Friend Itemvalve6 As New ToolStripMenuItem("Valve 6")
    Friend Itemvalve7 As New ToolStripMenuItem("Valve 7")
    Friend Itemvalve8 As New ToolStripMenuItem("Valve 8")
    Friend Itemvalve9 As New ToolStripMenuItem("Valve 9")
    Friend Itemvalve10 As New ToolStripMenuItem("Valve 10")
    Friend Itemvalve11 As New ToolStripMenuItem("Valve 11")
    Friend Itemvalve12 As New ToolStripMenuItem("Valve 12")
    Friend Itemvalve13 As New ToolStripMenuItem("Valve 13")
    Friend Itemvalve14 As New ToolStripMenuItem("Valve 14")
    Friend Itemvalve15 As New ToolStripMenuItem("Valve 15")
    Friend Itemvalve16 As New ToolStripMenuItem("Valve 16")
    Friend Itemvalve17 As New ToolStripMenuItem("Valve 17")
    Friend Itemvalve18 As New ToolStripMenuItem("Valve 18")
    Friend Itemvalve19 As New ToolStripMenuItem("Valve 19")
    Friend Itemvalve20 As New ToolStripMenuItem("Valve 20")
    Friend Itemvalve21 As New ToolStripMenuItem("Valve 21")
    Friend Itemvalve22 As New ToolStripMenuItem("Valve 22")
    Friend Itemvalve23 As New ToolStripMenuItem("Valve 23")
    Friend Itemvalve24 As New ToolStripMenuItem("Valve 24")
    Friend Itemvalve25 As New ToolStripMenuItem("Valve 25")
    Friend Itemvalve26 As New ToolStripMenuItem("Valve 26")
    Friend Itemvalve27 As New ToolStripMenuItem("Valve 27")
    Friend Itemvalve28 As New ToolStripMenuItem("Valve 28")
    Friend Itemvalve29 As New ToolStripMenuItem("Valve 29")
    Friend Itemvalve30 As New ToolStripMenuItem("Valve 30")
    Friend Itemvalve31 As New ToolStripMenuItem("Valve 31")
    Friend Itemvalve32 As New ToolStripMenuItem("Valve 32")
    Friend ItemPause As New ToolStripMenuItem("Pause for Specified Time")
    Friend ItemWaitForUser As New ToolStripMenuItem("Wait for User to Press F10 Key")
    Friend ItemWaitForInput As New ToolStripMenuItem("Wait for External Trigger")
    Friend ItemWait As New ToolStripMenuItem("Wait for Trigger or User")
    Friend ItemALT1 As New ToolStripMenuItem("ALT 1")
    Friend ItemALT2 As New ToolStripMenuItem("ALT 2")
    Friend ItemALT3 As New ToolStripMenuItem("ALT 3")
    Friend ItemALT4 As New ToolStripMenuItem("ALT 4")
    Friend ItemFlush As New ToolStripMenuItem("FLUSH")
End Class
