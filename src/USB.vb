Option Explicit On
Imports CyUSB
Imports System.Delegate
Imports System.Threading
Imports System.Math

Module USB
    Public msgrslt As MsgBoxResult
    Public myDev As CyUSBDevice
    Public USBThread As Thread
    Public Progress As Single

    Public evHandler As New CyUSB.App_PnP_Callback(AddressOf PnP_Handler)
    Public usbDevices As New USBDeviceList(CyConst.DEVICES_CYUSB, evHandler)
    ''' <summary>
    ''' Blocks are 64 bytes and the last block sent is 145, so the highest index read is 64 * 145 +
    ''' 63 = 9343.
    ''' </summary>
    Public FlashBuffer(20000) As Byte
    Public startupMsgBox As Boolean = False
    Public startup As Boolean = False

    Public block As Integer = 0
    Public firmwareUpgrade As Boolean = False
    Public readSN As Boolean = False
    Public serialNumber As String = "0000000000"
    Public bufferIN(20) As Byte
    ''' <summary>
    ''' Normal commands send bytes 0 to 15; step downloads also send byte 16 as a data or end
    ''' marker.
    ''' </summary>
    Public bufferOUT(20) As Byte

    Public DownLoadData(500, 16) As Byte
    Public pressOffset As Integer = 0
    Public FWVersion(3) As Byte

    Public STATUS0 As Byte = 0
    Public STATUS1 As Byte = 0
    Public valves(4), TRIGGER As Byte, STEP_TIME As Long
    Public USB_Read As Boolean = False
    Public currentStep As Byte = 0
    Public currentLoop As Byte = 0
    Public iPressure As Integer
    Public testTRG, testIDLE As Byte
    Public bufferTest(16) As Byte

    Public sequenceEN As Boolean = False
    Public SEQIDLE As Byte = 0      ' 0 = Idle, 1 = Start Sequence
    Public readVN As Boolean = False

    Private StepCount As Byte = 0
    ''' <summary>
    ''' A value of -1 means no step download is running, so readInput treats incoming packets as
    ''' status.
    ''' </summary>
    Private downloadStepCount As Integer = -1
    Private LPCNT, LPSTART, LPEND As Byte

    Private checkSum As Byte

    Dim j, k As Integer

    Private testb(20) As Byte
    Private dataIN(64) As Byte
    Private dataOUT(64) As Byte

    Public PressMinimum As Integer = 0
    Public USBReadCount As Integer = 0
    Public msgEN As Boolean = True

    Public Sub startUSB()
        Dim tmp As Integer
        Dim retVal As Boolean

        tmp = usbDevices.Count
        If (tmp > 0) Then
            usbDevices.Add()
            ' Only the most recently listed device is checked against vendor 0x4D8, product 0x4.
            If (usbDevices(usbDevices.Count - 1).VendorID = &H4D8 AndAlso usbDevices(usbDevices.Count - 1).ProductID = &H4) Then
                myDev = usbDevices(&H4D8, &H4)
                bufferOUT(0) = &H7B
                bufferOUT(1) = &HC4
                ' The handshake goes out before the timeouts are set, so it uses the endpoint's
                ' existing timeout.
                retVal = myDev.BulkOutEndPt.XferData(bufferOUT, 2)
                'instrument connected at startup
                myDev.BulkOutEndPt.TimeOut = 3000
                myDev.BulkInEndPt.TimeOut = 3000
                ' A background thread does not keep the process alive after the main form closes.
                USBThread = New Thread(AddressOf readInput)
                USBThread.IsBackground = True
                USBThread.Start()

            End If
        End If
    End Sub

    Public Sub PnP_Handler(pnpEvent As System.IntPtr, hRemovedDevice As IntPtr)
        Dim tmp As Integer
        Dim retVal As Boolean

        If (pnpEvent = CyConst.DBT_DEVICEARRIVAL) Then
            usbDevices.Add()
            tmp = usbDevices.Count
            If (tmp > 0) Then
                If (usbDevices(usbDevices.Count - 1).VendorID = &H4D8 And usbDevices(usbDevices.Count - 1).ProductID = &H4) Then

                    myDev = usbDevices(&H4D8, &H4)
                    'instrument just connected to USB port
                    bufferOUT(0) = &H7B
                    bufferOUT(1) = &HC4
                    retVal = myDev.BulkOutEndPt.XferData(bufferOUT, 2)
                    ' Hot-plugged devices get 1000 ms timeouts, against 3000 ms when found at
                    ' startup.
                    myDev.BulkOutEndPt.TimeOut = 1000
                    myDev.BulkInEndPt.TimeOut = 1000
                    USBThread = New Thread(AddressOf readInput)
                    USBThread.IsBackground = True
                    USBThread.Start()
                End If
            End If
        ElseIf (pnpEvent = CyConst.DBT_DEVICEREMOVECOMPLETE) Then
            usbDevices.Remove(hRemovedDevice)
            If (myDev Is Nothing = False) Then
                If (Not USBThread Is Nothing) Then
                    ' Abort raises ThreadAbortException inside readInput, whose Catch ends the
                    ' thread.
                    USBThread.Abort()
                    USBThread = Nothing
                End If
            End If
        End If
    End Sub

    Public Sub initializeUSB()

        ' The class GUID is set before the list is rebuilt so the new list enumerates devices of
        ' that class; the new list reports plugging to PnP_Handler as the first one did.
        CyConst.SetClassGuid("{f1fa2f8f-1ce1-49aa-b267-03705c5b7fc2}")
        usbDevices = New USBDeviceList(CyConst.DEVICES_CYUSB, evHandler)
    End Sub

    ''' <summary>
    ''' Callers fill bufferOUT before calling; any transfer failure, including no device, is
    ''' ignored.
    ''' </summary>
    Public Sub sendOutput()
        Dim k As Integer
        Dim retValue As Boolean

        Try
            k = 16
            retValue = myDev.BulkOutEndPt.XferData(bufferOUT, k)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the reader thread and leaves its loop only through an exception. The Static values
    ''' persist across thread restarts after a reconnect.
    ''' </summary>
    Private Sub readInput()
        Static startPos As Integer
        Static echoesMatched As Boolean = True
        Static blockVerified As Boolean = True
        Dim retVal As Boolean
        Dim k As Integer

        Try

            While (1)

                retVal = myDev.BulkInEndPt.XferData(bufferIN, 18)
                'one second time out-----------------------------------------------------------------
                'will not pop up error message when firmware is being upgrading firmwareUpgrade = TRUE
                ' or the start up firmware upgrading prompting message is on msgEN = TRUE
                If (retVal) Then
                    ' Re-armed on every good read, so the lost-device message appears once per
                    ' outage.
                    msgEN = True
                    If (Not firmwareUpgrade) Then
                        If (downloadStepCount = -1) Then
                            valves(0) = bufferIN(0)
                            valves(1) = bufferIN(1)
                            valves(2) = bufferIN(2)
                            valves(3) = bufferIN(3)
                            valves(4) = bufferIN(4)
                            STATUS0 = bufferIN(5)
                            STATUS1 = bufferIN(6)
                            ' Pressure is little-endian; bytes 0x34, 0x02 give 52 + 512 = 564.
                            iPressure = bufferIN(7) + 256 * bufferIN(8)

                            currentStep = bufferIN(9)
                            currentLoop = bufferIN(10)
                            TRIGGER = bufferIN(11)
                            ' PressMinimum is the mean of the first ten readings plus one: a sum
                            ' of 5000 gives 501. USBReadCount ends at 11, so the division runs
                            ' once.
                            If (USBReadCount < 10) Then
                                PressMinimum += iPressure
                                USBReadCount += 1
                            End If
                            If (USBReadCount = 10) Then
                                USBReadCount += 1
                                PressMinimum = CInt(PressMinimum / 10 + 1)
                            End If

                            If (readSN = True) Then
                                readSN = False
                                serialNumber = ""
                                For k = 1 To 10
                                    serialNumber = serialNumber & Chr(bufferIN(k))
                                Next k

                                'firmware uploading ------------------------------------------------------------------------------
                            End If
                        ElseIf (downloadStepCount >= 0) Then
                            If bufferIN(0) = &H20 Then
                                bufferIN(0) = 0
                                ' The first acknowledgement answers the header and is not checked.
                                ' Each later one echoes bytes 1 to 14 of the step just sent; any
                                ' mismatch fails the whole download.
                                If (downloadStepCount < StepCount) Then
                                    For k = 1 To 14
                                        If (DownLoadData(StepCount - downloadStepCount, k) <> bufferIN(k)) Then
                                            echoesMatched = False
                                        End If
                                    Next k

                                    'sending the data string for the next step
                                End If
                                ' With 3 steps: header ack sends row 1, then acks send rows 2 and
                                ' 3, and the last ack sends the 0xFF end marker in byte 16.
                                If downloadStepCount = 0 Then
                                    bufferOUT(16) = &HFF
                                Else
                                    ' Byte 15 is the XOR of bytes 0 to 14; byte 16 = 0 marks a
                                    ' data packet.
                                    checkSum = 0
                                    bufferOUT(16) = 0
                                    For k = 0 To 14
                                        bufferOUT(k) = DownLoadData(StepCount - downloadStepCount + 1, k)
                                        checkSum = checkSum Xor bufferOUT(k)

                                    Next k
                                    bufferOUT(15) = checkSum
                                End If
                                downloadStepCount -= 1
                                If (downloadStepCount = -1) Then
                                    ' The sequence is enabled only if every echo matched;
                                    ' echoesMatched is reset for the next download.
                                    sequenceEN = echoesMatched
                                    echoesMatched = True
                                End If

                                retVal = myDev.BulkOutEndPt.XferData(bufferOUT, 17)
                            End If
                        End If
                    Else
                        'firmware upgrading part of the software -----------------------------------------------------------------------------
                        If (bufferIN(0) = &HD6) And (bufferIN(1) = &H33) Then 'This part of the code downloads 64 bytes of the firmware to EC040 RAM bank and then erase/write/checks it to the ES053 flash "- - - - -->

                            For k = 0 To 63
                                dataOUT(k) = FlashBuffer(64 * block + k)  'This array defines what data to be sent to EC040 RAM bank. 
                            Next k

                            retVal = myDev.BulkOutEndPt.XferData(dataOUT, 64)  'first 64 bytes of the 8K bytes of firmware are sent to EC040 
                            ' Readback for this block fills dataIN from position 0.
                            startPos = 0
                            bufferIN(0) = 0
                            bufferIN(1) = 0
                        ElseIf (bufferIN(0) = &H27) And (bufferIN(1) = &HB4) Then 'This part of the code reads the differences between RAM bank of EC040 witht that of ES053 flash. 

                            ' Each readback packet carries 16 bytes at offsets 2 to 17, so four
                            ' packets complete the 64-byte block.
                            For k = 0 To 15
                                dataIN(startPos + k) = bufferIN(k + 2)
                            Next
                            retVal = myDev.BulkOutEndPt.XferData(dataOUT, 2)
                            startPos += 16

                            If (startPos = &H40) Then
                                blockVerified = True
                                For k = 0 To 63  'after 64 bytes are received in buffer, the file starting at the block position is loaded from splash screen and compared.
                                    If (dataIN(k) <> FlashBuffer(64 * block + k)) Then
                                        blockVerified = False
                                        Exit For   'If compared data read from the flash is not the same age, then the progress bar freezes (system will be reset by the end of the download)
                                    End If
                                Next
                                ' block advances only when the comparison passes; otherwise the
                                ' next data request sends the same block again.
                                If (blockVerified) Then
                                    block += 1

                                End If
                            End If

                            bufferIN(0) = 0
                            bufferIN(1) = 0
                        ElseIf bufferIN(0) = &HF8 And bufferIN(1) = &H83 Then 'Next 64 bytes are re-loaded if not "ready-confirmation" is transmitted from the microcontroller. 
                            ' Blocks 0 to 145 are written before the reset command is sent.
                            If (block > 145) Then
                                dataOUT(0) = &HC3   'command for device reset from usb driver
                                dataOUT(1) = &H6B
                                firmwareUpgrade = False
                                block = 0
                                Progress = 300
                            Else
                                dataOUT(0) = &H74
                                dataOUT(1) = &H9F
                                ' The bar follows the blocks written, 0.67 each, so a block
                                ' written again does not move it past the end.
                                Progress = 0.67 * block
                            End If
                            retVal = myDev.BulkOutEndPt.XferData(dataOUT, 2)
                            bufferIN(0) = 0      ' first byte contains the command
                            bufferIN(1) = 0
                        End If
                    End If
                ElseIf (msgEN) Then
                    msgEN = False
                    ' MsgBox blocks this thread, so no reads happen until OK is clicked.
                    msgrslt = MsgBox("Device Lost Responding. Power off the Device and Power on to Restart the Device and then Click OK")
                End If

            End While

            'program execution does not reach here (see catch)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' downloadStepCount is set before the header is sent, so the reader treats the next 0x20 reply
    ''' as the header acknowledgement.
    ''' </summary>
    Sub startDownload(ByVal Steps As Byte, ByVal StartStep As Byte, ByVal EndStep As Byte, ByVal LoopCnt As Byte, ByVal LoopStart As Byte, ByVal LoopEnd As Byte)
        Dim tmp As Integer
        Dim holdVolt As Single

        StepCount = Steps
        downloadStepCount = StepCount
        bufferOUT(0) = 7
        bufferOUT(1) = Steps
        bufferOUT(2) = LoopCnt
        bufferOUT(3) = LoopStart
        bufferOUT(4) = LoopEnd
        bufferOUT(5) = StartStep
        ' Zero start or end steps mean the first or last step.
        If StartStep = 0 Then
            bufferOUT(5) = 1
        End If

        bufferOUT(6) = EndStep
        If EndStep = 0 Then
            bufferOUT(6) = Steps
        End If

        ' Flush time is sent low byte first; 1000 gives 232 and 3.
        tmp = My.Settings.setFlushTime Mod 256
        bufferOUT(7) = tmp
        bufferOUT(8) = Int(My.Settings.setFlushTime / 256)
        holdVolt = calculateVolt(My.Settings.setHoldVolt)

        'Sequence holding voltage default to 0 (PRESSURE_DOWN) (Flushing / Trap Hold)
        bufferOUT(9) = CByte(holdVolt)

        'Idle direction Not Use
        bufferOUT(10) = SEQIDLE

        ' Unlike sendOutput, a failed transfer here is reported to the user.
        Try
            myDev.BulkOutEndPt.XferData(bufferOUT, 16)
        Catch
            MsgBox("No device is detected. Please check device USB and power cables.", MsgBoxStyle.Exclamation)
        End Try

    End Sub

End Module
