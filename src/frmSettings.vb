Public Class frmSettings

    'Unit the pressure box currently shows
    Private pressUnits As String = My.Settings.setPressUnits

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click


        Me.Close() 'Close the prjct settings form

    End Sub

    Private Sub frmSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim timeunits As String

        cmbPressure.Text = My.Settings.setPressUnits

        timeunits = My.Settings.setTimeUnits

        ' Any other stored value leaves the designer default, Milliseconds.
        Select Case timeunits

            Case "MS"
                cmbTime.Text = "Milliseconds"

            Case "SEC"
                cmbTime.Text = "Seconds"

            Case "MIN"
                cmbTime.Text = "Minutes"

        End Select

        txtPress.Text = Format(convertPress(My.Settings.setPressure, "PSI", My.Settings.setPressUnits), "#0.00")

        txtHV.Text = My.Settings.setHoldVolt

        txtSV.Text = My.Settings.setSpikeVolt

        txtST.Text = My.Settings.setSpikeTime

        txtFT.Text = My.Settings.setFlushTime

        If My.Settings.setFlushTime = 0 Then
            txtFT.Text = 1
        Else
            txtFT.Text = My.Settings.setFlushTime
        End If

        If My.Settings.setDisplayMode = True Then
            chkDM.Checked = True
        Else
            chkDM.Checked = False
        End If

    End Sub

    ''' <summary>
    ''' The numbers are read first: one that is not a number is reported, the form stays open and no
    ''' setting changes.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click

        Try
            Dim holdVolt As Single = CSng(txtHV.Text), spikeVolt As Single = CSng(txtSV.Text)
            ' CInt rounds halves to even, so "2.5" becomes 2.
            Dim spikeTime As Integer = CInt(txtST.Text), flushTime As Integer = CInt(txtFT.Text)

            My.Settings.setPressUnits = cmbPressure.Text 'psi, mbar, mm Hg, kPa

            Select Case cmbTime.Text

                Case "Milliseconds"
                    My.Settings.setTimeUnits = "MS"

                Case "Seconds"
                    My.Settings.setTimeUnits = "SEC"

                Case "Minutes"
                    My.Settings.setTimeUnits = "MIN"

            End Select

            ' Pressure is always stored in PSI whatever unit is shown. The box is read in the
            ' culture it was written in, and text that is not a number gives 0.
            My.Settings.setPressure = convertPress(If(IsNumeric(txtPress.Text), CSng(txtPress.Text), 0), cmbPressure.Text, "PSI")

            My.Settings.setHoldVolt = holdVolt

            My.Settings.setSpikeVolt = spikeVolt

            My.Settings.setSpikeTime = spikeTime

            My.Settings.setFlushTime = flushTime

            My.Settings.setDisplayMode = chkDM.Checked

            Me.Close()

        Catch
            MsgBox("Check voltage and time values." & vbNewLine & "Voltages and times must be numbers.", MsgBoxStyle.Information, "Octaflow")
        End Try


    End Sub

    Private Sub cmbPressure_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPressure.SelectedIndexChanged
        ' Convert from the unit the box showed before, then record the new unit. Updating
        ' pressUnits first would make this a same-unit conversion.
        txtPress.Text = Format(convertPress(If(IsNumeric(txtPress.Text), CSng(txtPress.Text), 0), pressUnits, cmbPressure.Text), "#0.00")
        pressUnits = cmbPressure.Text
    End Sub

    Private Sub txtFT_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFT.TextChanged
        Try
            ' Text that is not a number throws here and is ignored, so an empty box stays empty.
            If txtFT.Text = 0 Then
                txtFT.Text = 1
            End If
        Catch

        End Try
    End Sub

End Class
