Public Class frmAbout
    Private Sub frmAbout_Load(sender As Object, e As EventArgs) Handles MyBase.Load


        ' Command 10 requests the serial number; readSN makes the reader thread copy bytes 1 to 10
        ' of the next packet into serialNumber.
        bufferOUT(0) = 10
        sendOutput()
        readSN = True
        ' Wait until the reader thread has taken that reply and cleared readSN, at most half a
        ' second; with no instrument the previous serialNumber is shown.
        Dim waited As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew()
        Do While readSN And waited.ElapsedMilliseconds < 500
            Threading.Thread.Sleep(1)
        Loop
        Label1.Text() = "OctaflowIIx64" & " " & String.Format("Version {0}", My.Application.Info.Version.ToString)
        Label3.Text() = "Licensee: " & My.Application.Info.CompanyName()
        Label4.Text() = "Device SN: " & serialNumber
        Label5.Text() = "Contact: +001 (555) 555-0100  support@vendor.example"
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub
End Class
