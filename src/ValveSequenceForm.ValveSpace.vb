' Handles the mouse, paint, resize, close and focus events for the valve area of the sequence
' form. On mouse-up over the upper panel, it rebuilds each valve's on-screen position from the
' scroll offset and the per-valve widths to find which valve was hit. A left click on a valve
' appends a step row built from that valve, and a right click opens the context menu. Painting
' moves pnlR and then calls drawGrid, while resizing recreates the bitmap and graphics used for
' double buffering. Closing clears Form1's unit-change flags, and gaining focus records this form
' in Form1.frmPMActive.
Partial Public Class ValveSequenceForm
    Inherits System.Windows.Forms.Form

    Private Sub MainSplitter_Panel1_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MainSplitter.Panel1.MouseUp

        Dim f As Integer = 0

        'find out which buttons is clicked...f is index valves
        Dim halfHeight As Integer = TextRenderer.MeasureText("H", _valveNumberFont).Height / 2
        Dim valveX As Integer
        Dim valveY As Integer

        ' The layout start moves left by a percentage of the panel width set by the scrollbar; for
        ' example, a width of 800 with Value 25 gives _valveNumberOffset - 200.
        vnPOS = _valveNumberOffset - DetailSplitter.Panel1.ClientSize.Width * ValveScrollBar.Value / 100
        ' Valves are numbered from 1, and valves(0).Number holds the count, so the loop covers
        ' every valve in drawing order.
        For i = 1 To valves(0).Number
            ' Every valve centre sits at the same height: vnTOP + 30 + half a text line.
            valveY = vnTOP + 30 + TextRenderer.MeasureText("H", _valveNumberFont).Height / 2
            ' Each of the five listed sizes takes one StatusLabel width; any other Syringe value
            ' keeps the previous valveX and advances by vnSPACE alone.
            Select Case valves(i).Syringe
                Case 5
                    valveX = vnPOS + StatusLabel.Width / 2
                    vnPOS += StatusLabel.Width
                Case 10
                    valveX = vnPOS + StatusLabel.Width / 2
                    vnPOS += StatusLabel.Width
                Case 20
                    valveX = vnPOS + StatusLabel.Width / 2
                    vnPOS += StatusLabel.Width
                Case 30
                    valveX = vnPOS + StatusLabel.Width / 2
                    vnPOS += StatusLabel.Width
                Case 60
                    valveX = vnPOS + StatusLabel.Width / 2
                    vnPOS += StatusLabel.Width
            End Select
            vnPOS += vnSPACE
            ' The hit box is halfHeight either side of the valve centre across and 3 * halfHeight up
            ' and down, so the label below the valve also counts.
            If Math.Abs(e.X - valveX) < halfHeight And Math.Abs(e.Y - valveY) < 3 * halfHeight Then
                ' The first valve hit wins because of Exit For, and f stays 0 when the click
                ' misses every valve.
                f = i

                ' The properties box keeps the hit valve's index in its Tag.
                ValvePropertiesBox.Tag = f
                Select Case valves(i).Syringe
                    Case 5
                        cmbVP.SelectedText = "5 mL"
                        cmbVP.Text = "5 mL"
                    Case 10
                        cmbVP.SelectedText = "10 mL"
                        cmbVP.Text = "10 mL"
                    Case 20
                        cmbVP.SelectedText = "20 mL"
                        cmbVP.Text = "20 mL"
                    Case 30
                        cmbVP.SelectedText = "30 mL"
                        cmbVP.Text = "30 mL"
                    Case 60
                        cmbVP.SelectedText = "60 mL"
                        cmbVP.Text = "60 mL"
                End Select
                Exit For
            End If
        Next

        ' Code below runs only when a valve was hit.
        If f > 0 Then
            'Right click
            If e.Button = MouseButtons.Right Then
                'Y: get the location of the label
                If e.Y > valveY Then
                    ' A right click below the valve centre, on its label, shows the valve-specific
                    ' menu items; a right click above the centre only sets rowInsert.
                    mnuDeleteValve.Visible = True
                    DeleteValveSeparator.Visible = True
                    mnuProperties.Visible = True
                    'show menu
                    ValveContextMenu.Tag = f
                    ValveContextMenu.Show(MainSplitter.Panel1.PointToScreen(New Point(e.X - 10, e.Y - 10)))
                Else
                    rowInsert = "VALVE"
                End If
            End If
            'Left click
            If e.Button = MouseButtons.Left Then
                ' A valve whose solution is empty or "Unknown" cannot become a step.
                If valves(f).Solution = "" Or valves(f).Solution = "Unknown" Then
                    MsgBox("Can not add a valve with an unkown solution to sequence.", , Me.Modal)
                    Exit Sub
                End If
                If StepGrid.RowCount <= NUMBER_OF_ROWS_TO_ALLOW Then
                    ' The step number is the RowCount before the add, and the pressure is
                    ' converted from PSI into unitsPress and formatted to two decimals.
                    Call StepGrid.Rows.Add(StepGrid.RowCount, "OFF", valves(f).Number, valves(f).Solution, "", Format$(Calculations.convertPress(valves(f).Pressure, "PSI", unitsPress), "#0.00"), "", valves(f).SpikeVolt, valves(f).SpikeTime, "OFF")

                    'select and ALT
                    StepGrid.Rows(StepGrid.RowCount - 2).Cells("colALT").Value = AltImageList.Images(0)
                    'Use tag value as auto value for next row
                    StepGrid.Rows(StepGrid.RowCount - 2).Cells("colALT").Tag = "0"

                    ' Scrolls so that the last row is in view.
                    StepGrid.FirstDisplayedScrollingRowIndex = StepGrid.RowCount - 1
                Else
                    MsgBox("Reach to the maximum sequence steps (254).", , Me.Modal)
                End If
            End If
        Else
            'nothing is selected

            mnuDeleteValve.Visible = False
            ' A click on empty space hides the delete and properties items and tags the menu with
            ' 0.
            DeleteValveSeparator.Visible = False
            mnuProperties.Visible = False

            'Show menu
            ValveContextMenu.Tag = f
            ValveContextMenu.Show(MainSplitter.Panel1.PointToScreen(New Point(e.X - 10, e.Y - 10)))
        End If
    End Sub

    Private Sub MainSplitter_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles MainSplitter.Paint
        ' Keeps pnlR 10 pixels inside Panel1's right edge before the grid is redrawn.
        pnlR.Left = MainSplitter.Panel1.Width - pnlR.Width - 10

        Call drawGrid()
    End Sub

    Private Sub MainSplitter_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles MainSplitter.PreviewKeyDown

    End Sub

    Private Sub MainSplitter_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MainSplitter.Resize
        'for double buffer
        _psBitmap = New Bitmap(MainSplitter.Panel1.ClientSize.Width, MainSplitter.Panel1.ClientSize.Height)
        _psGraphics = Graphics.FromImage(_psBitmap)

        ' Fetches the panel's graphics again so that it matches the resized panel.
        _psGraphicsBuffer = MainSplitter.Panel1.CreateGraphics
    End Sub

    Private Sub ValveSequenceForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Clears the unit-change flags on Form1 when this form closes.
        Form1.changePressUnits = False
        Form1.changeTimeUnits = False
    End Sub

    Private Sub ValveSequenceForm_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        ' Marks this form as the active one on Form1.
        Form1.frmPMActive = Me
    End Sub

    Private Sub ValveSequenceForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

    End Sub
End Class
