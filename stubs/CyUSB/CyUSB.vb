' Replacement for the instrument's USB driver library, which can't be had here, with only the
' members that USB.vb calls, and behind it a plain stand-in instrument (not the real device).
'
' The stand-in is there only while the environment variable OCTAFLOW_STANDIN names a folder that
' holds a file named "attached"; without it no device is listed. Each OUT transfer adds a line of
' hex bytes to "sent.log" in that folder. While a file named "silent" is there as well, the
' instrument takes OUT transfers but answers no IN transfer; while a file named "garbled" is there,
' it echoes downloaded steps with their byte 1 inverted and reads firmware blocks back with their
' first byte inverted; while a file named "slow" is there, it takes 50 ms instead of 1 ms to
' answer a command. Its answers are computed from what the program sends: status, download
' echoes, the run of the downloaded steps, the serial number and the firmware block exchange.

Public Delegate Sub App_PnP_Callback(pnpEvent As IntPtr, hRemovedDevice As IntPtr)

Public Class CyConst
    Public Const DEVICES_CYUSB As Byte = 1
    Public Shared ReadOnly DBT_DEVICEARRIVAL As IntPtr = New IntPtr(&H8000)
    Public Shared ReadOnly DBT_DEVICEREMOVECOMPLETE As IntPtr = New IntPtr(&H8004)
    Private Shared classGuid As Guid

    Public Shared Sub SetClassGuid(guid As String)
        classGuid = New Guid(guid)
    End Sub
End Class

Public Class USBDeviceList
    Private ReadOnly devices As New List(Of CyUSBDevice)
    ' The list made last: only it reports plugging, as a program holds one list at a time.
    Private Shared newest As USBDeviceList

    Public Sub New(deviceMask As Byte)
        newest = Me
        Add()
    End Sub

    ''' <summary>While this is the newest list, creating or deleting "attached" calls the callback.</summary>
    Public Sub New(deviceMask As Byte, callback As App_PnP_Callback)
        Me.New(deviceMask)
        Dim watcher As New Thread(Sub()
                                      Dim was As Boolean = StandIn.Attached
                                      Do
                                          Thread.Sleep(250)
                                          Dim now As Boolean = StandIn.Attached
                                          If now <> was AndAlso newest Is Me Then
                                              was = now
                                              callback(If(now, CyConst.DBT_DEVICEARRIVAL, CyConst.DBT_DEVICEREMOVECOMPLETE), New IntPtr(1))
                                          End If
                                      Loop While newest Is Me
                                  End Sub)
        watcher.IsBackground = True
        watcher.Start()
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return devices.Count
        End Get
    End Property

    ''' <summary>Takes up the attached instrument if it is not listed yet.</summary>
    Public Sub Add()
        If StandIn.Attached AndAlso devices.Count = 0 Then devices.Add(New CyUSBDevice())
    End Sub

    Public Sub Remove(hDevice As IntPtr)
        If Not StandIn.Attached Then devices.Clear()
    End Sub

    Default Public ReadOnly Property Item(index As Integer) As CyUSBDevice
        Get
            Return devices(index)
        End Get
    End Property

    Default Public ReadOnly Property Item(vendorID As Integer, productID As Integer) As CyUSBDevice
        Get
            Return devices.Find(Function(d) d.VendorID = vendorID AndAlso d.ProductID = productID)
        End Get
    End Property
End Class

Public Class CyUSBDevice
    Implements IDisposable

    Public ReadOnly Property VendorID As Integer = &H4D8
    Public ReadOnly Property ProductID As Integer = &H4
    Public ReadOnly Property BulkOutEndPt As New CyBulkEndPoint(False)
    Public ReadOnly Property BulkInEndPt As New CyBulkEndPoint(True)

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class

Public Class CyBulkEndPoint
    Private ReadOnly isIn As Boolean
    Public Property TimeOut As Integer = 10000

    Friend Sub New(isIn As Boolean)
        Me.isIn = isIn
    End Sub

    Public Function XferData(buf As Byte(), len As Integer) As Boolean
        If isIn Then Return StandIn.Receive(buf, TimeOut)
        Return StandIn.Send(buf, len)
    End Function
End Class

''' <summary>The stand-in instrument: one per process, so its state outlives a re-plug.</summary>
Friend Module StandIn
    Private ReadOnly gate As New Object
    Private ReadOnly replies As New Queue(Of Byte())
    Private ReadOnly valveBytes(4) As Byte
    Private status0, status1, runningStep As Byte
    Private pressure As Integer
    Private serial As Byte() = Text.Encoding.ASCII.GetBytes("0000000000")
    Private ReadOnly steps As New List(Of Byte())
    Private startStep, endStep As Integer
    Private runner As Thread
    Private runGeneration As Integer
    ' -1: no firmware block pending; 0 to 4: two-byte transfers seen since the last block.
    Private firmwareStage As Integer = -1
    Private firmwareBlock As Byte()

    Private ReadOnly Property Folder As String
        Get
            Return Environment.GetEnvironmentVariable("OCTAFLOW_STANDIN")
        End Get
    End Property

    Friend ReadOnly Property Attached As Boolean
        Get
            Return Not String.IsNullOrEmpty(Folder) AndAlso File.Exists(Path.Combine(Folder, "attached"))
        End Get
    End Property

    Private ReadOnly Property Silent As Boolean
        Get
            Return File.Exists(Path.Combine(Folder, "silent"))
        End Get
    End Property

    Friend Function Send(buf As Byte(), len As Integer) As Boolean
        If Not Attached Then Return False
        Dim packet(len - 1) As Byte
        Array.Copy(buf, packet, len)
        SyncLock gate
            File.AppendAllText(Path.Combine(Folder, "sent.log"), BitConverter.ToString(packet).Replace("-", " ") & Environment.NewLine)
            Handle(packet)
            Monitor.PulseAll(gate)
        End SyncLock
        Return True
    End Function

    Friend Function Receive(buf As Byte(), timeOut As Integer) As Boolean
        If Not Attached OrElse Silent Then
            Thread.Sleep(timeOut)
            Return False
        End If
        Dim answering As Boolean
        SyncLock gate
            If replies.Count = 0 Then Monitor.Wait(gate, 100)
            answering = replies.Count > 0
        End SyncLock
        ' A device takes a moment to answer.
        If answering Then Thread.Sleep(If(File.Exists(Path.Combine(Folder, "slow")), 50, 1))
        SyncLock gate
            Dim packet As Byte() = If(replies.Count > 0, replies.Dequeue(), StatusPacket())
            Array.Clear(buf, 0, buf.Length)
            Array.Copy(packet, buf, Math.Min(packet.Length, buf.Length))
        End SyncLock
        Return True
    End Function

    Private Function StatusPacket() As Byte()
        Dim p(17) As Byte
        Array.Copy(valveBytes, p, 5)
        p(5) = status0
        p(6) = status1
        p(7) = CByte(pressure Mod 256)
        p(8) = CByte(pressure \ 256)
        p(9) = runningStep
        p(10) = 1
        p(11) = 0
        Return p
    End Function

    Private Sub Reply(ParamArray bytes As Byte())
        replies.Enqueue(bytes)
    End Sub

    Private Sub Handle(p As Byte())
        If firmwareStage >= 0 OrElse (p.Length = 64 AndAlso firmwareBlock IsNot Nothing) Then
            FirmwareExchange(p)
            Return
        End If
        If p.Length = 17 Then
            ' Download step packets; byte 16 &HFF ends the download with no answer.
            If p(16) = 0 Then
                steps.Add(p)
                Dim echo(14) As Byte
                echo(0) = &H20
                Array.Copy(p, 1, echo, 1, 14)
                If File.Exists(Path.Combine(Folder, "garbled")) Then echo(1) = CByte(echo(1) Xor &HFF)
                Reply(echo)
            End If
            Return
        End If
        If p.Length = 2 AndAlso p(0) = &H50 AndAlso p(1) = &H2B Then
            StartFirmware()
            Return
        End If
        If p.Length < 16 Then Return
        Select Case p(0)
            Case 1
                status1 = p(2)
                SetRunning(p(1))
            Case 2
                Array.Copy(p, 2, valveBytes, 0, 5)
                pressure = p(10) + 256 * p(11)
            Case 3
                pressure = p(1) + 256 * p(2)
            Case 7
                steps.Clear()
                startStep = p(5)
                endStep = p(6)
                Reply(&H20)
            Case 8
                status0 = CByte(status0 And &HF7)
                runGeneration += 1
                runningStep = 0
            Case 9
                StartFirmware()
            Case 10
                Dim answer(17) As Byte
                answer(0) = 10
                Array.Copy(serial, 0, answer, 1, 10)
                Reply(answer)
            Case 11
                serial = New Byte(9) {}
                Array.Copy(p, 1, serial, 0, 10)
        End Select
    End Sub

    ''' <summary>Called under the gate. Setting bit &amp;H8 starts the kept steps, clearing it pauses them.</summary>
    Private Sub SetRunning(newStatus As Byte)
        status0 = newStatus
        If (newStatus And &H8) = 0 OrElse (runner IsNot Nothing AndAlso runner.IsAlive) Then Return
        runGeneration += 1
        Dim generation As Integer = runGeneration
        runner = New Thread(Sub() RunSteps(generation))
        runner.IsBackground = True
        runner.Start()
    End Sub

    Private Sub RunSteps(generation As Integer)
        SyncLock gate
            Dim first As Integer = Math.Max(1, startStep)
            Dim last As Integer = If(endStep = 0, steps.Count, Math.Min(endStep, steps.Count))
            For s As Integer = first To last
                Dim p As Byte() = steps(s - 1)
                runningStep = CByte(s)
                pressure = p(8) + 256 * p(9)
                Dim remaining As Long = p(10) + 256L * p(11) + 65536L * p(12) + 16777216L * p(13)
                Do
                    If generation <> runGeneration Then Return
                    Dim started As DateTime = DateTime.Now
                    Monitor.Wait(gate, CInt(Math.Min(Math.Max(remaining, 0), 50)))
                    If (status0 And &H8) <> 0 Then remaining -= CLng((DateTime.Now - started).TotalMilliseconds)
                Loop While remaining > 0 OrElse (status0 And &H8) = 0
            Next
            status0 = CByte(status0 And &HF7)
            runningStep = 0
        End SyncLock
    End Sub

    Private Sub StartFirmware()
        firmwareBlock = New Byte() {}
        firmwareStage = -1
        Reply(&HD6, &H33)
    End Sub

    ''' <summary>
    ''' A 64-byte block is read back in four packets of 16 bytes: the first at once, the others
    ''' after each two-byte transfer; the fourth two-byte transfer gets the ready prompt, and the
    ''' answer to that asks for the next block or ends the upgrade.
    ''' </summary>
    Private Sub FirmwareExchange(p As Byte())
        If p.Length = 64 Then
            firmwareBlock = p
            firmwareStage = 0
        ElseIf p.Length = 2 AndAlso firmwareStage < 4 Then
            firmwareStage += 1
        ElseIf p.Length = 2 Then
            firmwareStage = -1
            If p(0) = &H74 AndAlso p(1) = &H9F Then Reply(&HD6, &H33)
            If p(0) = &HC3 AndAlso p(1) = &H6B Then firmwareBlock = Nothing
            Return
        Else
            Return
        End If
        If firmwareStage < 4 Then
            Dim back(17) As Byte
            back(0) = &H27
            back(1) = &HB4
            Array.Copy(firmwareBlock, 16 * firmwareStage, back, 2, 16)
            If firmwareStage = 0 AndAlso File.Exists(Path.Combine(Folder, "garbled")) Then back(2) = CByte(back(2) Xor &HFF)
            Reply(back)
        Else
            Reply(&HF8, &H83)
        End If
    End Sub
End Module
