' Handles the step grid's edit, mouse and header events for the valve sequence editor, plus the
' loop box, context menu and resize handling around it. Time and pressure cells show a value in
' the current display units (unitsTime, unitsPress) while the cell Tag holds milliseconds or PSI.
' A header click cycles a column's units and rewrites the displayed values. Mouse down records the
' pressed cell in dgvActiveRow0/dgvActiveCol0 and mouse up records dgvActiveRow/dgvActiveCol, so a
' press and a release on the same cell can place a pending rowInsert step, or a left drag down the
' step column can set a loop range. Loop bounds live in seqData and are committed through LoopBox
' and cmdOK.
Partial Public Class ValveSequenceForm
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Checked against StepGrid.RowCount before an insertion, so insertion is allowed while
    ''' RowCount is at most 254. The message shown at the limit repeats 254 as literal text, so both
    ''' must change together.
    ''' </summary>
    Private Const NUMBER_OF_ROWS_TO_ALLOW As Integer = 254

#Region "Data Grid View Control"
    ''' <summary>
    ''' Turns a just-edited time or pressure entry into its base form in the cell Tag. For example,
    ''' with unitsTime "SEC", an entry of 2.5 stores 2500 in the Tag. If unitsTime is none of the
    ''' three cases, the time Tag is left as it was.
    ''' </summary>
    Private Sub StepGrid_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles StepGrid.CellEndEdit
        Try
            If e.ColumnIndex = StepGrid.Columns("colTime").Index Then
                Select Case unitsTime
                    Case "MS"
                        StepGrid.Rows(e.RowIndex).Cells("colTime").Tag = StepGrid.Rows(e.RowIndex).Cells("colTime").Value  'store ms value in tag
                    Case "SEC"
                        StepGrid.Rows(e.RowIndex).Cells("colTime").Tag = 1000 * StepGrid.Rows(e.RowIndex).Cells("colTime").Value  'store ms value in tag
                    Case "MIN"
                        StepGrid.Rows(e.RowIndex).Cells("colTime").Tag = 60000 * StepGrid.Rows(e.RowIndex).Cells("colTime").Value  'store ms value in tag
                End Select
            ElseIf e.ColumnIndex = StepGrid.Columns("colPressure").Index Then
                ' Val reads only the leading numeric part of the text, so a non-numeric entry is
                ' converted as 0.
                StepGrid.Rows(e.RowIndex).Cells("colPressure").Tag = convertPress(Val(StepGrid.Rows(e.RowIndex).Cells("colPressure").Value), unitsPress, "PSI")
            ElseIf e.ColumnIndex = StepGrid.Columns("colFlow").Index Then

                StepGrid.Rows(e.RowIndex).Cells("colPressure").Value = convertPress(Val(StepGrid.Rows(e.RowIndex).Cells("colPressure").Tag), "PSI", unitsPress)
            End If
        Catch
        Finally
            ' Header clicks that change units are ignored while this flag is True, so it is cleared
            ' even when a conversion above throws.
            dgvCellEditing = False
        End Try
    End Sub

    Private Sub StepGrid_CellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles StepGrid.CellMouseDown
        Try
            ' Stored before the header-row exit below, so CellMouseUp can compare the release cell
            ' with this press cell even for header presses.
            dgvActiveRow0 = e.RowIndex
            dgvActiveCol0 = e.ColumnIndex
            Dim newCell As New DataGridViewImageCell
            Dim imgIndex As Integer = 0
            ' A header press (RowIndex -1) stops here, so the ALT toggle and loop start apply only
            ' to data rows.
            If e.RowIndex < 0 Then Exit Sub
            ' Mono's grid moves the selection on a press of any button; the selection under a right
            ' click is kept, as under .NET, and StepGrid_CellMouseUp restores it.
            rightClickSelection = If(e.Button = Windows.Forms.MouseButtons.Right AndAlso e.ColumnIndex >= 0 AndAlso StepGrid(e.ColumnIndex, e.RowIndex).Selected, StepGrid.SelectedCells.Cast(Of DataGridViewCell)().ToArray(), Nothing)

            ' The ALT Tag holds the valve bitmask as text written by Str, which has a leading
            ' space for positive numbers; Val reads it back.
            altValves = CByte(Val(StepGrid.Rows(e.RowIndex).Cells("colALT").Tag))

            Select Case e.ColumnIndex
                Case StepGrid.Columns("colALT").Index

                    ' The X offset inside the cell is split into 12-pixel bands: 0-11 toggles bit
                    ' 32, 12-23 toggles bit 64, 24-35 toggles bit 1, and anything further right
                    ' toggles bit 2.
                    If e.X < 12 Then
                        ' Subtracting the bit when it is set and adding it when it is clear flips
                        ' only that bit, so the other three stay as they were.
                        If (altValves And 32) = 32 Then
                            altValves -= 32
                        Else
                            altValves += 32
                        End If
                    ElseIf e.X < 24 Then
                        If (altValves And 64) = 64 Then
                            altValves -= 64
                        Else
                            altValves += 64
                        End If
                    ElseIf e.X < 36 Then
                        If (altValves And 1) = 1 Then
                            altValves -= 1
                        Else
                            altValves += 1
                        End If
                    Else
                        If (altValves And 2) = 2 Then
                            altValves -= 2
                        Else
                            altValves += 2
                        End If
                    End If

                    ' Picks the ALT image for each of the 16 bit combinations: bit 2 adds 1, bit 1
                    ' adds 2, bit 64 adds 4 and bit 32 adds 8. For example, 97 (64+32+1) gives
                    ' 4+8+2 = 14. Any value with other bits set matches no case and shows image 0.
                    Select Case altValves
                        Case 0      'Alt Valves OFF
                            imgIndex = 0
                        Case 2
                            imgIndex = 1
                        Case 1
                            imgIndex = 2
                        Case 3
                            imgIndex = 3
                        Case 64
                            imgIndex = 4
                        Case 66
                            imgIndex = 5
                        Case 65
                            imgIndex = 6
                        Case 67
                            imgIndex = 7
                        Case 32
                            imgIndex = 8
                        Case 34
                            imgIndex = 9
                        Case 33
                            imgIndex = 10
                        Case 35
                            imgIndex = 11
                        Case 96
                            imgIndex = 12
                        Case 98
                            imgIndex = 13
                        Case 97
                            imgIndex = 14
                        Case 99
                            imgIndex = 15
                    End Select
                    ' Written back as text so the next press can read it through Val.
                    StepGrid.Rows(e.RowIndex).Cells("colALT").Tag = Str(altValves)
                    StepGrid.Rows(e.RowIndex).Cells("colALT").Value = AltImageList.Images(imgIndex)

                Case StepGrid.Columns("colStep").Index
                    If e.Button = Windows.Forms.MouseButtons.Left Then
                        ' A left press on the step column sets the loop start as a 1-based step,
                        ' so row 0 gives step 1. The release in StepGrid_CellMouseUp supplies the
                        ' end, so one drag marks the whole range.
                        seqData.LPStart = e.RowIndex + 1
                    End If

            End Select
        Catch
        End Try
    End Sub

    Private Sub StepGrid_CellMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles StepGrid.CellMouseUp
        Dim selCellCount As Integer
        Dim selColIndex(), selRowIndex() As Integer

        ' Reselects the cells captured on the right press before counting, so the count below sees
        ' the selection that was there before the press.
        If rightClickSelection IsNot Nothing Then Array.ForEach(rightClickSelection, Sub(c) c.Selected = True)
        selCellCount = StepGrid.GetCellCount(DataGridViewElementStates.Selected)
        ' With no cells selected, these become empty arrays, selColIndex(selCellCount - 1) below
        ' throws, and the Catch skips the rest of this handler.
        ReDim selColIndex(selCellCount - 1)
        ReDim selRowIndex(selCellCount - 1)

        Try
            dgvActiveRow = e.RowIndex
            dgvActiveCol = e.ColumnIndex

            If e.Button = Windows.Forms.MouseButtons.Right Then
                For i As Integer = 0 To selCellCount - 1
                    selRowIndex(i) = StepGrid.SelectedCells(i).RowIndex
                    selColIndex(i) = StepGrid.SelectedCells(i).ColumnIndex
                Next
                ' Rows and columns are sorted separately, so element 0 and the last element give
                ' the corners of the box that bounds the selection.
                Array.Sort(selColIndex)
                Array.Sort(selRowIndex)
                ' A right release outside that box makes the clicked cell current. A release
                ' inside it keeps the multi-cell selection for the context menu.
                If Not (((dgvActiveCol <= selColIndex(selCellCount - 1)) And (dgvActiveCol >= selColIndex(0)) And (dgvActiveRow <= selRowIndex(selCellCount - 1))) And (dgvActiveRow >= selRowIndex(0))) Then

                    StepGrid.CurrentCell = StepGrid(dgvActiveCol, dgvActiveRow)

                End If

            End If

            ' Left release on the step column sets the loop end and opens LoopBox showing the
            ' start, end and current count.
            If e.ColumnIndex = StepGrid.Columns("colStep").Index And e.Button = Windows.Forms.MouseButtons.Left Then 'Create Loop Option
                seqData.LPEnd = e.RowIndex + 1
                txtLStart.Text = seqData.LPStart
                txtLEnd.Text = seqData.LPEnd
                txtLC.Text = seqData.LPCount
                ' Centres LoopBox over Panel1. For example, a panel width of 600 and a box width
                ' of 200 place it 200 pixels in from the panel's left edge.
                LoopBox.Left = MainSplitter.Panel1.Left + (MainSplitter.Panel1.Width - LoopBox.Width) / 2
                LoopBox.Top = MainSplitter.Panel1.Top + (MainSplitter.Panel1.Height - LoopBox.Height) / 2
                LoopBox.Visible = True
            End If
            ' rowInsert names a step kind waiting to be placed, for example one armed by a right
            ' click in lblPause_MouseUp. "none" means nothing is pending.
            If rowInsert <> "none" Then
                ' Only a press and release on the same cell inserts, so a drag across cells never
                ' places the pending step.
                If dgvActiveRow = dgvActiveRow0 And dgvActiveCol = dgvActiveCol0 Then
                    If StepGrid.RowCount <= NUMBER_OF_ROWS_TO_ALLOW Then    'Limit the number of steps Mar2010
                        Select Case rowInsert
                            Case "ALT 1", "ALT 2", "ALT 3", "ALT 4"
                                ' Inserts above the clicked row. Each non-valve kind gets the same
                                ' defaults with its name in the solution column and the spike
                                ' values from the settings.
                                StepGrid.Rows.Insert(e.RowIndex, StepGrid.RowCount, "OFF", "N/A", rowInsert, "", "", "", My.Settings.setSpikeVolt, My.Settings.setSpikeTime, "OFF")
                            Case "FLUSH"
                                StepGrid.Rows.Insert(e.RowIndex, StepGrid.RowCount, "OFF", "N/A", rowInsert, "", "", "", My.Settings.setSpikeVolt, My.Settings.setSpikeTime, "OFF")
                            Case "PAUSE"
                                StepGrid.Rows.Insert(e.RowIndex, StepGrid.RowCount, "OFF", "N/A", rowInsert, "", "", "", My.Settings.setSpikeVolt, My.Settings.setSpikeTime, "OFF")
                            Case "WAIT"
                                StepGrid.Rows.Insert(e.RowIndex, StepGrid.RowCount, "OFF", "N/A", rowInsert, "", "", "", My.Settings.setSpikeVolt, My.Settings.setSpikeTime, "OFF")
                            Case "WAIT FOR USER"
                                StepGrid.Rows.Insert(e.RowIndex, StepGrid.RowCount, "OFF", "N/A", rowInsert, "", "", "", My.Settings.setSpikeVolt, My.Settings.setSpikeTime, "OFF")
                            Case "WAIT FOR INPUT"
                                StepGrid.Rows.Insert(e.RowIndex, StepGrid.RowCount, "OFF", "N/A", rowInsert, "", "", "", My.Settings.setSpikeVolt, My.Settings.setSpikeTime, "OFF")
                            Case "WAIT FOR PRESS"
                                StepGrid.Rows.Insert(e.RowIndex, StepGrid.RowCount, "OFF", "N/A", rowInsert, "", "", "", My.Settings.setSpikeVolt, My.Settings.setSpikeTime, "OFF")
                            Case "VALVE"
                                ' The valve row copies the valve chosen by ValvePropertiesBox.Tag.
                                ' Its pressure is converted from PSI into the current display
                                ' units and formatted to two decimals.
                                StepGrid.Rows.Insert(e.RowIndex, StepGrid.RowCount, "OFF", _
                                    valves(CInt(ValvePropertiesBox.Tag)).Number, valves(CInt(ValvePropertiesBox.Tag)).Solution, "", _
                                    Format(convertPress(valves(CInt(ValvePropertiesBox.Tag)).Pressure, "PSI", unitsPress), "#0.00"), _
                                    "", valves(CInt(ValvePropertiesBox.Tag)).SpikeVolt, valves(CInt(ValvePropertiesBox.Tag)).SpikeTime, "OFF")
                        End Select
                        ' The row Tag keeps the step kind, and rowInsert is reset so the next
                        ' click does not insert again.
                        StepGrid.Rows(e.RowIndex).Tag = rowInsert
                        rowInsert = "none"
                        drawGrid()
                        StepContextMenu.Hide()

                    Else   'this is out of my limite...
                        ' At the limit the pending kind is cleared as well, so later clicks stop
                        ' trying to insert it.
                        MsgBox("Reach to the maximum sequence steps (254).", vbOKOnly, Modal) 'Mar2010
                        rowInsert = "none"
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub StepGrid_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles StepGrid.ColumnHeaderMouseClick
        'change units for column header click
        Try
            ' Unit changes are ignored while a cell edit is in progress. StepGrid_CellEndEdit
            ' clears the flag.
            If dgvCellEditing Then Exit Sub
            Select Case e.ColumnIndex
                Case StepGrid.Columns("colTime").Index    ' convert time values
                    If StepGrid.Columns(e.ColumnIndex).HeaderText = "On Time (ms)" Then
                        StepGrid.Columns(e.ColumnIndex).HeaderText = "On Time (s)"
                        ' Goes to RowCount - 2, so the last grid row is never converted.
                        For i As Integer = 0 To StepGrid.RowCount - 2
                            ' Until Form1.changeTimeUnits is set, the Tags may not hold
                            ' milliseconds yet, so the displayed value is taken as the base. Once
                            ' the flag is set, each click only reformats from the Tag.
                            If Not Form1.changeTimeUnits Then StepGrid.Rows(i).Cells("colTime").Tag = StepGrid.Rows(i).Cells("colTime").Value
                            StepGrid.Rows(i).Cells("colTime").Value = Format(Val(StepGrid.Rows(i).Cells("colTime").Tag) / 1000, "#0.00")
                        Next i
                        unitsTime = "SEC"
                    ElseIf StepGrid.Columns(e.ColumnIndex).HeaderText = "On Time (s)" Then
                        StepGrid.Columns(e.ColumnIndex).HeaderText = "On Time (min)"
                        For i As Integer = 0 To StepGrid.RowCount - 2
                            ' From seconds the Tag becomes 1000 times the shown value. For
                            ' example, 1.5 s stores 1500, which displays as 0.03 min (1500 / 60000
                            ' = 0.025 rounded by "#0.00") while the Tag keeps the exact value.
                            If Not Form1.changeTimeUnits Then StepGrid.Rows(i).Cells("colTime").Tag = 1000 * StepGrid.Rows(i).Cells("colTime").Value
                            StepGrid.Rows(i).Cells("colTime").Value = Format(Val(StepGrid.Rows(i).Cells("colTime").Tag) / 60000, "#0.00")
                        Next i
                        unitsTime = "MIN"
                    ElseIf StepGrid.Columns(e.ColumnIndex).HeaderText = "On Time (min)" Then
                        StepGrid.Columns(e.ColumnIndex).HeaderText = "On Time (ms)"
                        For i As Integer = 0 To StepGrid.RowCount - 2
                            If Not Form1.changeTimeUnits Then StepGrid.Rows(i).Cells("colTime").Tag = 60000 * StepGrid.Rows(i).Cells("colTime").Value
                            StepGrid.Rows(i).Cells("colTime").Value = Format(Val(StepGrid.Rows(i).Cells("colTime").Tag), "#0.00")
                        Next i
                        unitsTime = "MS"
                    End If
                    ' From here on the Tags are the source for every later time change.
                    Form1.changeTimeUnits = True 'record that time values were changed for re-load of existing sequence
                    Form1.timeUnits = unitsTime
                Case StepGrid.Columns("colPressure").Index     ' convert pressure values, holds pressure in PSI internally
                    ' Pressure cycles PSI to mmHg to mbar to kPa and back to PSI. Each step
                    ' converts the shown text from the previous unit, not from the Tag, so the
                    ' two-decimal rounding builds up over a full cycle.
                    Select Case unitsPress
                        Case "PSI"      'change to mmHg
                            unitsPress = "mmHg"
                            Form1.lbl6.Text = "(mmHg)"
                            Label3.Text = "Pressure (mmHg)"
                            txtP.Text = Format(convertPress(Val(txtP.Text), "PSI", unitsPress), "#0.00")
                            StepGrid.Columns("colPressure").HeaderText = "Pressure (mmHg)"
                            Form1.lblPress.Text = Format(convertPress(Val(Form1.lblPress.Text), "PSI", unitsPress), "#0.00")
                            Form1.TxtPressSet.Text = Format(convertPress(Val(Form1.TxtPressSet.Text), "PSI", unitsPress), "#0.00")

                            For i As Integer = 0 To StepGrid.RowCount - 2
                                StepGrid.Rows(i).Cells("colPressure").Value = Format(convertPress(Val(StepGrid.Rows(i).Cells("colPressure").Value), "PSI", unitsPress), "#0.00")
                            Next i
                        Case "mmHg"     'change to mbar
                            unitsPress = "mbar"
                            Form1.lbl6.Text = "(mbar)"
                            Label3.Text = "Pressure (mbar)"
                            txtP.Text = Format(convertPress(Val(txtP.Text), "mmHg", unitsPress), "#0.00")
                            StepGrid.Columns("colPressure").HeaderText = "Pressure (mbar)"
                            Form1.lblPress.Text = Format(convertPress(Val(Form1.lblPress.Text), "mmHg", unitsPress), "#0.00")
                            Form1.TxtPressSet.Text = Format(convertPress(Val(Form1.TxtPressSet.Text), "mmHg", unitsPress), "#0.00")
                            For i As Integer = 0 To StepGrid.RowCount - 2
                                StepGrid.Rows(i).Cells("colPressure").Value = Format(convertPress(Val(StepGrid.Rows(i).Cells("colPressure").Value), "mmHg", unitsPress), "#0.00")
                            Next i
                        Case "mbar"     'change to kPa
                            unitsPress = "kPa"
                            Form1.lbl6.Text = "(kPa)"
                            Label3.Text = "Pressure (kPa)"
                            txtP.Text = Format(convertPress(Val(txtP.Text), "mbar", unitsPress), "#0.00")
                            StepGrid.Columns("colPressure").HeaderText = "Pressure (kPa)"
                            Form1.lblPress.Text = Format(convertPress(Val(Form1.lblPress.Text), "mbar", unitsPress), "#0.00")
                            Form1.TxtPressSet.Text = Format(convertPress(Val(Form1.TxtPressSet.Text), "mbar", unitsPress), "#0.00")
                            For i As Integer = 0 To StepGrid.RowCount - 2
                                StepGrid.Rows(i).Cells("colPressure").Value = Format(convertPress(Val(StepGrid.Rows(i).Cells("colPressure").Value), "mbar", unitsPress), "#0.00")
                            Next i
                        Case "kPa"      'change to PSI
                            unitsPress = "PSI"
                            Form1.lbl6.Text = "(PSI)"
                            Label3.Text = "Pressure (PSI)"
                            txtP.Text = Format(convertPress(Val(txtP.Text), "kPa", unitsPress), "#0.00")
                            StepGrid.Columns("colPressure").HeaderText = "Pressure (PSI)"
                            Form1.lblPress.Text = Format(convertPress(Val(Form1.lblPress.Text), "kPa", unitsPress), "#0.00")
                            Form1.TxtPressSet.Text = Format(convertPress(Val(Form1.TxtPressSet.Text), "kPa", unitsPress), "#0.00")
                            For i As Integer = 0 To StepGrid.RowCount - 2
                                StepGrid.Rows(i).Cells("colPressure").Value = Format(convertPress(Val(StepGrid.Rows(i).Cells("colPressure").Value), "kPa", unitsPress), "#0.00")
                            Next i
                    End Select
                    ' Keeps Form1's unit setting in step with this form's current pressure units.
                    Form1.pressUnits = unitsPress

            End Select

        Catch
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' A left click appends a step of the label's kind at the end. RowCount - 2 addresses that new
    ''' row because one row follows it. A right click arms rowInsert so the next same-cell click in
    ''' the grid inserts the step there.
    ''' </summary>
    Private Sub lblPause_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim Label As Label = CType(sender, Label)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            StepGrid.Rows.Add(StepGrid.RowCount, "OFF", "N/A", Label.Tag, "", "N/A", "N/A", "N/A", "N/A", "OFF")
            StepGrid.Rows(StepGrid.RowCount - 2).Tag = Label.Tag
            rowInsert = "none"  'make sure nothing is left in this variable.
            drawGrid()
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            rowInsert = Label.Tag
        End If
    End Sub

    ''' <summary>
    ''' Closes LoopBox without applying the text boxes. LPStart and LPEnd were already written to
    ''' seqData by the mouse press and release.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        LoopBox.Visible = False
        drawPS()
    End Sub

    ''' <summary>
    ''' Val turns empty or non-numeric text into 0. A count of 0 makes the context menu treat the
    ''' sequence as having no loop.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        seqData.LPStart = Val(txtLStart.Text)
        seqData.LPEnd = Val(txtLEnd.Text)
        seqData.LPCount = Val(txtLC.Text)
        LoopBox.Visible = False
        drawPS()
        drawGrid()
    End Sub

    ''' <summary>
    ''' Offers "add loop" only when LPCount is 0, and "edit" and "remove" only when it is not.
    ''' </summary>
    Private Sub StepContextMenu_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles StepContextMenu.Opening
        If seqData.LPCount = 0 Then
            mnuEditLoop.Visible = False
            mnuRemoveLoop.Visible = False
            mnuAddLoop.Visible = True
        Else
            mnuEditLoop.Visible = True
            mnuRemoveLoop.Visible = True
            mnuAddLoop.Visible = False
        End If
    End Sub

    'resize events
    Private Sub DetailSplitter_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DetailSplitter.SizeChanged
        ' The off-screen bitmap is rebuilt at the panel's new size on every resize so that drawPS
        ' draws at full size. The old ones are released once drawPS has shown the new bitmap.
        Dim oldBitmap As Bitmap = _psBitmap, oldGraphics As Graphics = _psGraphics, oldBuffer As Graphics = _psGraphicsBuffer
        ' The bitmap is sized from Panel1's client area, not from DetailSplitter, which raised the
        ' event.
        _psBitmap = New Bitmap(MainSplitter.Panel1.ClientSize.Width, MainSplitter.Panel1.ClientSize.Height)
        _psGraphics = Graphics.FromImage(_psBitmap)
        _psGraphicsBuffer = MainSplitter.Panel1.CreateGraphics
        drawPS()
        ' Only oldBitmap is checked; the three objects are replaced together above.
        If oldBitmap IsNot Nothing Then oldBitmap.Dispose() : oldGraphics.Dispose() : oldBuffer.Dispose()
    End Sub

    Private Sub StepGrid_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles StepGrid.RowsAdded
        ' Adds one per RowsAdded event.
        seqData.StepCount += 1
        ' Enables download on Form1 once the grid holds more than one row.
        If StepGrid.RowCount > 1 Then Form1.lblDownload.Enabled = True
    End Sub

    Private Sub lblS5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ValveNumberBox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ValveNumberBox.MouseDown
    End Sub


    ''' <summary>
    ''' Inserts an empty row at the row of the last mouse release and gives it defaults: SYNC and
    ''' FLUSH off, and the first ALT image with a bitmask Tag of "0", which matches that image.
    ''' </summary>
    Private Sub mnuInsertRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        StepGrid.Rows.Insert(dgvActiveRow, 1)
        StepGrid.Rows(dgvActiveRow).Cells("colSYNC").Value = "OFF"
        StepGrid.Rows(dgvActiveRow).Cells("colFLUSH").Value = "OFF"
        StepGrid.Rows(dgvActiveRow).Cells("colALT").Value = AltImageList.Images(0)
        StepGrid.Rows(dgvActiveRow).Cells("colALT").Tag = "0"
        drawGrid()
    End Sub

End Class
