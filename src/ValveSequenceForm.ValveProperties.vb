' Keeps a valve table, the Insert Row menu and the step grid in line with each other. The form
' redraws through drawPS on every paint and after each change to the shared valves array, in which
' valves(0).Number counts the valves held at indexes 1 up to that count. Deleting a valve uses the
' index held in ValveContextMenu.Tag, and saving uses the one in ValvePropertiesBox.Tag, so each
' Tag must be set before its menu or button is used. After a save, the valve's old number is used
' to swap its menu item and to update the grid rows that named it. The SYNC and FLUSH button cells
' in the grid toggle between ON and OFF when clicked.
Partial Public Class ValveSequenceForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Paint fires on every repaint, not only at startup, so the drawing is rebuilt through drawPS
    ''' whenever the form is uncovered or resized.
    ''' </summary>
    Private Sub ValveSequenceForm_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        'Paints form upon startup
        drawPS()
    End Sub

    ''' <summary>
    ''' The valve to delete is the index Val reads from the context menu's Tag, and valves(0).Number
    ''' is the valve count, not a valve.
    ''' </summary>
    Private Sub mnuDeleteValve_Click(sender As Object, e As System.EventArgs) Handles mnuDeleteValve.Click
        'Delete a valve from the p.s.
        ' Valves in libary will populate from this index to the last
        Dim index As Integer = Val(ValveContextMenu.Tag)
        ' Shift down valves in libary for valves up to the last valve in libary
        For lp = index To valves(0).Number - 1
            ' Each slot takes the valve above it, closing the gap: with a count of 4, deleting
            ' index 2 moves slots 3 and 4 down to 2 and 3, and the count drops to 3. Deleting the
            ' last valve (index equal to the count) runs no iteration and only lowers the count.
            valves(lp) = valves(lp + 1)
        Next
        ' Delete the last valve in the lib
        valves(0).Number -= 1

        ' Re paint p.s.
        drawPS()
    End Sub

    ''' <summary>
    ''' Overwrites the valve at the index in ValvePropertiesBox.Tag from the property boxes. Then it
    ''' swaps the valve's Insert Row menu item if its number changed, and rewrites the grid rows
    ''' that used the old number.
    ''' </summary>
    Private Sub cmdSave_Click(sender As Object, e As System.EventArgs) Handles cmdSave.Click

        ' Saves a valve's properties upon the user 
        ' clicking the 'SAVE' button

        Dim valveID As Integer = valves(Val(ValvePropertiesBox.Tag)).Number
        ' Update valve properties from valve props form
        Try
            ' valveID holds the number from before this overwrite, so the menu item and the grid
            ' rows that used the old number can still be found below. The numbers are read first:
            ' one that is not a number is reported, the valve keeps all its values and the box
            ' stays visible.
            Dim number As Integer = ValveNameBox.Text, flowRate As Single = txtFlow.Text
            ' The implicit String to Integer and Single conversions throw on text that is not a
            ' number, empty boxes included, and that exception is what reaches the Catch below.
            Dim spikeVolt As Single = txtSV.Text, spikeTime As Single = txtST.Text
            valves(Val(ValvePropertiesBox.Tag)).Number = number
            valves(Val(ValvePropertiesBox.Tag)).Solution = txtS.Text
            ' Pressure is read with Val, which does not throw ("12abc" gives 12), so it takes no
            ' part in the error check. It is converted from the unit in unitsPress to PSI and
            ' rounded through Format, so 14.6959 becomes "14.70" and is stored as 14.7.
            valves(Val(ValvePropertiesBox.Tag)).Pressure = CSng(Format(convertPress(Val(txtP.Text), unitsPress, "PSI"), "#0.00"))
            valves(Val(ValvePropertiesBox.Tag)).FlowRate = flowRate
            valves(Val(ValvePropertiesBox.Tag)).SpikeVolt = spikeVolt
            valves(Val(ValvePropertiesBox.Tag)).SpikeTime = spikeTime
            ' List positions 0 to 4 become syringe sizes 5, 10, 20, 30 and 60. With no selection
            ' (index -1) the valve keeps its previous Syringe value.
            Select Case cmbVP.SelectedIndex
                Case 0
                    valves(Val(ValvePropertiesBox.Tag)).Syringe = 5
                Case 1
                    valves(Val(ValvePropertiesBox.Tag)).Syringe = 10
                Case 2
                    valves(Val(ValvePropertiesBox.Tag)).Syringe = 20
                Case 3
                    valves(Val(ValvePropertiesBox.Tag)).Syringe = 30
                Case 4
                    valves(Val(ValvePropertiesBox.Tag)).Syringe = 60
                Case Else
            End Select

            ' Hide the valve properties gbx
            ValvePropertiesBox.Visible = False
            drawPS()
        Catch ex As Exception
            MsgBox("Check valve properties." & vbNewLine & "Valve number, flow rate, spike voltage and spike time must be numbers.", MsgBoxStyle.Information, "Octaflow")
            ' Leaving here skips the menu and grid updates, so they only ever see a number that
            ' parsed.
            Exit Sub
        End Try

        ' Update all rows and columns in the p.m. dgv where the selected
        ' valves are present with the changes made in the valves form
        Select Case ValveNameBox.Text
            ' The box text is compared numerically with each case, and the menu item for the
            ' valve's new number is added. Numbers outside 1 to 32 have no item, so nothing is
            ' added for them.
            Case 1
                mnuInsertRow.DropDownItems.Add(Form1.Itemvalve1)
            Case 2
                mnuInsertRow.DropDownItems.Add(Form1.Itemvalve2)
            Case 3
                mnuInsertRow.DropDownItems.Add(Form1.Itemvalve3)
            Case 4
                mnuInsertRow.DropDownItems.Add(Form1.Itemvalve4)
            Case 5
                mnuInsertRow.DropDownItems.Add(Form1.Itemvalve5)
            Case 6
                mnuInsertRow.DropDownItems.Add(Form1.Itemvalve6)
            Case 7
                mnuInsertRow.DropDownItems.Add(Form1.Itemvalve7)
            Case 8
                mnuInsertRow.DropDownItems.Add(Form1.Itemvalve8)
            Case 9
                mnuInsertRow.DropDownItems.Add(Form1.Itemvalve9)
            Case 10
                mnuInsertRow.DropDownItems.Add(Form1.Itemvalve10)
            Case 11
                mnuInsertRow.DropDownItems.Add(Form1.Itemvalve11)
            Case 12
                mnuInsertRow.DropDownItems.Add(Form1.Itemvalve12)
            Case 13
                mnuInsertRow.DropDownItems.Add(Form1.Itemvalve13)
            Case 14
                mnuInsertRow.DropDownItems.Add(Form1.Itemvalve14)
            Case 15
                mnuInsertRow.DropDownItems.Add(Form1.Itemvalve15)
            Case 16
                mnuInsertRow.DropDownItems.Add(Form1.Itemvalve16)
            Case 17
                mnuInsertRow.DropDownItems.Add(Form1.Itemvalve17)
            Case 18
                mnuInsertRow.DropDownItems.Add(Form1.Itemvalve18)
            Case 19
                mnuInsertRow.DropDownItems.Add(Form1.Itemvalve19)
            Case 20
                mnuInsertRow.DropDownItems.Add(Form1.Itemvalve20)
            Case 21
                mnuInsertRow.DropDownItems.Add(Form1.Itemvalve21)
            Case 22
                mnuInsertRow.DropDownItems.Add(Form1.Itemvalve22)
            Case 23
                mnuInsertRow.DropDownItems.Add(Form1.Itemvalve23)
            Case 24
                mnuInsertRow.DropDownItems.Add(Form1.Itemvalve24)
            Case 25
                mnuInsertRow.DropDownItems.Add(Form1.Itemvalve25)
            Case 26
                mnuInsertRow.DropDownItems.Add(Form1.Itemvalve26)
            Case 27
                mnuInsertRow.DropDownItems.Add(Form1.Itemvalve27)
            Case 28
                mnuInsertRow.DropDownItems.Add(Form1.Itemvalve28)
            Case 29
                mnuInsertRow.DropDownItems.Add(Form1.Itemvalve29)
            Case 30
                mnuInsertRow.DropDownItems.Add(Form1.Itemvalve30)
            Case 31
                mnuInsertRow.DropDownItems.Add(Form1.Itemvalve31)
            Case 32
                mnuInsertRow.DropDownItems.Add(Form1.Itemvalve32)
            Case Else
        End Select

        ' The nine fixed step items are taken out before ResortToolStripItemCollection runs. They
        ' are appended again afterwards in a set order, so they end up after the valve items
        ' rather than among them.
        mnuInsertRow.DropDownItems.Remove(Form1.ItemPause)
        mnuInsertRow.DropDownItems.Remove(Form1.ItemWaitForUser)
        mnuInsertRow.DropDownItems.Remove(Form1.ItemWaitForInput)
        mnuInsertRow.DropDownItems.Remove(Form1.ItemWait)
        mnuInsertRow.DropDownItems.Remove(Form1.ItemFlush)
        mnuInsertRow.DropDownItems.Remove(Form1.ItemALT1)
        mnuInsertRow.DropDownItems.Remove(Form1.ItemALT2)
        mnuInsertRow.DropDownItems.Remove(Form1.ItemALT3)
        mnuInsertRow.DropDownItems.Remove(Form1.ItemALT4)


        ResortToolStripItemCollection(mnuInsertRow.DropDown.Items)


        mnuInsertRow.DropDownItems.Add(Form1.ItemPause)
        mnuInsertRow.DropDownItems.Add(Form1.ItemWaitForUser)
        mnuInsertRow.DropDownItems.Add(Form1.ItemWaitForInput)
        mnuInsertRow.DropDownItems.Add(Form1.ItemWait)
        mnuInsertRow.DropDownItems.Add(Form1.ItemFlush)
        mnuInsertRow.DropDownItems.Add(Form1.ItemALT1)
        mnuInsertRow.DropDownItems.Add(Form1.ItemALT2)
        mnuInsertRow.DropDownItems.Add(Form1.ItemALT3)
        mnuInsertRow.DropDownItems.Add(Form1.ItemALT4)

        ' The old item is removed only when the number changed; otherwise it is the item just
        ' added and must stay. For example, renumbering valve 3 to 7 adds Itemvalve7 and removes
        ' Itemvalve3.
        If Not valveID = ValveNameBox.Text Then
            Select Case valveID
                Case 1
                    mnuInsertRow.DropDownItems.Remove(Form1.Itemvalve1)
                Case 2
                    mnuInsertRow.DropDownItems.Remove(Form1.Itemvalve2)
                Case 3
                    mnuInsertRow.DropDownItems.Remove(Form1.Itemvalve3)
                Case 4
                    mnuInsertRow.DropDownItems.Remove(Form1.Itemvalve4)
                Case 5
                    mnuInsertRow.DropDownItems.Remove(Form1.Itemvalve5)
                Case 6
                    mnuInsertRow.DropDownItems.Remove(Form1.Itemvalve6)
                Case 7
                    mnuInsertRow.DropDownItems.Remove(Form1.Itemvalve7)
                Case 8
                    mnuInsertRow.DropDownItems.Remove(Form1.Itemvalve8)
                Case 9
                    mnuInsertRow.DropDownItems.Remove(Form1.Itemvalve9)
                Case 10
                    mnuInsertRow.DropDownItems.Remove(Form1.Itemvalve10)
                Case 11
                    mnuInsertRow.DropDownItems.Remove(Form1.Itemvalve11)
                Case 12
                    mnuInsertRow.DropDownItems.Remove(Form1.Itemvalve12)
                Case 13
                    mnuInsertRow.DropDownItems.Remove(Form1.Itemvalve13)
                Case 14
                    mnuInsertRow.DropDownItems.Remove(Form1.Itemvalve14)
                Case 15
                    mnuInsertRow.DropDownItems.Remove(Form1.Itemvalve15)
                Case 16
                    mnuInsertRow.DropDownItems.Remove(Form1.Itemvalve16)
                Case 17
                    mnuInsertRow.DropDownItems.Remove(Form1.Itemvalve17)
                Case 18
                    mnuInsertRow.DropDownItems.Remove(Form1.Itemvalve18)
                Case 19
                    mnuInsertRow.DropDownItems.Remove(Form1.Itemvalve19)
                Case 20
                    mnuInsertRow.DropDownItems.Remove(Form1.Itemvalve20)
                Case 21
                    mnuInsertRow.DropDownItems.Remove(Form1.Itemvalve21)
                Case 22
                    mnuInsertRow.DropDownItems.Remove(Form1.Itemvalve22)
                Case 23
                    mnuInsertRow.DropDownItems.Remove(Form1.Itemvalve23)
                Case 24
                    mnuInsertRow.DropDownItems.Remove(Form1.Itemvalve24)
                Case 25
                    mnuInsertRow.DropDownItems.Remove(Form1.Itemvalve25)
                Case 26
                    mnuInsertRow.DropDownItems.Remove(Form1.Itemvalve26)
                Case 27
                    mnuInsertRow.DropDownItems.Remove(Form1.Itemvalve27)
                Case 28
                    mnuInsertRow.DropDownItems.Remove(Form1.Itemvalve28)
                Case 29
                    mnuInsertRow.DropDownItems.Remove(Form1.Itemvalve29)
                Case 30
                    mnuInsertRow.DropDownItems.Remove(Form1.Itemvalve30)
                Case 31
                    mnuInsertRow.DropDownItems.Remove(Form1.Itemvalve31)
                Case 32
                    mnuInsertRow.DropDownItems.Remove(Form1.Itemvalve32)
                Case Else
            End Select
        End If

        ' Rows whose valve cell holds the old number get the new number and solution. This also
        ' runs when the number is unchanged, so a changed solution alone still reaches the grid.
        ' The per-row Try skips any row whose valve cell cannot be compared with an integer, so
        ' the rest are still updated.
        For lp = 0 To StepGrid.RowCount - 1
            Try
                If StepGrid.Rows(lp).Cells("colValve").Value = valveID Then
                    StepGrid.Rows(lp).Cells("colValve").Value = valves(Val(ValvePropertiesBox.Tag)).Number
                    StepGrid.Rows(lp).Cells("colSolution").Value = valves(Val(ValvePropertiesBox.Tag)).Solution
                End If
            Catch ex As Exception

            End Try
        Next
    End Sub

    ''' <summary>
    ''' Raises the shared dgvCellEditing flag as soon as any grid cell enters edit mode; nothing
    ''' here lowers it again.
    ''' </summary>
    Private Sub StepGrid_CellBeginEdit(sender As Object, e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles StepGrid.CellBeginEdit
        dgvCellEditing = True
    End Sub

    ''' <summary>
    ''' Clicks in the SYNC and FLUSH columns toggle the cell between ON (white on lime green) and
    ''' OFF (black on white). Clicks in any other column change nothing.
    ''' </summary>
    Private Sub StepGrid_CellContentClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles StepGrid.CellContentClick
        ' The clicked cell takes the text and colours of a new button cell. (Given to the Cells
        ' indexer, the cell itself would be inserted beside the old one under Mono.)
        Dim btn As New DataGridViewButtonCell
        btn.FlatStyle = FlatStyle.Flat

        ' A row index of -1 is the column header, so header clicks are ignored.
        If e.RowIndex > -1 Then
            Select Case e.ColumnIndex

                ' These cases are column indexes looked up by name at run time, so the columns
                ' must exist under these names or the handler throws.
                Case StepGrid.Columns("colSYNC").Index
                    ' Only an exact OFF turns the cell on; any other value, an empty cell
                    ' included, becomes OFF.
                    If StepGrid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = "OFF" Then
                        btn.Value = "ON"
                        btn.Style.BackColor = Color.LimeGreen
                        btn.Style.ForeColor = Color.White
                        StepGrid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = btn.Value
                        StepGrid.Rows(e.RowIndex).Cells(e.ColumnIndex).Style = btn.Style
                    Else
                        btn.Value = "OFF"
                        btn.Style.BackColor = Color.White
                        btn.Style.ForeColor = Color.Black
                        StepGrid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = btn.Value
                        StepGrid.Rows(e.RowIndex).Cells(e.ColumnIndex).Style = btn.Style
                    End If

                Case StepGrid.Columns("colFLUSH").Index
                    ' Rows whose solution is FLUSH keep their FLUSH cell as it is, so clicks there
                    ' have no effect.
                    If StepGrid.Rows(e.RowIndex).Cells("colSolution").Value <> "FLUSH" Then
                        If StepGrid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = "OFF" Then
                            btn.Value = "ON"
                            btn.Style.BackColor = Color.LimeGreen
                            btn.Style.ForeColor = Color.White
                            StepGrid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = btn.Value
                            StepGrid.Rows(e.RowIndex).Cells(e.ColumnIndex).Style = btn.Style
                        Else
                            btn.Value = "OFF"
                            btn.Style.BackColor = Color.White
                            btn.Style.ForeColor = Color.Black
                            StepGrid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = btn.Value
                            StepGrid.Rows(e.RowIndex).Cells(e.ColumnIndex).Style = btn.Style
                        End If
                    End If

                Case Else
            End Select
        End If
    End Sub

End Class
