' Context-menu handlers, label clicks and unit menus that edit the step grid of a valve sequence
' form, plus the loop dialog and a draggable properties box. Most handlers act on the grid cell
' last recorded in dgvActiveRow and dgvActiveCol, and grid edits usually end with drawGrid() to
' refresh the display. The step-type labels either append a styled step row or, on a right click,
' store their type in rowInsert. The unit menus convert every displayed value from the unit held
' in unitsPress or unitsTime before overwriting that field, then mirror the new unit into Form1.
Imports System.Windows.Forms

Partial Public Class ValveSequenceForm
    Inherits System.Windows.Forms.Form

    'Sorts tool strip items by the number that follows the first six characters of their text
    Private Class ToolStripItemComparer
        Implements IComparer

        ''' <summary>
        ''' Reads each item's text from index 6 onward as an integer, so "ABCDEF12" compares as 12
        ''' and sorts after "ABCDEF9". If either text is shorter than six characters or is not
        ''' numeric, the exception is swallowed and the function ends without a Return, which in
        ''' Visual Basic yields the default 0, treating the items as equal.
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare

            Dim ctrlX As ToolStripItem = DirectCast(x, ToolStripItem)
            Dim ctrlY As ToolStripItem = DirectCast(y, ToolStripItem)

            Try
                If System.Convert.ToInt32(ctrlX.Text.Substring(6)) < System.Convert.ToInt32(ctrlY.Text.Substring(6)) Then Return -1
                If System.Convert.ToInt32(ctrlX.Text.Substring(6)) > System.Convert.ToInt32(ctrlY.Text.Substring(6)) Then Return 1

                Return 0

            Catch ex As Exception

            End Try

        End Function

    End Class


    ''' <summary>
    ''' Deletes every row that holds at least one selected cell. If the active row carries the START
    ''' or END tag, the matching sequence marker is cleared first.
    ''' </summary>
    Private Sub mnuDeleteRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteRow.Click
        Try
            Dim n As Integer = StepGrid.GetCellCount(DataGridViewElementStates.Selected)
            ' With no selection n is 0, so this declares an empty array and the loops below do
            ' nothing.
            Dim tmp(n - 1) As Integer
            If StepGrid.Rows(dgvActiveRow).Cells("colSTEP").Tag = "START" Then
                seqData.StartStep = 0
            End If
            If StepGrid.Rows(dgvActiveRow).Cells("colSTEP").Tag = "END" Then
                seqData.EndStep = 0
            End If

            For k As Integer = 0 To n - 1
                tmp(k) = StepGrid.SelectedCells(k).RowIndex ''row in grid
            Next
            Dim rows() As Integer
            ' Several selected cells can share a row, so duplicates are removed. For example,
            ' cells in rows 3, 1 and 3 give {3, 1}, which sorts to {1, 3}.
            rows = tmp.Distinct().ToArray
            Array.Sort(rows)
            ' Rows are removed from the highest index down, so earlier removals do not shift the
            ' indices still waiting to be removed.
            For i As Integer = rows.Count - 1 To 0 Step -1
                StepGrid.Rows.RemoveAt(rows(i))
            Next
            drawGrid()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Resets the active row to blank defaults, while spike voltage and time come from the saved
    ''' settings. Unlike the column clear, pressure is set to "0" rather than left empty.
    ''' </summary>
    Private Sub ClearRowToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearRowToolStripMenuItem.Click
        Try
            Dim row As DataGridViewRow
            row = StepGrid.Rows(dgvActiveRow)
            row.Cells("colSYNC").Value = "OFF"
            row.Cells("colSolution").Value = ""
            row.Cells("colValve").Value = ""
            row.Cells("colSYNC").Value = "OFF"
            row.Cells("colSYNC").Tag = ""
            row.Tag = ""
            row.Cells("colFLUSH").Value = "OFF"
            row.Cells("colALT").Tag = "0"
            row.Cells("colTime").Value = ""
            row.Cells("colPressure").Value = "0"
            row.Cells("colFlow").Value = ""
            row.Cells("colSpikeVolt").Value = My.Settings.setSpikeVolt
            row.Cells("colSpikeTime").Value = My.Settings.setSpikeTime

            drawGrid()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Clears one field in every grid row except the last, choosing the field by the active
    ''' column's position number. Columns 1, 4, 5 and 7 to 10 are handled; any other active column
    ''' changes nothing, but the grid is still redrawn.
    ''' </summary>
    Private Sub ClearColumnToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearColumnToolStripMenuItem.Click

        For i As Integer = 0 To StepGrid.RowCount - 2
            Select Case dgvActiveCol
                Case 4
                    StepGrid.Rows(i).Cells("colTime").Value = ""
                Case 5
                    StepGrid.Rows(i).Cells("colPressure").Value = ""
                Case 7
                    StepGrid.Rows(i).Cells("colSpikeVolt").Value = ""
                Case 8
                    StepGrid.Rows(i).Cells("colSpikeTime").Value = ""
                Case 1
                    StepGrid.Rows(i).Cells("colSYNC").Value = "OFF"
                Case 9
                    StepGrid.Rows(i).Cells("colFLUSH").Value = "OFF"
                Case 10
                    ' The ALT column is reset through its Tag rather than its Value.
                    StepGrid.Rows(i).Cells("colALT").Tag = "0"
            End Select

        Next

        drawGrid()
    End Sub

    Private Sub mnuRemoveLoop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRemoveLoop.Click
        ' Clears the loop range and count, then restores the loop button and labels on Form1.
        seqData.LPCount = 0
        seqData.LPStart = 0
        seqData.LPEnd = 0

        ' Puts the loop button back to a plain grey with inactive text, and the lines below swap
        ' the loop labels for the plain step label.
        Form1.cmdLOOP.BackColor = Color.FromArgb(255, 224, 224, 224)
        Form1.cmdLOOP.ForeColor = Color.FromName("InactiveCaptionText")
        Form1.lblLoop.Visible = False
        Form1.lblStepLoop.Visible = False
        Form1.lblLoop0.Visible = False
        Form1.lblStep0.Visible = False
        Form1.lblStep.Visible = True
        drawGrid()
    End Sub
    Private Sub lblAlt1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
#Region "colPressVisual"
    ''' <summary>
    ''' Redraws the pressure visual whenever the valve scroll position changes.
    ''' </summary>
    Private Sub ValveScrollBar_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ValveScrollBar.ValueChanged
        drawPS()
    End Sub

    ''' <summary>
    ''' Rebuilds the offscreen bitmap and its drawing surface at the panel's new client size, so
    ''' later drawing is not clipped to the old size. The panel's on-screen graphics are also
    ''' re-created, and pnlR is kept 5 pixels inside the panel's right edge.
    ''' </summary>
    Private Sub ValveSequenceForm_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        _psBitmap = New Bitmap(MainSplitter.Panel1.ClientSize.Width, MainSplitter.Panel1.ClientSize.Height)                      'Initialize PS bitmap
        _psGraphics = Graphics.FromImage(_psBitmap)
        _psGraphicsBuffer = MainSplitter.Panel1.CreateGraphics()
        pnlR.Left = MainSplitter.Panel1.Width - pnlR.Width - 5
    End Sub

#End Region

    ''' <summary>
    ''' A left click appends a step row for the clicked ALT label, using the label's Tag as both the
    ''' type cell and the row Tag. A right click only records that Tag in rowInsert.
    ''' </summary>
    Private Sub lblAlt1_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles _
        lblAlt1.MouseUp, lblAlt2.MouseUp, lblAlt3.MouseUp, lblAlt4.MouseUp
        Dim lbl As Label = DirectCast(sender, Label)

        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' When the last row's first cell holds a positive number, a blank row is added first.
            If StepGrid.Rows(StepGrid.RowCount - 1).Cells(0).Value > 0 Then
                StepGrid.Rows.Add()
            End If
            ' The step number is the row count read before this Add; with 5 rows the new step is
            ' numbered 5.
            StepGrid.Rows.Add(StepGrid.RowCount, "OFF", "N/A", lbl.Tag, "", "", "", "N/A", "N/A", "OFF")

            ' The code treats the second-to-last row as the one just added, and styles and tags it
            ' there.
            StepGrid.Rows(StepGrid.RowCount - 2).Tag = lbl.Tag
            StepGrid.Rows(StepGrid.RowCount - 2).DefaultCellStyle.BackColor = _
                Color.FromArgb(255, 240, 240, 180)
            StepGrid.Rows(StepGrid.RowCount - 2).DefaultCellStyle.ForeColor = Color.Brown

            ' A left click cancels any type that an earlier right click stored in rowInsert.
            rowInsert = "none"
            drawGrid()
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            rowInsert = lbl.Tag
        End If


    End Sub

    ''' <summary>
    ''' Follows the same left/right click pattern as the ALT labels, but with the fixed type "FLUSH"
    ''' and blue-tinted colours.
    ''' </summary>
    Private Sub lblFlush_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles _
    lblFlush.MouseUp

        If e.Button = Windows.Forms.MouseButtons.Left Then
            If StepGrid.Rows(StepGrid.RowCount - 1).Cells(0).Value > 0 Then
                StepGrid.Rows.Add()
            End If
            StepGrid.Rows.Add(StepGrid.RowCount, "OFF", "N/A", "FLUSH", "", "", "", "N/A", "N/A", "OFF")

            StepGrid.Rows(StepGrid.RowCount - 2).Tag = "FLUSH"
            StepGrid.Rows(StepGrid.RowCount - 2).DefaultCellStyle.BackColor = _
                Color.FromArgb(255, 210, 245, 255)
            StepGrid.Rows(StepGrid.RowCount - 2).DefaultCellStyle.ForeColor = Color.FromArgb(255, 80, 100, 255)

            rowInsert = "none"
            drawGrid()
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            rowInsert = "FLUSH"
        End If

    End Sub

    ''' <summary>
    ''' Shared handler for the four pause labels; each label's Tag supplies the step type. Added
    ''' rows use the same colours as flush rows.
    ''' </summary>
    Private Sub lblPauseTime_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles _
        lblPauseKey.MouseUp, lblPauseInput.MouseUp, lblPauseKeyInput.MouseUp, lblPauseTime.MouseUp
        Dim lbl As Label = DirectCast(sender, Label)

        If e.Button = Windows.Forms.MouseButtons.Left Then
            If StepGrid.Rows(StepGrid.RowCount - 1).Cells(0).Value > 0 Then
                StepGrid.Rows.Add()
            End If
            StepGrid.Rows.Add(StepGrid.RowCount, "OFF", "N/A", lbl.Tag, "", "", "", "N/A", "N/A", "OFF")

            StepGrid.Rows(StepGrid.RowCount - 2).Tag = lbl.Tag
            StepGrid.Rows(StepGrid.RowCount - 2).DefaultCellStyle.BackColor =
                Color.FromArgb(255, 210, 245, 255)
            StepGrid.Rows(StepGrid.RowCount - 2).DefaultCellStyle.ForeColor = Color.FromArgb(255, 80, 100, 255)

            rowInsert = "none"
            drawGrid()
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            rowInsert = lbl.Tag

        End If

    End Sub

    ''' <summary>
    ''' With fewer than two rows left, the download, run, stop and return controls on Form1 are
    ''' disabled.
    ''' </summary>
    Private Sub StepGrid_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles StepGrid.RowsRemoved
        If StepGrid.RowCount < 2 Then
            Form1.lblDownload.Enabled = False
            Form1.lblRun.Enabled = False
            Form1.lblStop.Enabled = False
            Form1.lblReturn.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Converts the pressure of each grid row except the last, plus Form1's setpoint and readout
    ''' and the local txtP box, from the current unit to mmHg. Results are formatted to two
    ''' decimals. Val turns blank or non-numeric text into 0, so an empty cell becomes "0.00".
    ''' </summary>
    Private Sub mnuMMHG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMMHG.Click
        Form1.lbl6.Text = "(mmHg)"
        StepGrid.Columns("colPressure").HeaderText = "Pressure (mmHg)"

        For i As Integer = 0 To StepGrid.RowCount - 2
            StepGrid.Rows(i).Cells("colPressure").Value =
            Format(convertPress(Val(StepGrid.Rows(i).Cells("colPressure").Value), unitsPress, "mmHg"), "#0.00")
        Next
        Form1.TxtPressSet.Text = Format(convertPress(Val(Form1.TxtPressSet.Text), unitsPress, "mmHg"), "#0.00")
        Form1.lblPress.Text = Format(convertPress(Val(Form1.lblPress.Text), unitsPress, "mmHg"), "#0.00")

        Label3.Text = "Pressure (mmHg)"
        txtP.Text = Format(convertPress(Val(txtP.Text), unitsPress, "mmHg"), "#0.00")
        ' unitsPress is updated only after all conversions, because each conversion uses it as the
        ' source unit.
        unitsPress = "mmHg"
        Form1.pressUnits = unitsPress
    End Sub

    ''' <summary>
    ''' Same conversion as the mmHg handler, with kPa as the target. Choosing the unit already in
    ''' use converts values to themselves.
    ''' </summary>
    Private Sub mnuKPA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuKPA.Click
        Form1.lbl6.Text = "(kPa)"
        StepGrid.Columns("colPressure").HeaderText = "Pressure (kPa)"

        For i As Integer = 0 To StepGrid.RowCount - 2
            StepGrid.Rows(i).Cells("colPressure").Value =
            Format(convertPress(Val(StepGrid.Rows(i).Cells("colPressure").Value), unitsPress, "kPa"), "#0.00")
        Next
        Form1.TxtPressSet.Text = Format(convertPress(Val(Form1.TxtPressSet.Text), unitsPress, "kPa"), "#0.00")
        Form1.lblPress.Text = Format(convertPress(Val(Form1.lblPress.Text), unitsPress, "kPa"), "#0.00")

        Label3.Text = "Pressure (kPa)"
        txtP.Text = Format(convertPress(Val(txtP.Text), unitsPress, "kPa"), "#0.00")
        unitsPress = "kPa"
        Form1.pressUnits = unitsPress
    End Sub

    ''' <summary>
    ''' Same conversion as the mmHg handler, with mbar as the target.
    ''' </summary>
    Private Sub mnuMBAR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMBAR.Click
        Form1.lbl6.Text = "(mbar)"
        StepGrid.Columns("colPressure").HeaderText = "Pressure (mbar)"

        For i As Integer = 0 To StepGrid.RowCount - 2
            StepGrid.Rows(i).Cells("colPressure").Value =
            Format(convertPress(Val(StepGrid.Rows(i).Cells("colPressure").Value), unitsPress, "mbar"), "#0.00")
        Next
        Form1.TxtPressSet.Text = Format(convertPress(Val(Form1.TxtPressSet.Text), unitsPress, "mbar"), "#0.00")
        Form1.lblPress.Text = Format(convertPress(Val(Form1.lblPress.Text), unitsPress, "mbar"), "#0.00")

        Label3.Text = "Pressure (mbar)"
        txtP.Text = Format(convertPress(Val(txtP.Text), unitsPress, "mbar"), "#0.00")
        unitsPress = "mbar"
        Form1.pressUnits = unitsPress
    End Sub

    ''' <summary>
    ''' Same conversion as the mmHg handler, with PSI as the target.
    ''' </summary>
    Private Sub mnuPSI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPSI.Click
        Form1.lbl6.Text = "(PSI)"
        StepGrid.Columns("colPressure").HeaderText = "Pressure (PSI)"

        For i As Integer = 0 To StepGrid.RowCount - 2
            StepGrid.Rows(i).Cells("colPressure").Value =
            Format(convertPress(Val(StepGrid.Rows(i).Cells("colPressure").Value), unitsPress, "PSI"), "#0.00")
        Next
        Form1.TxtPressSet.Text = Format(convertPress(Val(Form1.TxtPressSet.Text), unitsPress, "PSI"), "#0.00")
        Form1.lblPress.Text = Format(convertPress(Val(Form1.lblPress.Text), unitsPress, "PSI"), "#0.00")

        Label3.Text = "Pressure (PSI)"
        txtP.Text = Format(convertPress(Val(txtP.Text), unitsPress, "PSI"), "#0.00")
        unitsPress = "PSI"
        Form1.pressUnits = unitsPress
    End Sub

#Region "Time Units"
    ''' <summary>
    ''' The displayed time is rebuilt from each cell's Tag, not from its current Value. These
    ''' handlers treat that Tag as milliseconds, so switching to ms shows it unscaled, for example a
    ''' Tag of 1500 becomes "1500.00".
    ''' </summary>
    Private Sub mnuMS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMS.Click

        StepGrid.Columns("colTime").HeaderText = "On Time (ms)"

        ' When unitsTime is already "MS", no case matches and the cells keep their current values.
        Select Case unitsTime
            Case "SEC"
                For i As Integer = 0 To StepGrid.RowCount - 2
                    StepGrid.Rows(i).Cells("colTime").Value = Format(Val(StepGrid.Rows(i).Cells("colTime").Tag), "#0.00")
                Next

            Case "MIN"
                For i As Integer = 0 To StepGrid.RowCount - 2
                    StepGrid.Rows(i).Cells("colTime").Value = Format(Val(StepGrid.Rows(i).Cells("colTime").Tag), "#0.00")
                Next

        End Select
        unitsTime = "MS"
        Form1.timeUnits = unitsTime
    End Sub

    Private Sub mnuSEC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSEC.Click
        StepGrid.Columns("colTime").HeaderText = "On Time (s)"
        Select Case unitsTime
            Case "MS"
                For i As Integer = 0 To StepGrid.RowCount - 2
                    ' A Tag of 1500 is shown as 1500 / 1000 = "1.50" seconds.
                    StepGrid.Rows(i).Cells("colTime").Value = Format(Val(StepGrid.Rows(i).Cells("colTime").Tag) / 1000, "#0.00")
                Next
            Case "MIN"
                For i As Integer = 0 To StepGrid.RowCount - 2
                    ' Coming from minutes, the value is also rebuilt from the millisecond Tag, so
                    ' no minutes-to-seconds step is needed.
                    StepGrid.Rows(i).Cells("colTime").Value = Format(Val(StepGrid.Rows(i).Cells("colTime").Tag) / 1000,
                                                    "#0.00")
                Next
        End Select
        unitsTime = "SEC"
        Form1.timeUnits = unitsTime
    End Sub

    Private Sub mnuMIN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMIN.Click
        StepGrid.Columns("colTime").HeaderText = "On Time (min)"
        Select Case unitsTime
            Case "MS"
                For i As Integer = 0 To StepGrid.RowCount - 2
                    ' Dividing the millisecond Tag by 60000 gives minutes; a Tag of 90000 shows as
                    ' "1.50".
                    StepGrid.Rows(i).Cells("colTime").Value = Format(Val(StepGrid.Rows(i).Cells("colTime").Tag) / (60000),
                                 "#0.00")
                Next
            Case "SEC"
                For i As Integer = 0 To StepGrid.RowCount - 2
                    StepGrid.Rows(i).Cells("colTime").Value = Format(Val(StepGrid.Rows(i).Cells("colTime").Tag) / 60000, "#0.00")

                Next
        End Select
        unitsTime = "MIN"
        Form1.timeUnits = unitsTime
    End Sub
#End Region

    ''' <summary>
    ''' Adds a new valve with the type "Unknown".
    ''' </summary>
    Private Sub lblAddValve_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAddValve.Click
        drawValve("Unknown")
    End Sub

    ''' <summary>
    ''' When a cell becomes newly selected in a different column from the last entry in
    ''' SelectedCells, the whole selection is cleared. This keeps multi-cell selections within one
    ''' column, which the row delete and set-rows actions rely on.
    ''' </summary>
    Private Sub StepGrid_CellStateChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellStateChangedEventArgs) Handles StepGrid.CellStateChanged
        If (StepGrid.SelectedCells.Count > 0 AndAlso Not e.Cell.ColumnIndex = StepGrid.SelectedCells(StepGrid.SelectedCells.Count - 1).ColumnIndex) And _
            (e.StateChanged And DataGridViewElementStates.Selected) = DataGridViewElementStates.Selected And e.Cell.Selected = True Then
            StepGrid.ClearSelection()
        End If
    End Sub

    ''' <summary>
    ''' Copies the active cell's value into the same column of every row that has a selected cell.
    ''' Any error stops the copy silently.
    ''' </summary>
    Private Sub mnuSetRows_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSetRows.Click
        Try
            Dim n As Integer = StepGrid.GetCellCount(DataGridViewElementStates.Selected)
            For i As Integer = 0 To n - 1
                StepGrid.Rows(StepGrid.SelectedCells(i).RowIndex).Cells(dgvActiveCol).Value = StepGrid.Rows(dgvActiveRow).Cells(dgvActiveCol).Value
            Next

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Loads the current loop count, start and end into the dialog and centres it over the left
    ''' panel. Str puts a leading space before non-negative numbers.
    ''' </summary>
    Private Sub mnuEditLoop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditLoop.Click
        txtLC.Text = Str(seqData.LPCount)
        txtLStart.Text = Str(seqData.LPStart)
        txtLEnd.Text = Str(seqData.LPEnd)

        ' Centring example: with a panel width of 600 and a box width of 200, Left is the panel's
        ' Left plus 200.
        LoopBox.Left = MainSplitter.Panel1.Left + (MainSplitter.Panel1.Width - LoopBox.Width) / 2
        LoopBox.Top = MainSplitter.Panel1.Top + (MainSplitter.Panel1.Height - LoopBox.Height) / 2
        LoopBox.Visible = True
    End Sub

    ''' <summary>
    ''' Does the same as the edit handler, so adding and editing a loop open an identical dialog
    ''' filled with the current loop values.
    ''' </summary>
    Private Sub mnuAddLoop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddLoop.Click
        txtLC.Text = Str(seqData.LPCount)
        txtLStart.Text = Str(seqData.LPStart)
        txtLEnd.Text = Str(seqData.LPEnd)

        LoopBox.Left = MainSplitter.Panel1.Left + (MainSplitter.Panel1.Width - LoopBox.Width) / 2
        LoopBox.Top = MainSplitter.Panel1.Top + (MainSplitter.Panel1.Height - LoopBox.Height) / 2
        LoopBox.Visible = True
    End Sub

    ''' <summary>
    ''' Records where inside the box the mouse was pressed. Mouse coordinates are relative to the
    ''' box, so this offset is the grab point.
    ''' </summary>
    Private Sub ValvePropertiesBox_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ValvePropertiesBox.MouseDown
        PropertyBox_Drag = True
        DragOffset.X = e.X
        DragOffset.Y = e.Y
    End Sub
    Private Sub ValvePropertiesBox_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ValvePropertiesBox.MouseMove
        If PropertyBox_Drag Then
            ' Moves the box by the cursor's distance from the grab point, which keeps the same
            ' spot under the cursor. The visual is redrawn so the area the box uncovered is
            ' painted again.
            ValvePropertiesBox.Location = New Point((e.X - DragOffset.X) + ValvePropertiesBox.Location.X, (e.Y - DragOffset.Y) + ValvePropertiesBox.Location.Y)
            drawPS()
        End If
    End Sub
    ''' <summary>
    ''' Ends dragging, so later mouse moves leave the box where it is.
    ''' </summary>
    Private Sub ValvePropertiesBox_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ValvePropertiesBox.MouseUp
        PropertyBox_Drag = False
    End Sub

End Class
