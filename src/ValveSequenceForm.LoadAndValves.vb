' Sets up the step-sequence form and keeps its valve list and step grid in step with the data
' behind them. Slot 0 of valves is not a valve but a counter: its Number holds how many valves
' fill slots 1 onward, and addValve grows that range and re-sorts it by valve number. drawGrid
' restyles every step row from row tags, cell tags and the loop range in seqData, so it has to run
' again after any of these change. The valve context menu and properties box read the valve whose
' slot index is held in ValvePropertiesBox.Tag, and the number box sends new valves through
' addValve before drawPS redraws.
Imports System.ComponentModel

Partial Public Class ValveSequenceForm
    Inherits System.Windows.Forms.Form


    Private Sub ValveSequenceForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Slot 0 has to exist and start at zero before any addValve call, because addValve reads
        ' and increments its Number as the valve count.
        valves(0) = New Valve()

        valves(0).Number = 0

        StepGrid.AllowUserToOrderColumns = False
        StepGrid.Columns("colSYNC").CellTemplate.Style.BackColor = Color.White
        StepGrid.Columns("colFLUSH").CellTemplate.Style.BackColor = Color.White

        ' A unit string that matches no case leaves the header text as it was.
        Select Case unitsTime
            Case "MS"
                StepGrid.Columns("colTime").HeaderText = "On Time (ms)"
            Case "SEC"
                StepGrid.Columns("colTime").HeaderText = "On Time (s)"
            Case "MIN"
                StepGrid.Columns("colTime").HeaderText = "On Time (min)"
        End Select

        Select Case unitsPress
            Case "atm"
                StepGrid.Columns("colPressure").HeaderText = "Pressure (atm)"
            Case "cmH2O"
                StepGrid.Columns("colPressure").HeaderText = "Pressure (cmH2O)"
            Case "inH2O"
                StepGrid.Columns("colPressure").HeaderText = "Pressure (inH2O)"
            Case "kPa"
                StepGrid.Columns("colPressure").HeaderText = "Pressure (kPa)"
            Case "mbar"
                StepGrid.Columns("colPressure").HeaderText = "Pressure (mbar)"
            Case "mmHg"
                StepGrid.Columns("colPressure").HeaderText = "Pressure (mmHg)"
            Case "Torr"
                StepGrid.Columns("colPressure").HeaderText = "Pressure (Torr)"
            Case "PSI"
                StepGrid.Columns("colPressure").HeaderText = "Pressure (PSI)"
        End Select

        unitsFlow = My.Settings.setFlowUnits

        ' All step and loop counters start at zero; with LPCount at zero, drawGrid paints no step
        ' cell in loop colours.
        seqData.StepCount = 0
        seqData.StartStep = 0
        seqData.EndStep = 0
        seqData.LPCount = 0
        seqData.LPStart = 0
        seqData.LPEnd = 0


        mnuInsertRow.DropDownItems.Add(Form1.ItemPause)
        mnuInsertRow.DropDownItems.Add(Form1.ItemWaitForUser)
        mnuInsertRow.DropDownItems.Add(Form1.ItemWaitForInput)
        mnuInsertRow.DropDownItems.Add(Form1.ItemWait)
        mnuInsertRow.DropDownItems.Add(Form1.ItemFlush)
        mnuInsertRow.DropDownItems.Add(Form1.ItemALT1)
        mnuInsertRow.DropDownItems.Add(Form1.ItemALT2)
        mnuInsertRow.DropDownItems.Add(Form1.ItemALT3)
        mnuInsertRow.DropDownItems.Add(Form1.ItemALT4)

        ' The flag is raised before the first drawGrid and before any valves are added.
        loadDone = True

        Me.WindowState = FormWindowState.Maximized

        drawGrid()

        Form1.frmPMActive = Me

        ' In this display mode all 32 valves are created at once, numbered 1 to 32, so the list is
        ' already sorted and the number box is not needed.
        If My.Settings.setDisplayMode = True Then
            For i = 1 To 32
                addValve(i)
            Next
            drawPS()
        End If


    End Sub

    ''' <summary>
    ''' vn0 comes in as text and goes through Val, so the integer from Load and the Double from the
    ''' number box both end up as the valve's numeric Number. The array needs a slot at index count
    ''' + 1 for each new valve.
    ''' </summary>
    Sub addValve(vn0 As String)
        With valves(0)
            .Number += 1
        End With
        valves(valves(0).Number) = New Valve
        ' The number box's Tag supplies the solution name for the new valve; an empty Tag gives
        ' "Unknown".
        If ValveNumberBox.Tag <> "" Then
            valves(valves(0).Number).Solution = ValveNumberBox.Tag
        Else
            valves(valves(0).Number).Solution = "Unknown"
        End If


        valves(valves(0).Number).Number = Val(vn0)
        valves(valves(0).Number).FlowRate = My.Settings.setFlow
        ' Pressure is kept in PSI, since the properties box converts it from "PSI" into the
        ' display unit when it is shown.
        valves(valves(0).Number).Pressure = 0

        valves(valves(0).Number).SpikeVolt = My.Settings.setSpikeVolt
        valves(valves(0).Number).SpikeTime = My.Settings.setSpikeTime

        valves(valves(0).Number).Syringe = My.Settings.setSyringe
        valves(valves(0).Number).HoldVolt = My.Settings.setHoldVolt
        valves(valves(0).Number).Syringe = My.Settings.setSyringe


        ' Exchange sort over slots 1 to count, ascending by Number. Example: numbers 5, 2 and a
        ' new 3 in slot 3: x=1 swaps 5 and 2 giving 2,5,3; x=2 swaps 5 and 3 giving 2,3,5. Slot
        ' indexes therefore follow valve order, not the order of adding.
        For x As Integer = 1 To (valves(0).Number)
            For y As Integer = x + 1 To valves(0).Number
                If valves(y).Number < valves(x).Number Then
                    Dim tmp As Valve
                    tmp = valves(x)
                    valves(x) = valves(y)
                    valves(y) = tmp
                End If
            Next
        Next


    End Sub

    ''' <summary>
    ''' Rewrites the step column as 1-based step numbers and repaints each row from its tags.
    ''' Colours from later steps win over earlier ones: START and END tags override the loop-range
    ''' colouring.
    ''' </summary>
    Sub drawGrid()
        Dim tmpALTindex As Integer

        With StepGrid
            For i = 0 To .RowCount - 2 '-1 starts at 0, -1 skips last row
                .Rows(i).Cells("colStep").Value = (i + 1)
                ' The row Tag marks special steps; a row whose Tag matches no case keeps its
                ' values and current row style.
                Select Case .Rows(i).Tag
                    Case "ALT 1", "ALT 2", "ALT 3", "ALT 4"
                        .Rows(i).Cells("colValve").Value = "N/A"
                        .Rows(i).Cells("colSolution").Value = Trim(.Rows(i).Tag)
                        .Rows(i).DefaultCellStyle.BackColor = Color.FromArgb(255, 240, 240, 180)
                        .Rows(i).DefaultCellStyle.ForeColor = Color.Brown
                        .Rows(i).Cells("colSpikeVolt").Value = "N/A"
                        .Rows(i).Cells("colSpikeTime").Value = "N/A"

                        .Rows(i).Cells("colSpikeVolt").Value = "N/A"
                        .Rows(i).Cells("colSpikeTime").Value = "N/A"
                    Case "FLUSH"
                        .Rows(i).Cells("colValve").Value = "N/A"
                        .Rows(i).Cells("colSolution").Value = "FLUSH"
                        .Rows(i).DefaultCellStyle.BackColor = Color.FromArgb(255, 210, 245, 255)
                        .Rows(i).DefaultCellStyle.ForeColor = Color.FromArgb(255, 80, 100, 255)
                        .Rows(i).Cells("colSpikeVolt").Value = "N/A"
                        .Rows(i).Cells("colSpikeTime").Value = "N/A"
                    Case "PAUSE"
                        .Rows(i).DefaultCellStyle.BackColor = Color.Pink
                        .Rows(i).DefaultCellStyle.ForeColor = Color.Red
                        .Rows(i).Cells("colFlow").Value = "N/A"
                        .Rows(i).Cells("colSpikeVolt").Value = "N/A"
                        .Rows(i).Cells("colSpikeTime").Value = "N/A"
                    Case "WAIT", "WAIT FOR INPUT", "WAIT FOR USER", "WAIT FOR PRESS"
                        .Rows(i).DefaultCellStyle.BackColor = Color.Pink
                        .Rows(i).DefaultCellStyle.ForeColor = Color.Red
                        .Rows(i).Cells("colTime").Value = "N/A"
                        .Rows(i).Cells("colFlow").Value = "N/A"
                        .Rows(i).Cells("colSpikeVolt").Value = "N/A"
                        .Rows(i).Cells("colSpikeTime").Value = "N/A"
                End Select
                If .Rows(i).Cells("colSYNC").Value <> "ON" Then
                    .Rows(i).Cells("colSYNC").Style.ForeColor = Color.Black
                    .Rows(i).Cells("colSYNC").Style.BackColor = Color.White
                Else
                    .Rows(i).Cells("colSYNC").Style.ForeColor = Color.White
                    .Rows(i).Cells("colSYNC").Style.BackColor = Color.LimeGreen
                End If

                If .Rows(i).Cells("colFLUSH").Value <> "ON" Then
                    .Rows(i).Cells("colFLUSH").Style.ForeColor = Color.Black
                    .Rows(i).Cells("colFLUSH").Style.BackColor = Color.White
                Else
                    .Rows(i).Cells("colFLUSH").Style.ForeColor = Color.White
                    .Rows(i).Cells("colFLUSH").Style.BackColor = Color.LimeGreen
                End If


                ' LPStart and LPEnd are 1-based step numbers, so they are compared with i + 1.
                ' Example: LPStart 2, LPEnd 4 colours rows 1 to 3 green.
                If seqData.LPCount = 0 Then
                    .Rows(i).Cells("colStep").Style.BackColor = Color.LemonChiffon
                    .Rows(i).Cells("colStep").Style.ForeColor = Color.Black
                Else
                    If i + 1 >= seqData.LPStart And i + 1 <= seqData.LPEnd Then
                        .Rows(i).Cells("colStep").Style.BackColor = Color.LimeGreen
                        .Rows(i).Cells("colStep").Style.ForeColor = Color.White
                    Else
                        .Rows(i).Cells("colStep").Style.BackColor = Color.LemonChiffon
                        .Rows(i).Cells("colStep").Style.ForeColor = Color.Black
                    End If
                End If
                If .Rows(i).Cells("colSTEP").Tag = "START" Then
                    .Rows(i).Cells("colSTEP").Style.ForeColor = Color.White
                    .Rows(i).Cells("colSTEP").Style.BackColor = Color.LimeGreen
                End If
                If .Rows(i).Cells("colSTEP").Tag = "END" Then
                    .Rows(i).Cells("colSTEP").Style.ForeColor = Color.White
                    .Rows(i).Cells("colSTEP").Style.BackColor = Color.Red
                End If

                ' Maps the tag flags to an image index. The 1 and 2 bits give 2 and 1, the 64 bit
                ' gives 4 and the 32 bit gives 8; for example 99 = 64+32+2+1 gives 4+8+1+2 = 15.
                ' Since tmpALTindex is declared outside the loop, a value that matches no case
                ' reuses the previous row's index, or 0 for the first row.
                Select Case Val(.Rows(i).Cells("colALT").Tag)
                    Case 0
                        tmpALTindex = 0
                    Case 2
                        tmpALTindex = 1
                    Case 1
                        tmpALTindex = 2
                    Case 3
                        tmpALTindex = 3
                    Case 64
                        tmpALTindex = 4
                    Case 66
                        tmpALTindex = 5
                    Case 65
                        tmpALTindex = 6
                    Case 67
                        tmpALTindex = 7
                    Case 32
                        tmpALTindex = 8
                    Case 34
                        tmpALTindex = 9
                    Case 33
                        tmpALTindex = 10
                    Case 35
                        tmpALTindex = 11
                    Case 96
                        tmpALTindex = 12
                    Case 98
                        tmpALTindex = 13
                    Case 97
                        tmpALTindex = 14
                    Case 99
                        tmpALTindex = 15
                End Select

                .Rows(i).Cells("colALT").Value = AltImageList.Images(tmpALTindex)

                ' The pressure cell keeps its displayed value, while its Tag holds the same value
                ' converted to PSI.
                .Rows(i).Cells("colPressure").Tag = Calculations.convertPress(Val(.Rows(i).Cells("colPressure").Value), unitsPress, "PSI")
            Next
            ' The last row sits outside the loop and gets its own colour and ALT image in place of
            ' step styling.
            .Rows(.RowCount - 1).DefaultCellStyle.BackColor = Color.LightBlue
            .Rows(.RowCount - 1).Cells("colALT").Value = lblALTimageB.Image
        End With

        If ValveNumberBox.Visible = True Then
            ValveNumberBox.Select()
        End If

    End Sub


    Private Sub ValveContextMenu_Opening(sender As Object, e As CancelEventArgs) Handles ValveContextMenu.Opening
        If My.Settings.setDisplayMode = True Then
            mnuDeleteValve.Visible = False
            DeleteValveSeparator.Visible = False

        Else
            mnuDeleteValve.Visible = True
            DeleteValveSeparator.Visible = True
        End If

        ' vnPOS runs from the offset across every valve before the selected slot:
        ' StatusLabel.Width for each one whose syringe is 5, 10, 20, 30 or 60, plus vnSPACE for
        ' every valve. Example: slot 3, two earlier 10 syringes, width 40, space 6 gives offset +
        ' 92, then + 20 for half the selected valve.
        vnPOS = _valveNumberOffset
        For i As Integer = 1 To (Val(ValvePropertiesBox.Tag) - 1)
            Select Case valves(i).Syringe
                Case 5
                    vnPOS += StatusLabel.Width
                Case 10
                    vnPOS += StatusLabel.Width
                Case 20
                    vnPOS += StatusLabel.Width
                Case 30
                    vnPOS += StatusLabel.Width
                Case 60
                    vnPOS += StatusLabel.Width
            End Select
            vnPOS += vnSPACE
        Next


        ' ValvePropertiesBox.Tag must hold a slot index between 1 and the valve count. The box's
        ' Left is fixed at 500 and does not use vnPOS.
        With valves(ValvePropertiesBox.Tag)

            Select Case .Syringe
                Case 5
                    vnPOS += StatusLabel.Width / 2
                Case 10
                    vnPOS += StatusLabel.Width / 2
                Case 20
                    vnPOS += StatusLabel.Width / 2
                Case 30
                    vnPOS += StatusLabel.Width / 2
                Case 60
                    vnPOS += StatusLabel.Width / 2
            End Select
            ValvePropertiesBox.Left = 500
            ValveNameBox.Text = valves(ValvePropertiesBox.Tag).Number
            txtS.Text = valves(ValvePropertiesBox.Tag).Solution
            txtP.Text = Format(Calculations.convertPress(valves(ValvePropertiesBox.Tag).Pressure, "PSI", unitsPress), "#0.00")
            txtSV.Text = valves(ValvePropertiesBox.Tag).SpikeVolt
            txtST.Text = valves(ValvePropertiesBox.Tag).SpikeTime
            txtFlow.Text = valves(ValvePropertiesBox.Tag).FlowRate
            ' A syringe size not in the list leaves cmbVP on its current selection.
            Select Case valves(ValvePropertiesBox.Tag).Syringe
                Case 5
                    cmbVP.SelectedIndex = 0
                Case 10
                    cmbVP.SelectedIndex = 1
                Case 20
                    cmbVP.SelectedIndex = 2
                Case 30
                    cmbVP.SelectedIndex = 3
                Case 60
                    cmbVP.SelectedIndex = 4
            End Select
        End With
    End Sub

    Private Sub ValveNumberBox_KeyDown(sender As Object, e As KeyEventArgs) Handles ValveNumberBox.KeyDown
        ' Any exception in the handler, for example from text that does not parse, is caught and
        ' ignored, so the key press has no effect.
        Try

            Select Case e.KeyCode
                Case Keys.Enter
                    If Val(ValveNumberBox.Text < 1) Or Val(ValveNumberBox.Text > 32) Then
                        MsgBox("Valve numbers must be between 1 and 32.")
                        Exit Sub
                    End If
                    Dim i As Integer
                    ' A number already held by any valve in slots 1 to count is refused, with the
                    ' owning solution shown.
                    For i = 1 To valves(0).Number
                        If valves(i).Number = Val(ValveNumberBox.Text) Then
                            MsgBox("Valve number already in use by" & vbCrLf & valves(i).Solution)
                            Exit Sub
                        End If
                    Next
                    ValveNumberBox.Visible = False
                    addValve(Val(ValveNumberBox.Text))
                    ' VB adds the number to the text and stores the result back, so "5" becomes
                    ' "6", ready for the next valve.
                    ValveNumberBox.Text += 1
                    drawPS()
            End Select
        Catch ex As Exception
        End Try
    End Sub
    Private Sub mnuProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProperties.Click
        ' Any other unit, such as atm from a project file, is named as it is.
        Select Case unitsPress
            Case "PSI"
                Label3.Text = "Pressure (PSI)"
            Case "mmHg"
                Label3.Text = "Pressure (mmHg)"
            Case "mbar"
                Label3.Text = "Pressure (mbar)"
            Case "kPa"
                Label3.Text = "Pressure (kPa)"
            Case Else
                Label3.Text = "Pressure (" & unitsPress & ")"
        End Select
        ValvePropertiesBox.Visible = True
    End Sub
    ''' <summary>
    ''' Hides the box and redraws without writing anything from its text boxes back into valves.
    ''' </summary>
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        ValvePropertiesBox.Visible = False
        drawPS()
    End Sub
    Private Sub ResortToolStripItemCollection(ByVal coll As ToolStripItemCollection)
        ' The items are copied into the ArrayList before the collection is cleared, so they can be
        ' added back in sorted order. A failure in Sort happens before Clear, so it leaves the
        ' collection as it was.
        Dim al As New ArrayList(coll)
        Try
            al.Sort(New ToolStripItemComparer)
            coll.Clear()
            For Each tsi As ToolStripItem In al
                coll.Add(tsi)
            Next
        Catch ex As Exception

        End Try
    End Sub
End Class
