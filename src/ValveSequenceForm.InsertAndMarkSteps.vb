' Handles the step grid's context menu: inserting a step at the active row, and marking or
' clearing the sequence's start and end steps. The insert handler turns the clicked menu text into
' an internal step name. It builds the new row either from fixed values and the settings' spike
' defaults or from the matching project valve, tags that row with the step name and redraws the
' grid. The start and end handlers toggle on their own menu text, write a 1-based step number into
' seqData and put a START or END tag on the row's colSTEP cell. All three read dgvActiveRow, which
' must hold the clicked row before the menu is used, and all three finish by calling drawGrid.
Partial Public Class ValveSequenceForm
    Inherits System.Windows.Forms.Form

#Region " Variables and Constants "

    ' dgvActiveRow is used for holding the active row.

#End Region

#Region " mnuInsertRow_ItemClicked - Insert a Specific Row "
    ''' <summary>
    ''' Runs when an entry under mnuInsertRow is clicked; e.ClickedItem is that entry, and its text
    ''' alone decides what kind of step is inserted.
    ''' </summary>
    Private Sub mnuInsertRow_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) _
    Handles mnuInsertRow.DropDownItemClicked

        ' A value of -1 or below means no active row, so the click does nothing and shows no
        ' message.
        If dgvActiveRow > (-1) Then

            ' Only allow a maximum of NUMBER_OF_ROWS_TO_ALLOW data points. Calculations will show
            ' no more than NUMBER_OF_ROWS_TO_ALLOW buttons on the screen.
            If StepGrid.RowCount <= NUMBER_OF_ROWS_TO_ALLOW Then

                ' Change the format of "Pause, Wait, etc".
                Dim insertStep As String
                ' Maps menu captions to the internal names used as row tags and in the insert
                ' cases; for example "Wait for External Trigger" becomes "WAIT FOR INPUT".
                Select Case e.ClickedItem.ToString()
                    Case "Pause for Specified Time"
                        insertStep = "PAUSE"
                    Case "Wait for User to Press F10 Key"
                        insertStep = "WAIT FOR USER"
                    Case "Wait for External Trigger"
                        insertStep = "WAIT FOR INPUT"
                    Case "Wait for Trigger or User"
                        insertStep = "WAIT"
                    Case Else
                        ' Any other caption passes through unchanged, so "Valve 3", "FLUSH" and
                        ' "ALT 2" reach the insert cases as they are.
                        insertStep = e.ClickedItem.ToString()
                End Select

                ' "Valve N" is the project valve numbered N, which need not sit in slot N of the
                ' sorted list, so the cases below read the valves by number.
                Dim valves(32) As Valve
                ' Me.valves(0).Number holds the count of project valves in slots 1 onward, and
                ' each valve is copied to the slot of its own number. For example, valves 3 and 7
                ' in slots 1 and 2 with a count of 2 fill local slots 3 and 7. Every other slot
                ' stays Nothing.
                For k As Integer = 1 To Me.valves(0).Number : valves(Me.valves(k).Number) = Me.valves(k) : Next

                ' A valve step needs its valve in the project; without it nothing is inserted and
                ' the user is told.
                Try
                    ' Each case passes ten values to Rows.Insert in column order: a step count,
                    ' "OFF", the valve or "N/A", the step or solution name, "", the pressure or
                    ' "", "", spike volt, spike time and "OFF".
                    Select Case insertStep
                        Case "ALT 1", "ALT 2", "ALT 3", "ALT 4"
                            ' Non-valve steps all use the same row shape: no valve ("N/A"), no
                            ' pressure, and spike values from My.Settings. The first value is
                            ' StepGrid.RowCount read before the insert, so a grid of 5 rows gives
                            ' 5.
                            StepGrid.Rows.Insert(dgvActiveRow, StepGrid.RowCount, "OFF", "N/A", insertStep, "", "", "", My.Settings.setSpikeVolt, My.Settings.setSpikeTime, "OFF")
                        Case "FLUSH"
                            StepGrid.Rows.Insert(dgvActiveRow, StepGrid.RowCount, "OFF", "N/A", insertStep, "", "", "", My.Settings.setSpikeVolt, My.Settings.setSpikeTime, "OFF")
                        Case "PAUSE"
                            StepGrid.Rows.Insert(dgvActiveRow, StepGrid.RowCount, "OFF", "N/A", insertStep, "", "", "", My.Settings.setSpikeVolt, My.Settings.setSpikeTime, "OFF")
                        Case "WAIT FOR USER"
                            StepGrid.Rows.Insert(dgvActiveRow, StepGrid.RowCount, "OFF", "N/A", insertStep, "", "", "", My.Settings.setSpikeVolt, My.Settings.setSpikeTime, "OFF")
                        Case "WAIT FOR INPUT"
                            StepGrid.Rows.Insert(dgvActiveRow, StepGrid.RowCount, "OFF", "N/A", insertStep, "", "", "", My.Settings.setSpikeVolt, My.Settings.setSpikeTime, "OFF")
                        Case "WAIT"
                            StepGrid.Rows.Insert(dgvActiveRow, StepGrid.RowCount, "OFF", "N/A", insertStep, "", "", "", My.Settings.setSpikeVolt, My.Settings.setSpikeTime, "OFF")
                        Case "Valve 1"
                            ' A valve row takes its solution, spike volt and spike time from that
                            ' valve. Its pressure is converted from PSI into unitsPress and
                            ' formatted with "#0.00", so a converted 7.5 shows as "7.50" and 0.5
                            ' as "0.50".
                            StepGrid.Rows.Insert(dgvActiveRow, StepGrid.RowCount, "OFF", valves(1).Number, valves(1).Solution, "", Format(convertPress(valves(1).Pressure, "PSI", unitsPress), "#0.00"), "", valves(1).SpikeVolt, valves(1).SpikeTime, "OFF")
                        Case "Valve 2"
                            StepGrid.Rows.Insert(dgvActiveRow, StepGrid.RowCount, "OFF", valves(2).Number, valves(2).Solution, "", Format(convertPress(valves(2).Pressure, "PSI", unitsPress), "#0.00"), "", valves(2).SpikeVolt, valves(2).SpikeTime, "OFF")
                        Case "Valve 3"
                            StepGrid.Rows.Insert(dgvActiveRow, StepGrid.RowCount, "OFF", valves(3).Number, valves(3).Solution, "", Format(convertPress(valves(3).Pressure, "PSI", unitsPress), "#0.00"), "", valves(3).SpikeVolt, valves(3).SpikeTime, "OFF")
                        Case "Valve 4"
                            StepGrid.Rows.Insert(dgvActiveRow, StepGrid.RowCount, "OFF", valves(4).Number, valves(4).Solution, "", Format(convertPress(valves(4).Pressure, "PSI", unitsPress), "#0.00"), "", valves(4).SpikeVolt, valves(4).SpikeTime, "OFF")
                        Case "Valve 5"
                            StepGrid.Rows.Insert(dgvActiveRow, StepGrid.RowCount, "OFF", valves(5).Number, valves(5).Solution, "", Format(convertPress(valves(5).Pressure, "PSI", unitsPress), "#0.00"), "", valves(5).SpikeVolt, valves(5).SpikeTime, "OFF")
                        Case "Valve 6"
                            StepGrid.Rows.Insert(dgvActiveRow, StepGrid.RowCount, "OFF", valves(6).Number, valves(6).Solution, "", Format(convertPress(valves(6).Pressure, "PSI", unitsPress), "#0.00"), "", valves(6).SpikeVolt, valves(6).SpikeTime, "OFF")
                        Case "Valve 7"
                            StepGrid.Rows.Insert(dgvActiveRow, StepGrid.RowCount, "OFF", valves(7).Number, valves(7).Solution, "", Format(convertPress(valves(7).Pressure, "PSI", unitsPress), "#0.00"), "", valves(7).SpikeVolt, valves(7).SpikeTime, "OFF")
                        Case "Valve 8"
                            StepGrid.Rows.Insert(dgvActiveRow, StepGrid.RowCount, "OFF", valves(8).Number, valves(8).Solution, "", Format(convertPress(valves(8).Pressure, "PSI", unitsPress), "#0.00"), "", valves(8).SpikeVolt, valves(8).SpikeTime, "OFF")
                        Case "Valve 9"
                            StepGrid.Rows.Insert(dgvActiveRow, StepGrid.RowCount, "OFF", valves(9).Number, valves(9).Solution, "", Format(convertPress(valves(9).Pressure, "PSI", unitsPress), "#0.00"), "", valves(9).SpikeVolt, valves(9).SpikeTime, "OFF")
                        Case "Valve 10"
                            StepGrid.Rows.Insert(dgvActiveRow, StepGrid.RowCount, "OFF", valves(10).Number, valves(10).Solution, "", Format(convertPress(valves(10).Pressure, "PSI", unitsPress), "#0.00"), "", valves(10).SpikeVolt, valves(10).SpikeTime, "OFF")
                        Case "Valve 11"
                            StepGrid.Rows.Insert(dgvActiveRow, StepGrid.RowCount, "OFF", valves(11).Number, valves(11).Solution, "", Format(convertPress(valves(11).Pressure, "PSI", unitsPress), "#0.00"), "", valves(11).SpikeVolt, valves(11).SpikeTime, "OFF")
                        Case "Valve 12"
                            StepGrid.Rows.Insert(dgvActiveRow, StepGrid.RowCount, "OFF", valves(12).Number, valves(12).Solution, "", Format(convertPress(valves(12).Pressure, "PSI", unitsPress), "#0.00"), "", valves(12).SpikeVolt, valves(12).SpikeTime, "OFF")
                        Case "Valve 13"
                            StepGrid.Rows.Insert(dgvActiveRow, StepGrid.RowCount, "OFF", valves(13).Number, valves(13).Solution, "", Format(convertPress(valves(13).Pressure, "PSI", unitsPress), "#0.00"), "", valves(13).SpikeVolt, valves(13).SpikeTime, "OFF")
                        Case "Valve 14"
                            StepGrid.Rows.Insert(dgvActiveRow, StepGrid.RowCount, "OFF", valves(14).Number, valves(14).Solution, "", Format(convertPress(valves(14).Pressure, "PSI", unitsPress), "#0.00"), "", valves(14).SpikeVolt, valves(14).SpikeTime, "OFF")
                        Case "Valve 15"
                            StepGrid.Rows.Insert(dgvActiveRow, StepGrid.RowCount, "OFF", valves(15).Number, valves(15).Solution, "", Format(convertPress(valves(15).Pressure, "PSI", unitsPress), "#0.00"), "", valves(15).SpikeVolt, valves(15).SpikeTime, "OFF")
                        Case "Valve 16"
                            StepGrid.Rows.Insert(dgvActiveRow, StepGrid.RowCount, "OFF", valves(16).Number, valves(16).Solution, "", Format(convertPress(valves(16).Pressure, "PSI", unitsPress), "#0.00"), "", valves(16).SpikeVolt, valves(16).SpikeTime, "OFF")
                        Case "Valve 17"
                            StepGrid.Rows.Insert(dgvActiveRow, StepGrid.RowCount, "OFF", valves(17).Number, valves(17).Solution, "", Format(convertPress(valves(17).Pressure, "PSI", unitsPress), "#0.00"), "", valves(17).SpikeVolt, valves(17).SpikeTime, "OFF")
                        Case "Valve 18"
                            StepGrid.Rows.Insert(dgvActiveRow, StepGrid.RowCount, "OFF", valves(18).Number, valves(18).Solution, "", Format(convertPress(valves(18).Pressure, "PSI", unitsPress), "#0.00"), "", valves(18).SpikeVolt, valves(18).SpikeTime, "OFF")
                        Case "Valve 19"
                            StepGrid.Rows.Insert(dgvActiveRow, StepGrid.RowCount, "OFF", valves(19).Number, valves(19).Solution, "", Format(convertPress(valves(19).Pressure, "PSI", unitsPress), "#0.00"), "", valves(19).SpikeVolt, valves(19).SpikeTime, "OFF")
                        Case "Valve 20"
                            StepGrid.Rows.Insert(dgvActiveRow, StepGrid.RowCount, "OFF", valves(20).Number, valves(20).Solution, "", Format(convertPress(valves(20).Pressure, "PSI", unitsPress), "#0.00"), "", valves(20).SpikeVolt, valves(20).SpikeTime, "OFF")
                        Case "Valve 21"
                            StepGrid.Rows.Insert(dgvActiveRow, StepGrid.RowCount, "OFF", valves(21).Number, valves(21).Solution, "", Format(convertPress(valves(21).Pressure, "PSI", unitsPress), "#0.00"), "", valves(21).SpikeVolt, valves(21).SpikeTime, "OFF")
                        Case "Valve 22"
                            StepGrid.Rows.Insert(dgvActiveRow, StepGrid.RowCount, "OFF", valves(22).Number, valves(22).Solution, "", Format(convertPress(valves(22).Pressure, "PSI", unitsPress), "#0.00"), "", valves(22).SpikeVolt, valves(22).SpikeTime, "OFF")
                        Case "Valve 23"
                            StepGrid.Rows.Insert(dgvActiveRow, StepGrid.RowCount, "OFF", valves(23).Number, valves(23).Solution, "", Format(convertPress(valves(23).Pressure, "PSI", unitsPress), "#0.00"), "", valves(23).SpikeVolt, valves(23).SpikeTime, "OFF")
                        Case "Valve 24"
                            StepGrid.Rows.Insert(dgvActiveRow, StepGrid.RowCount, "OFF", valves(24).Number, valves(24).Solution, "", Format(convertPress(valves(24).Pressure, "PSI", unitsPress), "#0.00"), "", valves(24).SpikeVolt, valves(24).SpikeTime, "OFF")
                        Case "Valve 25"
                            StepGrid.Rows.Insert(dgvActiveRow, StepGrid.RowCount, "OFF", valves(25).Number, valves(25).Solution, "", Format(convertPress(valves(25).Pressure, "PSI", unitsPress), "#0.00"), "", valves(25).SpikeVolt, valves(25).SpikeTime, "OFF")
                        Case "Valve 26"
                            StepGrid.Rows.Insert(dgvActiveRow, StepGrid.RowCount, "OFF", valves(26).Number, valves(26).Solution, "", Format(convertPress(valves(26).Pressure, "PSI", unitsPress), "#0.00"), "", valves(26).SpikeVolt, valves(26).SpikeTime, "OFF")
                        Case "Valve 27"
                            StepGrid.Rows.Insert(dgvActiveRow, StepGrid.RowCount, "OFF", valves(27).Number, valves(27).Solution, "", Format(convertPress(valves(27).Pressure, "PSI", unitsPress), "#0.00"), "", valves(27).SpikeVolt, valves(27).SpikeTime, "OFF")
                        Case "Valve 28"
                            StepGrid.Rows.Insert(dgvActiveRow, StepGrid.RowCount, "OFF", valves(28).Number, valves(28).Solution, "", Format(convertPress(valves(28).Pressure, "PSI", unitsPress), "#0.00"), "", valves(28).SpikeVolt, valves(28).SpikeTime, "OFF")
                        Case "Valve 29"
                            StepGrid.Rows.Insert(dgvActiveRow, StepGrid.RowCount, "OFF", valves(29).Number, valves(29).Solution, "", Format(convertPress(valves(29).Pressure, "PSI", unitsPress), "#0.00"), "", valves(29).SpikeVolt, valves(29).SpikeTime, "OFF")
                        Case "Valve 30"
                            StepGrid.Rows.Insert(dgvActiveRow, StepGrid.RowCount, "OFF", valves(30).Number, valves(30).Solution, "", Format(convertPress(valves(30).Pressure, "PSI", unitsPress), "#0.00"), "", valves(30).SpikeVolt, valves(30).SpikeTime, "OFF")
                        Case "Valve 31"
                            StepGrid.Rows.Insert(dgvActiveRow, StepGrid.RowCount, "OFF", valves(31).Number, valves(31).Solution, "", Format(convertPress(valves(31).Pressure, "PSI", unitsPress), "#0.00"), "", valves(31).SpikeVolt, valves(31).SpikeTime, "OFF")
                        Case "Valve 32"
                            ' A caption that matches none of these cases inserts no row and raises
                            ' no error, so execution goes on to the tagging below.
                            StepGrid.Rows.Insert(dgvActiveRow, StepGrid.RowCount, "OFF", valves(32).Number, valves(32).Solution, "", Format(convertPress(valves(32).Pressure, "PSI", unitsPress), "#0.00"), "", valves(32).SpikeVolt, valves(32).SpikeTime, "OFF")
                    End Select
                Catch ex As Exception
                    ' This catch takes any exception from the Try block, not only the null valve
                    ' slot of a missing valve. Chr(10) + Chr(13) splits the message over two
                    ' lines.
                    MsgBox("Valve is not currently in project." + Chr(10) + Chr(13) + "A Valve must be added to the project before it can be used.", MsgBoxStyle.Information, "Octaflow II")
                    ' Leaving here skips the tagging and the redraw, so the grid is left as it
                    ' was.
                    Exit Sub
                End Try

                ' Rows.Insert put the new row at dgvActiveRow and pushed the old row down, so this
                ' tags the new step. The tag is the internal name, such as "WAIT FOR USER", not
                ' the menu text.
                StepGrid.Rows(dgvActiveRow).Tag = insertStep
                ' Redraws after the tag is set, so drawGrid already sees the new step's tag.
                drawGrid()

                ' Closes the context menu after a successful insert; the failure path above leaves
                ' it alone.
                StepContextMenu.Hide()

            Else ' dgv.RowCount > NUMBER_OF_ROWS_TO_ALLOW
                ' Runs when the row count is above NUMBER_OF_ROWS_TO_ALLOW. A grid holding exactly
                ' that many rows still passes the check above.
                MsgBox("Reach to the maximum sequence steps (254).", MsgBoxStyle.OkOnly, Me.Modal)
            End If

        End If


    End Sub
#End Region

#Region " mnuStart/EndStep_Click - Start/End the instrument on the given step "
    ''' <summary>
    ''' Toggles the start mark. The menu text shows which action is pending, so the same item both
    ''' sets and clears the start step.
    ''' </summary>
    Private Sub mnuStartStep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuStartStep.Click
        ' Any exception is swallowed, for example Rows.Item(-1) when no row is active, leaving
        ' tags, seqData and the menu text as far as they got.
        Try
            Dim i As Integer
            ' The menu text acts as the state flag. Any text other than "Start Step" takes the
            ' clearing branch.
            If mnuStartStep.Text = "Start Step" Then
                ' START and END share the colSTEP cell's Tag, so marking a row that holds END as
                ' the start replaces its END tag.
                StepGrid.Rows.Item(dgvActiveRow).Cells.Item("colSTEP").Tag = "START"
                ' StartStep is 1-based: grid row index 4 is stored as step 5.
                seqData.StartStep = dgvActiveRow + 1
                mnuStartStep.Text = "Remove Start Step"
            Else
                ' Clearing scans every row, because the row that was marked need not still be the
                ' active row.
                For i = 0 To StepGrid.RowCount - 1
                    ' The test reads the tag of cell index 0, while the write below goes through
                    ' the column name "colSTEP".
                    If StepGrid.Rows.Item(i).Cells.Item(0).Tag = "START" Then
                        StepGrid.Rows.Item(i).Cells.Item("colSTEP").Tag = ""
                    End If

                    ' Set the row color back to white.
                    StepGrid.Rows(i).DefaultCellStyle.BackColor = Color.White
                    ' Every row's colours are reset, including a row marked END.
                    StepGrid.Rows(i).DefaultCellStyle.ForeColor = Color.Black

                    ' Set on each pass of the loop. With no rows the loop body never runs, and
                    ' StartStep keeps its old value.
                    seqData.StartStep = 0
                Next
                ' Restores the caption so the next click sets a start step again.
                mnuStartStep.Text = "Start Step"
            End If

            ' Both branches enable Form1's cmdSave and clear USB.sequenceEN before the grid is
            ' redrawn.
            Form1.cmdSave.Enabled = True
            USB.sequenceEN = False
            ' Redraws so the grid matches the new START tag or the cleared one.
            drawGrid()

        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Mirrors mnuStartStep_Click for the end step, using the "END" tag, seqData.EndStep and the
    ''' "End Step" caption; its exceptions are swallowed in the same way.
    ''' </summary>
    Private Sub mnuEndStep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEndStep.Click
        Try
            Dim i As Integer
            ' Any caption other than "End Step" clears the end mark.
            If mnuEndStep.Text = "End Step" Then
                ' Writes the same Tag that holds START, so marking a row that is the start step as
                ' the end replaces its START tag.
                StepGrid.Rows.Item(dgvActiveRow).Cells.Item("colSTEP").Tag = "END"
                ' Stored 1-based, like StartStep: row index 9 becomes step 10.
                seqData.EndStep = dgvActiveRow + 1
                mnuEndStep.Text = "Remove End Step"
            Else
                ' Scans every row, because the marked row need not be the active one.
                For i = 0 To StepGrid.RowCount - 1
                    ' Reads the tag of cell index 0 and clears it through the column name
                    ' "colSTEP", as the start handler does.
                    If StepGrid.Rows.Item(i).Cells.Item(0).Tag = "END" Then
                        StepGrid.Rows.Item(i).Cells.Item("colSTEP").Tag = ""
                    End If

                    ' Set the row color back to white.
                    StepGrid.Rows(i).DefaultCellStyle.BackColor = Color.White
                    ' Resets the colours of every row, the start row included.
                    StepGrid.Rows(i).DefaultCellStyle.ForeColor = Color.Black

                    ' Zeroed on each pass; with an empty grid EndStep is left as it was.
                    seqData.EndStep = 0
                Next
                ' Restores the caption so the next click marks an end step.
                mnuEndStep.Text = "End Step"
            End If

            ' Same follow-up as the start handler: cmdSave is enabled and USB.sequenceEN is
            ' cleared.
            Form1.cmdSave.Enabled = True
            USB.sequenceEN = False
            ' Redraws the grid to match the new END tag or the cleared one.
            drawGrid()

        Catch ex As Exception
        End Try
    End Sub
#End Region


End Class
