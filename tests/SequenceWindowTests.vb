''' <summary>J23 to J28: the sequence window.</summary>
Public Class SequenceWindowTests

    ''' <summary>
    ''' The fill expected 20 pixels beside a drawn valve's point at height 170. A valve still
    ''' waiting for its number shows another color there, so this pixel tells whether its reservoir
    ''' was drawn.
    ''' </summary>
    Private Shared ReadOnly Reservoir As Drawing.Color = Drawing.Color.FromArgb(230, 240, 250)

    Private Shared Function Pixel(f As ValveSequenceForm, x As Integer, y As Integer) As Drawing.Color
        ' Rebuilds the color from R, G and B so its alpha is 255 and it compares by value with
        ' Reservoir.
        Dim c = CType(f.MainSplitter.Panel1.BackgroundImage, Drawing.Bitmap).GetPixel(x, y)
        Return Drawing.Color.FromArgb(c.R, c.G, c.B)
    End Function

    Private Shared Function Cell(f As ValveSequenceForm, row As Integer, column As String) As String
        ' Joining with "" turns a Nothing value into "", so empty cells compare as empty strings.
        Return CStr("" & f.StepGrid.Rows(row).Cells(column).Value)
    End Function

    ''' <summary>
    ''' Calls the form's own down and up handlers with the same arguments, as one click x pixels
    ''' into the cell. The armed inserts and the Insert Row items act on the row given here.
    ''' </summary>
    Friend Shared Sub GridClick(f As ValveSequenceForm, row As Integer, column As Integer, Optional x As Integer = 5, Optional button As MouseButtons = MouseButtons.Left)
        Dim e As New DataGridViewCellMouseEventArgs(column, row, x, 5, Mouse(button, x, 5))
        Handler(f, "StepGrid_CellMouseDown", f.StepGrid, e)
        Handler(f, "StepGrid_CellMouseUp", f.StepGrid, e)
    End Sub

    ''' <summary>A click on a cell as the grid itself takes it, through its own mouse handling.</summary>
    Private Shared Sub GridMouse(f As ValveSequenceForm, row As Integer, column As String, button As MouseButtons)
        ' Invokes Control's protected OnMouseDown and OnMouseUp by reflection, 5 pixels inside the
        ' cell's shown rectangle. The grid then runs its own hit testing and selection, which J26
        ' needs to keep a two-row selection under a right click.
        Dim cell = f.StepGrid.GetCellDisplayRectangle(f.StepGrid.Columns(column).Index, row, False)
        For Each name In {"OnMouseDown", "OnMouseUp"}
            GetType(Control).GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.StepGrid, {Mouse(button, cell.X + 5, cell.Y + 5)})
        Next
    End Sub

    Private Shared Function Menu(f As ValveSequenceForm, name As String) As ToolStripMenuItem
        ' Fetches a menu item that the form keeps only in a private field.
        Return CType(Field(f, name), ToolStripMenuItem)
    End Function

    <Fact>
    Public Sub J23_ValveSpace_AddsDrawsScrollsAndShowsAll()
        Fresh()
        Dim f = NewSequence()
        ' Adds a node tagged solution under the library tree's first root. Finally removes it
        ' because Main and its tree are shared by every test.
        Dim solution = OnUi(Function()
                                Dim n = Main.tvSL.Nodes(0).Nodes.Add("", "Saline")
                                n.Tag = "solution"
                                Return n
                            End Function)
        Try
            OnUi(Sub()
                     f.drawPS()
                     ' Adding a valve shows the number box tagged Unknown, and the valve has no
                     ' reservoir until it is numbered.
                     Handler(f, "lblAddValve_Click", f, EventArgs.Empty)
                 End Sub)
            Assert.Equal({"True", "Unknown"}, OnUi(Function() {CStr(f.ValveNumberBox.Visible), CStr(f.ValveNumberBox.Tag)}))
            Dim p = OnUi(Function() ValvePoint(f, 1))
            Assert.NotEqual(Reservoir, OnUi(Function() Pixel(f, p.X - 20, 170)))
            ' 40 lies outside 1 to 32 and is refused. 5 is then taken, the box hides and the
            ' reservoir is drawn.
            Dim seen = Messages(Sub()
                                    f.ValveNumberBox.Text = "40"
                                    Handler(f, "ValveNumberBox_KeyDown", f.ValveNumberBox, Key(Keys.Enter))
                                    f.ValveNumberBox.Text = "5"
                                    Handler(f, "ValveNumberBox_KeyDown", f.ValveNumberBox, Key(Keys.Enter))
                                End Sub)
            Assert.Equal({"Valve numbers must be between 1 and 32."}, seen)
            ' valves(1) is the first valve. valves(0).Number holds the count, as the display-mode
            ' check and the delete in J24 read it.
            Assert.Equal({"5:Unknown"}, OnUi(Function() {f.valves(1).Number & ":" & f.valves(1).Solution}))
            Assert.False(OnUi(Function() f.ValveNumberBox.Visible))
            Assert.Equal(Reservoir, OnUi(Function() Pixel(f, p.X - 20, 170)))

            ' A library solution: its number box, a number in use, then a free one.
            seen = Messages(Sub()
                                ' A left click on the library node opens the number box tagged
                                ' with the solution's name.
                                Handler(Main, "tvSL_NodeMouseClick", Main.tvSL, New TreeNodeMouseClickEventArgs(solution, MouseButtons.Left, 1, 0, 0))
                                Assert.Equal("Saline", f.ValveNumberBox.Tag)
                                ' 5 belongs to the Unknown valve, so the message names that
                                ' solution. 3 is free and is taken.
                                f.ValveNumberBox.Text = "5"
                                Handler(f, "ValveNumberBox_KeyDown", f.ValveNumberBox, Key(Keys.Enter))
                                f.ValveNumberBox.Text = "3"
                                Handler(f, "ValveNumberBox_KeyDown", f.ValveNumberBox, Key(Keys.Enter))
                            End Sub)
            Assert.Equal({"Valve number already in use by" & vbCrLf & "Unknown"}, seen)
            ' The list is ordered by number, so the new valve 3 comes ahead of 5 even though it
            ' was added later.
            Assert.Equal({"3:Saline", "5:Unknown"}, OnUi(Function() {f.valves(1).Number & ":" & f.valves(1).Solution, f.valves(2).Number & ":" & f.valves(2).Solution}))
            Dim second = OnUi(Function() ValvePoint(f, 2))
            Assert.Equal(Reservoir, OnUi(Function() Pixel(f, second.X - 20, 170)))

            ' The scroll bar moves the space.
            OnUi(Sub() f.ValveScrollBar.Value = 5)
            Dim moved = OnUi(Function() ValvePoint(f, 1))
            Assert.True(moved.X < p.X)
            Assert.Equal(Reservoir, OnUi(Function() Pixel(f, moved.X + 20, 170)))
            OnUi(Sub() f.ValveScrollBar.Value = 0)

            ' A resize draws on a new bitmap and lets the old one go.
            Dim before = OnUi(Function() f.MainSplitter.Panel1.BackgroundImage)
            ' Widening the window by 40 pixels makes the space redraw on a new bitmap.
            OnUi(Sub() f.Width += 40)
            Assert.NotSame(before, OnUi(Function() f.MainSplitter.Panel1.BackgroundImage))
            ' A disposed GDI+ Bitmap throws ArgumentException on Width, which shows the old image
            ' was released.
            Assert.Throws(Of ArgumentException)(Function() before.Width)
        Finally
            OnUi(Sub() solution.Remove())
        End Try

        ' Display mode shows every valve.
        OctaflowII64.My.Settings.setDisplayMode = True
        Try
            Dim all = NewSequence()
            ' The count in valves(0) is 32 here, and the valves run 1 to 32 in order.
            Assert.Equal(Enumerable.Range(1, 32), OnUi(Function() Enumerable.Range(1, all.valves(0).Number).Select(Function(i) all.valves(i).Number).ToList()))
            ' Scrolled fully right, valve 32 is drawn inside the space; given a solution, a click adds its step.
            OnUi(Sub() all.ValveScrollBar.Value = all.ValveScrollBar.Maximum - all.ValveScrollBar.LargeChange + 1)
            Dim last = OnUi(Function() ValvePoint(all, 32))
            ' Valve 32's point must lie at least 30 pixels inside the panel's right edge.
            Assert.InRange(last.X, 0, OnUi(Function() all.MainSplitter.Panel1.ClientSize.Width - 30))
            Assert.Equal(Reservoir, OnUi(Function() Pixel(all, last.X + 20, 170)))
            OnUi(Sub()
                     ' The right click at x 30 opens the valve menu, which is closed at once so
                     ' Properties can be clicked. Once Saline is saved, the left click adds a
                     ' valve 32 step.
                     ClickValve(all, 32, MouseButtons.Right, 30)
                     all.ValveContextMenu.Close()
                     all.mnuProperties.PerformClick()
                     all.txtS.Text = "Saline"
                     all.cmdSave.PerformClick()
                     ClickValve(all, 32)
                 End Sub)
            Assert.Equal("32", OnUi(Function() Cell(all, 0, "colValve")))
        Finally
            OctaflowII64.My.Settings.setDisplayMode = False
        End Try
    End Sub

    <Fact>
    Public Sub J24_ValveMenu_PropertiesSaveCancelDeleteAndDrag()
        Fresh()
        Dim f = NewSequence()
        OnUi(Sub()
                 ' The left click puts a step in row 0. The right click loads the valve's number,
                 ' solution and pressure into the properties box.
                 AddValve(f, 4, "Saline")
                 ClickValve(f, 1)
                 ClickValve(f, 1, MouseButtons.Right, 30)
                 f.ValveContextMenu.Close()
             End Sub)
        Assert.Equal({"4", "Saline", "0.00"}, OnUi(Function() {f.ValveNameBox.Text, f.txtS.Text, f.txtP.Text}))
        OnUi(Sub() f.mnuProperties.PerformClick())
        Assert.True(OnUi(Function() f.ValvePropertiesBox.Visible))
        OnUi(Sub()
                 f.txtS.Text = "Changed"
                 ' Cancel hides the box and leaves the valve's solution unchanged.
                 f.cmdCancel.PerformClick()
             End Sub)
        Assert.Equal({"False", "Saline"}, OnUi(Function() {CStr(f.ValvePropertiesBox.Visible), f.valves(1).Solution}))

        ' A number that is no number is reported, and the valve keeps all its values.
        Dim seen = Messages(Sub()
                                f.mnuProperties.PerformClick()
                                f.ValveNameBox.Text = "7"
                                f.txtS.Text = "Saline X"
                                ' "fast" is no number, and on the second save the empty valve
                                ' number is none either. Each save reports this and changes
                                ' nothing.
                                CType(Field(f, "txtFlow"), TextBox).Text = "fast"
                                f.cmdSave.PerformClick()
                                f.ValveNameBox.Text = ""
                                CType(Field(f, "txtFlow"), TextBox).Text = "0"
                                f.cmdSave.PerformClick()
                            End Sub)
        Assert.Equal(2, seen.Count)
        Assert.All(seen, Sub(m) Assert.Equal("Check valve properties." & vbNewLine & "Valve number, flow rate, spike voltage and spike time must be numbers.", m))
        ' After a failed save the box stays open so the values can be corrected.
        Assert.Equal({"True", "4:Saline"}, OnUi(Function() {CStr(f.ValvePropertiesBox.Visible), f.valves(1).Number & ":" & f.valves(1).Solution}))
        OnUi(Sub()
                 f.mnuProperties.PerformClick()
                 f.ValveNameBox.Text = "9"
                 f.txtS.Text = "Saline B"
                 f.txtP.Text = "2"
                 ' A valid save renumbers the valve and copies its number and solution into its
                 ' grid step. Insert Row then lists Valve 9 in place of Valve 4.
                 f.cmdSave.PerformClick()
             End Sub)
        Assert.Equal({"9:Saline B:2"}, OnUi(Function() {f.valves(1).Number & ":" & f.valves(1).Solution & ":" & f.valves(1).Pressure}))
        Assert.Equal({"9", "Saline B"}, OnUi(Function() {Cell(f, 0, "colValve"), Cell(f, 0, "colSolution")}))
        Dim items = OnUi(Function() f.mnuInsertRow.DropDownItems.Cast(Of ToolStripItem)().Select(Function(i) i.Text).ToList())
        Assert.Contains("Valve 9", items)
        Assert.DoesNotContain("Valve 4", items)

        ' The properties box is dragged by the mouse.
        Dim start = OnUi(Function() f.ValvePropertiesBox.Location)
        OnUi(Sub()
                 ' Down at (5, 5) and a move to (25, 15) carry the box by the 20 and 10 pixel
                 ' difference; the up ends the drag.
                 Handler(f, "ValvePropertiesBox_MouseDown", f.ValvePropertiesBox, Mouse(MouseButtons.Left, 5, 5))
                 Handler(f, "ValvePropertiesBox_MouseMove", f.ValvePropertiesBox, Mouse(MouseButtons.Left, 25, 15))
                 Handler(f, "ValvePropertiesBox_MouseUp", f.ValvePropertiesBox, Mouse(MouseButtons.Left, 25, 15))
             End Sub)
        Assert.Equal(New Drawing.Point(start.X + 20, start.Y + 10), OnUi(Function() f.ValvePropertiesBox.Location))

        OnUi(Sub()
                 ' The context menu's Tag is the index in valves of the valve to delete.
                 f.ValveContextMenu.Tag = 1
                 f.mnuDeleteValve.PerformClick()
             End Sub)
        Assert.Equal(0, OnUi(Function() f.valves(0).Number))

        ' A pressure unit from a project file, such as atm, names the pressure box.
        OnUi(Sub()
                 ' A unit set on the window from a file is shown in the label as it stands.
                 f.unitsPress = "atm"
                 f.mnuProperties.PerformClick()
             End Sub)
        Assert.Equal("Pressure (atm)", OnUi(Function() f.Label3.Text))
    End Sub

    <Fact>
    Public Sub J25_AddingSteps_ValveClicksButtonsAndArmedInserts()
        Fresh()
        Dim f = NewSequence()
        OnUi(Sub()
                 ' Three clicks on valve 2 add three steps. Before the third, row 1's ALT tag is
                 ' set to " 32".
                 AddValve(f, 2, "Buffer")
                 ClickValve(f, 1)
                 ClickValve(f, 1)
                 f.StepGrid.Rows(1).Cells("colALT").Tag = " 32"
                 ClickValve(f, 1)
             End Sub)
        ' The new step takes the valve's number and solution, pressure 0.00, and spike 12 and 5.
        Assert.Equal({"2", "Buffer", "0.00", "12", "5"}, OnUi(Function() {Cell(f, 2, "colValve"), Cell(f, 2, "colSolution"), Cell(f, 2, "colPressure"), Cell(f, 2, "colSpikeVolt"), Cell(f, 2, "colSpikeTime")}))
        ' The click sets the ALT cell of the row it added, not of the second step.
        Assert.Equal({" 32", "0"}, OnUi(Function() {CStr(f.StepGrid.Rows(1).Cells("colALT").Tag), CStr(f.StepGrid.Rows(2).Cells("colALT").Tag)}))

        OnUi(Sub()
                 ' lblAlt1_MouseUp is called with lblAlt2 as sender and yields ALT 2, so the ALT
                 ' number comes from the sender. The pause handler called with lblPauseKey yields
                 ' WAIT FOR USER.
                 Handler(f, "lblFlush_MouseUp", Field(f, "lblFlush"), Mouse())
                 Handler(f, "lblAlt1_MouseUp", Field(f, "lblAlt2"), Mouse())
                 Handler(f, "lblPauseTime_MouseUp", Field(f, "lblPauseKey"), Mouse())
             End Sub)
        Assert.Equal({"FLUSH", "ALT 2", "WAIT FOR USER"}, OnUi(Function() Enumerable.Range(3, 3).Select(Function(i) CStr(f.StepGrid.Rows(i).Tag)).ToArray()))
        Assert.Equal({"FLUSH", "ALT 2", "N/A"}, OnUi(Function() Enumerable.Range(3, 3).Select(Function(i) Cell(f, i, If(i = 5, "colTime", "colSolution"))).ToArray()))

        ' A right click arms an insert at the next clicked row.
        OnUi(Sub()
                 ' A right click on Flush adds nothing but arms a FLUSH insert. The next grid
                 ' click puts it at row 0 and pushes the old row 0, valve 2, down to row 1.
                 Handler(f, "lblFlush_MouseUp", Field(f, "lblFlush"), Mouse(MouseButtons.Right))
                 GridClick(f, 0, 3)
             End Sub)
        Assert.Equal({"FLUSH", "2"}, OnUi(Function() {CStr(f.StepGrid.Rows(0).Tag), Cell(f, 1, "colValve")}))
        ' Six steps plus the inserted FLUSH make 7.
        Assert.Equal(7, OnUi(Function() f.StepGrid.RowCount - 1))
    End Sub

    <Fact>
    Public Sub J26_GridMenu_InsertDeleteMarksLoopsAndClears()
        Fresh()
        Dim f = NewSequence()
        OnUi(Sub()
                 ' Valves 5 and 9 become valves(1) and valves(2), and two clicks on valve 5 fill
                 ' rows 0 and 1.
                 AddValve(f, 5, "Five")
                 AddValve(f, 9, "Nine")
                 ClickValve(f, 1)
                 ClickValve(f, 1)
                 ' Saving valve 9's properties puts "Valve 9" into Insert Row.
                 ClickValve(f, 2, MouseButtons.Right, 30)
                 f.ValveContextMenu.Close()
                 f.mnuProperties.PerformClick()
                 f.cmdSave.PerformClick()
                 GridClick(f, 1, 3)
                 ' The click on row 1 picks where Valve 9 goes, so the rows read 5, 9, 5.
                 f.mnuInsertRow.DropDownItems.Cast(Of ToolStripItem)().Single(Function(i) i.Text = "Valve 9").PerformClick()
             End Sub)
        Assert.Equal({"9", "Nine", "Valve 9"}, OnUi(Function() {Cell(f, 1, "colValve"), Cell(f, 1, "colSolution"), CStr(f.StepGrid.Rows(1).Tag)}))
        ' Valve 9 gone from the valve space, its item inserts nothing and says why.
        Dim seen = Messages(Sub()
                                ' Tag 2 deletes valve 9. Its Insert Row item stays but now only
                                ' shows the message, leaving row 0 and the count of 3 as they
                                ' were.
                                f.ValveContextMenu.Tag = 2
                                f.mnuDeleteValve.PerformClick()
                                GridClick(f, 0, 3)
                                f.mnuInsertRow.DropDownItems.Cast(Of ToolStripItem)().Single(Function(i) i.Text = "Valve 9").PerformClick()
                            End Sub)
        Assert.Equal({"Valve is not currently in project." & vbLf & vbCr & "A Valve must be added to the project before it can be used."}, seen)
        Assert.Equal({"", "Valve 9", "3"}, OnUi(Function() {"" & f.StepGrid.Rows(0).Tag, CStr(f.StepGrid.Rows(1).Tag), CStr(f.StepGrid.RowCount - 1)}))
        OnUi(Sub()
                 ' Each pass clicks row 1 and inserts a PAUSE there, so the rows become 5, PAUSE,
                 ' PAUSE, 9, 5.
                 For Each pause In {1, 2}
                     GridClick(f, 1, 3)
                     Main.ItemPause.PerformClick()
                 Next
             End Sub)
        Assert.Equal({"PAUSE", "PAUSE", "PAUSE"}, OnUi(Function() {CStr(f.StepGrid.Rows(1).Tag), Cell(f, 1, "colSolution"), CStr(f.StepGrid.Rows(2).Tag)}))
        ' A right click on one of two selected rows deletes both.
        OnUi(Sub()
                 f.StepGrid.ClearSelection()
                 f.StepGrid.Rows(1).Cells(3).Selected = True
                 f.StepGrid.Rows(2).Cells(3).Selected = True
                 ' The right click goes through the grid, so both rows stay selected. Delete Row
                 ' removes them and leaves 5, 9, 5.
                 GridMouse(f, 1, "colSolution", MouseButtons.Right)
                 f.mnuDeleteRow.PerformClick()
             End Sub)
        Assert.Equal({"5", "9", "5"}, OnUi(Function() Enumerable.Range(0, 3).Select(Function(i) Cell(f, i, "colValve")).ToArray()))

        ' Start and End marks toggle.
        OnUi(Sub()
                 GridClick(f, 1, 3)
                 ' Marks are stored as step numbers, so row 1 is StartStep 2 and row 2 is EndStep
                 ' 3, and each item's text turns to Remove. A second click clears both to 0.
                 f.mnuStartStep.PerformClick()
                 GridClick(f, 2, 3)
                 f.mnuEndStep.PerformClick()
             End Sub)
        Assert.Equal({"START", "END", "2", "3", "Remove Start Step", "Remove End Step"}, OnUi(Function() {CStr(f.StepGrid.Rows(1).Cells("colStep").Tag), CStr(f.StepGrid.Rows(2).Cells("colStep").Tag), CStr(f.seqData.StartStep), CStr(f.seqData.EndStep), f.mnuStartStep.Text, f.mnuEndStep.Text}))
        OnUi(Sub()
                 f.mnuStartStep.PerformClick()
                 f.mnuEndStep.PerformClick()
             End Sub)
        Assert.Equal({"", "", "0", "0"}, OnUi(Function() {CStr(f.StepGrid.Rows(1).Cells("colStep").Tag), CStr(f.StepGrid.Rows(2).Cells("colStep").Tag), CStr(f.seqData.StartStep), CStr(f.seqData.EndStep)}))

        ' Loops: by dragging in the Step column, then OK; edit; remove.
        OnUi(Sub()
                 ' A press in the Step column at row 0 and a release at row 1 set the loop range
                 ' and open the loop box. OK with count 3 stores LPStart 1, LPEnd 2 and colors the
                 ' Step cells of rows 1 and 2.
                 Handler(f, "StepGrid_CellMouseDown", f.StepGrid, New DataGridViewCellMouseEventArgs(0, 0, 5, 5, Mouse()))
                 Handler(f, "StepGrid_CellMouseUp", f.StepGrid, New DataGridViewCellMouseEventArgs(0, 1, 5, 5, Mouse()))
                 CType(Field(f, "txtLC"), TextBox).Text = "3"
                 CType(Field(f, "cmdOK"), Button).PerformClick()
             End Sub)
        Assert.Equal({"1", "2", "3", "LimeGreen", "LemonChiffon"}, OnUi(Function() {CStr(f.seqData.LPStart), CStr(f.seqData.LPEnd), CStr(f.seqData.LPCount), f.StepGrid.Rows(1).Cells("colStep").Style.BackColor.Name, f.StepGrid.Rows(2).Cells("colStep").Style.BackColor.Name}))
        ' Edit Loop fills the loop box with the stored count, start and end.
        OnUi(Sub() Menu(f, "mnuEditLoop").PerformClick())
        Assert.Equal({" 3", " 1", " 2"}, OnUi(Function() {CType(Field(f, "txtLC"), TextBox).Text, CType(Field(f, "txtLStart"), TextBox).Text, CType(Field(f, "txtLEnd"), TextBox).Text}))
        OnUi(Sub()
                 CType(Field(f, "Button1"), Button).PerformClick()
                 Menu(f, "mnuRemoveLoop").PerformClick()
                 ' Raising Opening after the removal shows Add Loop again, with all three loop
                 ' values back at 0.
                 Handler(f, "StepContextMenu_Opening", Field(f, "StepContextMenu"), New ComponentModel.CancelEventArgs())
             End Sub)
        Assert.Equal({"0", "0", "0", "True"}, OnUi(Function() {CStr(f.seqData.LPStart), CStr(f.seqData.LPEnd), CStr(f.seqData.LPCount), CStr(Menu(f, "mnuAddLoop").Available)}))

        ' Set Selected Cells to Same Value, Clear Column, Clear Row.
        OnUi(Sub()
                 f.StepGrid.Rows(0).Cells("colTime").Value = "50"
                 f.StepGrid.ClearSelection()
                 f.StepGrid.Rows(0).Cells("colTime").Selected = True
                 f.StepGrid.Rows(1).Cells("colTime").Selected = True
                 f.StepGrid.Rows(2).Cells("colTime").Selected = True
                 ' The right click on row 0 keeps the three colTime cells selected, and Set Rows
                 ' copies row 0's 50 into them.
                 GridMouse(f, 0, "colTime", MouseButtons.Right)
                 Menu(f, "mnuSetRows").PerformClick()
             End Sub)
        Assert.Equal({"50", "50", "50"}, OnUi(Function() Enumerable.Range(0, 3).Select(Function(i) Cell(f, i, "colTime")).ToArray()))
        ' Clear Column empties colTime in every row. Clear Row then empties only row 0, the
        ' clicked row, setting its pressure to 0 and leaving row 1's valve 9.
        OnUi(Sub() Menu(f, "ClearColumnToolStripMenuItem").PerformClick())
        Assert.Equal({"", "", ""}, OnUi(Function() Enumerable.Range(0, 3).Select(Function(i) Cell(f, i, "colTime")).ToArray()))
        OnUi(Sub() Menu(f, "ClearRowToolStripMenuItem").PerformClick())
        Assert.Equal({"", "", "0", "9"}, OnUi(Function() {Cell(f, 0, "colValve"), Cell(f, 0, "colSolution"), Cell(f, 0, "colPressure"), Cell(f, 1, "colValve")}))
    End Sub

    <Fact>
    Public Sub J27_Cells_SyncFlushAndAltZonesToggle()
        Fresh()
        Dim f = NewSequence()
        OnUi(Sub()
                 AddValve(f, 1, "One")
                 ClickValve(f, 1)
                 Handler(f, "lblFlush_MouseUp", Field(f, "lblFlush"), Mouse())
             End Sub)
        ' Raises a content click on the named column's cell, the event that toggles SYNC and
        ' FLUSH.
        Dim click = Sub(row As Integer, column As String) Handler(f, "StepGrid_CellContentClick", f.StepGrid, New DataGridViewCellEventArgs(f.StepGrid.Columns(column).Index, row))
        OnUi(Sub()
                 ' SYNC turns ON with a LimeGreen back color. FLUSH turns ON for the valve step
                 ' but stays OFF on the FLUSH step in row 1.
                 click(0, "colSYNC")
                 click(0, "colFLUSH")
                 click(1, "colFLUSH")
             End Sub)
        Assert.Equal({"ON", "LimeGreen", "ON", "OFF"}, OnUi(Function() {Cell(f, 0, "colSYNC"), f.StepGrid.Rows(0).Cells("colSYNC").Style.BackColor.Name, Cell(f, 0, "colFLUSH"), Cell(f, 1, "colFLUSH")}))
        OnUi(Sub()
                 click(0, "colSYNC")
                 click(0, "colFLUSH")
             End Sub)
        Assert.Equal({"OFF", "OFF"}, OnUi(Function() {Cell(f, 0, "colSYNC"), Cell(f, 0, "colFLUSH")}))

        ' The ALT cell's four zones are ALT1 (32), ALT2 (64), ALT3 (1) and ALT4 (2), all within the grid.
        Dim alt = OnUi(Function() f.StepGrid.Columns("colALT").Index)
        ' The ALT cell must end within the grid's client area for the zone clicks to land in it.
        Assert.True(OnUi(Function() f.StepGrid.GetCellDisplayRectangle(alt, 0, False).Right <= f.StepGrid.ClientSize.Width))
        Dim tags As New List(Of String)
        ' Each x hits one zone and toggles its bit: 5 adds 32, 15 adds 64 for 96, 30 adds 1 for
        ' 97, 40 adds 2 for 99, and 5 again clears 32, leaving 67.
        For Each x In {5, 15, 30, 40, 5}
            OnUi(Sub() Handler(f, "StepGrid_CellMouseDown", f.StepGrid, New DataGridViewCellMouseEventArgs(alt, 0, x, 5, Mouse(MouseButtons.Left, x, 5))))
            tags.Add(OnUi(Function() Trim(f.StepGrid.Rows(0).Cells("colALT").Tag)))
        Next
        Assert.Equal({"32", "96", "97", "99", "67"}, tags)
    End Sub

    <Fact>
    Public Sub J28_Units_ConvertTheShownValuesFromHeadersAndMenu()
        Fresh()
        Dim f = NewSequence()
        ' One step with time 1500 and pressure 5.00, and the same 5.00 as Main's set point.
        OnUi(Sub()
                 AddValve(f, 1, "One")
                 ClickValve(f, 1)
                 f.StepGrid.Rows(0).Cells("colTime").Value = "1500"
                 f.StepGrid.Rows(0).Cells("colPressure").Value = "5.00"
                 Main.TxtPressSet.Text = "5.00"
             End Sub)
        Dim header = Sub(column As String) Handler(f, "StepGrid_ColumnHeaderMouseClick", f.StepGrid, New DataGridViewCellMouseEventArgs(f.StepGrid.Columns(column).Index, -1, 5, 5, Mouse()))
        Dim times As New List(Of String)
        ' Each click on the time header steps the unit: 1500 ms becomes 1.50 s, then 0.025 min
        ' shown as 0.03, then 1500.00 ms. Getting 1500 and not 1800 back shows the conversion does
        ' not start from the rounded 0.03.
        For Each i In {1, 2, 3}
            OnUi(Sub() header("colTime"))
            times.Add(OnUi(Function() f.StepGrid.Columns("colTime").HeaderText & "=" & Cell(f, 0, "colTime")))
        Next
        Assert.Equal({"On Time (s)=1.50", "On Time (min)=0.03", "On Time (ms)=1500.00"}, times)
        ' Choosing seconds from the menu also sets Main.timeUnits.
        OnUi(Sub() Menu(f, "mnuSEC").PerformClick())
        Assert.Equal({"On Time (s)", "1.50", "SEC"}, OnUi(Function() {f.StepGrid.Columns("colTime").HeaderText, Cell(f, 0, "colTime"), Main.timeUnits}))

        ' The pressure header converts the cells and the main window's set point.
        OnUi(Sub() header("colPressure"))
        Assert.Equal({"Pressure (mmHg)", "258.57", "258.57", "(mmHg)", "mmHg"}, OnUi(Function() {f.StepGrid.Columns("colPressure").HeaderText, Cell(f, 0, "colPressure"), Main.TxtPressSet.Text, Main.lbl6.Text, Main.pressUnits}))
        ' kPa gives 5 × 6.895 = 34.47, and PSI brings back 5.00 in both places.
        OnUi(Sub() Menu(f, "mnuKPA").PerformClick())
        Assert.Equal({"34.47", "34.47", "kPa"}, OnUi(Function() {Cell(f, 0, "colPressure"), Main.TxtPressSet.Text, f.unitsPress}))
        OnUi(Sub() Menu(f, "mnuPSI").PerformClick())
        Assert.Equal({"5.00", "5.00", "(PSI)"}, OnUi(Function() {Cell(f, 0, "colPressure"), Main.TxtPressSet.Text, Main.lbl6.Text}))
        ' Puts Main's set point back to 0.00 because later tests share Main.
        OnUi(Sub() Main.TxtPressSet.Text = "0.00")
    End Sub
End Class
