' Shows firmware-upgrade progress while the USB reader thread writes the flash. Opening the form
' resets the shared Progress and block, sets firmwareUpgrade so readInput takes its upgrade
' branch, and sends the start command; Timer1 then polls Progress.
Option Explicit On
Imports System.Math
''' <summary>
''' Progress bar for upgrading firmware
''' </summary>
''' <remarks></remarks>
Public Class frmMsgBox
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        ' readInput sets Progress to 0.67 per verified block (at most 0.67 * 145 = 97.15), then to
        ' 300 once block passes 145, so 200 or more means finished.
        If (Progress < 200) Then
            pb1.Value = CInt(Progress)
            Label1.Text = "Firmware upgrading ... " & Format(Progress, "#0") & "%"
        Else
            Label1.Text = ("Firmware has been successfully upgraded.")
            Label1.ForeColor = System.Drawing.Color.Green
            cmdOK.Enabled = True
        End If

    End Sub

    Private Sub frmMsgBox_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Timer1.Enabled = False
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Close()
    End Sub

    Private Sub frmMsgBox_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        Progress = 0
        Timer1.Enabled = True
        firmwareUpgrade = True
        block = 0
        ' sendOutput sends 16 bytes and swallows errors; the startup path writes two bytes
        ' directly, so a missing device throws here.
        If Not (startup) Then
            bufferOUT(0) = 9
            sendOutput()
        Else
            bufferOUT(0) = &H50
            bufferOUT(1) = &H2B
            myDev.BulkOutEndPt.XferData(bufferOUT, 2)
        End If
        USB.startup = False
    End Sub
End Class
