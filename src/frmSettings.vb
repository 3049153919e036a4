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
    ''' A bad number makes CSng or CInt throw, so the form stays open. Settings assigned before that
    ''' line keep their new values.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click

        Try

            My.Settings.setPressUnits = cmbPressure.Text 'psi, mbar, mm Hg, kPa

            Select Case cmbTime.Text

                Case "Milliseconds"
                    My.Settings.setTimeUnits = "MS"

                Case "Seconds"
                    My.Settings.setTimeUnits = "SEC"

                Case "Minutes"
                    My.Settings.setTimeUnits = "MIN"

            End Select

            ' Pressure is always stored in PSI whatever unit is shown. Val gives 0 for text that
            ' is not a number.
            My.Settings.setPressure = convertPress(Val(txtPress.Text), cmbPressure.Text, "PSI")

            My.Settings.setHoldVolt = CSng(txtHV.Text)

            My.Settings.setSpikeVolt = CSng(txtSV.Text)

            ' CInt rounds halves to even, so "2.5" becomes 2.
            My.Settings.setSpikeTime = CInt(txtST.Text)

            My.Settings.setFlushTime = CInt(txtFT.Text)

            My.Settings.setDisplayMode = chkDM.Checked

            Me.Close()

        Catch

        End Try


    End Sub

    Private Sub cmbPressure_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPressure.SelectedIndexChanged
        ' Convert from the unit the box showed before, then record the new unit. Updating
        ' pressUnits first would make this a same-unit conversion.
        txtPress.Text = Format(convertPress(Val(txtPress.Text), pressUnits, cmbPressure.Text), "#0.00")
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
