Partial Public Class ValveSequenceForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Paints the valve space (MainSplitter.Panel1) through the double buffer: the background, then
    ''' for each valve its reservoir picture, its number centred on the point that
    ''' MainSplitter_Panel1_MouseUp hit-tests and its solution under the number. The valve of the
    ''' step that runs is filled with brhFluid.
    ''' </summary>
    Sub drawPS()
        Dim panel As SplitterPanel = MainSplitter.Panel1
        If panel.ClientSize.Width < 1 Or panel.ClientSize.Height < 1 Then Exit Sub
        If _psBitmap Is Nothing OrElse _psBitmap.Size <> panel.ClientSize Then
            _psBitmap = New Bitmap(panel.ClientSize.Width, panel.ClientSize.Height)
            _psGraphics = Graphics.FromImage(_psBitmap)
            _psGraphicsBuffer = panel.CreateGraphics
        End If

        _psGraphics.FillRectangle(_gradientBrush, 0, 0, _psBitmap.Width, _psBitmap.Height)
        Dim count As Integer = If(valves(0) Is Nothing, 0, valves(0).Number)

        Dim runningValve As Integer = -1
        If USB.currentStep > 0 And USB.currentStep < StepGrid.RowCount Then runningValve = Val(StepGrid.Rows(USB.currentStep - 1).Cells("colValve").Value)

        Dim numberHeight As Integer = TextRenderer.MeasureText("H", _valveNumberFont).Height
        Dim valveY As Integer = vnTOP + 30 + numberHeight / 2
        Dim valveX As Integer
        Dim centre As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
        vnPOS = _valveNumberOffset - DetailSplitter.Panel1.ClientSize.Width * ValveScrollBar.Value / 100
        For i = 1 To count
            Select Case valves(i).Syringe
                Case 5, 10, 20, 30, 60
                    valveX = vnPOS + StatusLabel.Width / 2
                    vnPOS += StatusLabel.Width
                    Dim picture As New Rectangle(valveX - StatusLabel.Width / 2, vnTOP, StatusLabel.Width, StatusLabel.Height)
                    If StatusLabel.Image IsNot Nothing Then _psGraphics.DrawImage(StatusLabel.Image, picture)
                    If valves(i).Number = runningValve Then _psGraphics.FillRectangle(brhFluid, picture)
                    _psGraphics.DrawString(valves(i).Number, _valveNumberFont, _grayBrush, valveX, valveY, centre)
                    _psGraphics.DrawString(valves(i).Solution, _mainLabelFont, _grayBrush, valveX, valveY + numberHeight, centre)
            End Select
            vnPOS += vnSPACE
        Next

        _psGraphicsBuffer.DrawImage(_psBitmap, 0, 0)
        panel.BackgroundImage = _psBitmap
    End Sub

    ''' <summary>
    ''' Offers the number box for one more valve where it will be drawn; its Tag carries the
    ''' solution that addValve gives the valve once Enter is pressed (ValveNumberBox_KeyDown).
    ''' </summary>
    Sub drawValve(solution As String)
        Dim next0 As Integer = _valveNumberOffset - DetailSplitter.Panel1.ClientSize.Width * ValveScrollBar.Value / 100 + valves(0).Number * (StatusLabel.Width + vnSPACE)
        ValveNumberBox.Tag = solution
        ValveNumberBox.Left = next0 + (StatusLabel.Width - ValveNumberBox.Width) / 2
        ValveNumberBox.Top = vnTOP + 30
        ValveNumberBox.Visible = True
        ValveNumberBox.BringToFront()
        ValveNumberBox.Focus()
        ValveNumberBox.SelectAll()
    End Sub
End Class
