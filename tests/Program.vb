Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
<Assembly: TestCollectionOrderer("Tests.ExitLast", "Tests")>

''' <summary>File > Exit ends the program, so its test class runs after all the others.</summary>
Public Class ExitLast
    Implements Xunit.ITestCollectionOrderer
    Public Function OrderTestCollections(collections As IEnumerable(Of Xunit.Abstractions.ITestCollection)) As IEnumerable(Of Xunit.Abstractions.ITestCollection) Implements Xunit.ITestCollectionOrderer.OrderTestCollections
        Return collections.OrderBy(Function(c) c.DisplayName.Contains("ExitTests")).ThenBy(Function(c) c.DisplayName)
    End Function
End Class

''' <summary>
''' Starts the program once, as its users do (its own Main, on one STA thread that keeps every form),
''' with the stand-in instrument attached, and runs each test step on that thread.
''' </summary>
Friend Module Program
    ''' <summary>The stand-in's folder, attached by tests/run before any test can load the program's USB module.</summary>
    Friend ReadOnly StandIn As String = Environment.GetEnvironmentVariable("OCTAFLOW_STANDIN")
    Friend ReadOnly Attached As String = Path.Combine(StandIn, "attached")
    Private ReadOnly startLock As New Object
    Private ui As Form1

    ''' <summary>The pressure unit, set point and calibration that the main window showed at the start.</summary>
    Friend StartShown As String()

    Friend ReadOnly Property LibraryFile As String
        Get
            Return Path.Combine(Application.UserAppDataPath, "SL.xml")
        End Get
    End Property

    ''' <summary>The Form1 default instance that the program's start made its main form.</summary>
    Friend ReadOnly Property Main As Form1
        Get
            SyncLock startLock
                If ui Is Nothing Then Start()
            End SyncLock
            Return ui
        End Get
    End Property

    Private Sub Start()
        If File.Exists(LibraryFile) Then File.Delete(LibraryFile)
        ' Saved in an earlier run: 500 mbar (stored in PSI) and a calibration offset of 10.
        OctaflowII64.My.Settings.setPressUnits = "mbar"
        OctaflowII64.My.Settings.setPressure = convertPress(500, "mbar", "PSI")
        OctaflowII64.My.Settings.setPOffset = 10
        Dim program As New Thread(Sub() GetType(Form1).Assembly.EntryPoint.Invoke(Nothing, New Object() {New String() {}}))
        program.SetApartmentState(ApartmentState.STA)
        program.IsBackground = True
        program.Start()
        Dim until As Date = Now.AddSeconds(60)
        Do
            Thread.Sleep(200)
            ui = Application.OpenForms.OfType(Of Form1)().FirstOrDefault()
        Loop Until (ui IsNot Nothing AndAlso ui.IsHandleCreated AndAlso ui.Visible) OrElse Now > until
        Thread.Sleep(1000)
        StartShown = OnUi(Function() {ui.lbl6.Text, ui.TxtPressSet.Text, CStr(ui.nudCalSensor.Value)})
        OctaflowII64.My.Settings.setPressUnits = "PSI"
        OctaflowII64.My.Settings.setPressure = 0
    End Sub

    Friend Sub OnUi(action As Action)
        Dim failure As ExceptionDispatchInfo = Nothing
        Main.Invoke(Sub()
                        Try
                            action()
                        Catch ex As Exception
                            failure = ExceptionDispatchInfo.Capture(ex)
                        End Try
                    End Sub)
        If failure IsNot Nothing Then failure.Throw()
    End Sub

    Friend Function OnUi(Of T)(read As Func(Of T)) As T
        Dim value As T
        OnUi(Sub() value = read())
        Return value
    End Function

    ''' <summary>
    ''' Runs the action on the program's thread; each message box shown meanwhile, on any thread, is
    ''' read and closed with the given answer. Returns their texts.
    ''' </summary>
    Friend Function Messages(action As Action, Optional answer As DialogResult = DialogResult.OK, Optional file As String = Nothing) As List(Of String)
        Dim seen As New List(Of String)
        OnUi(Sub()
                 Dim closer As New Windows.Forms.Timer With {.Interval = 50}
                 AddHandler closer.Tick, Sub()
                                             CloseMessageBoxes(seen, answer)
                                             If file IsNot Nothing AndAlso AcceptFileDialog(file) Then file = Nothing
                                         End Sub
                 closer.Start()
                 Try
                     action()
                     Application.DoEvents()
                 Finally
                     closer.Dispose()
                 End Try
             End Sub)
        Return seen
    End Function

    Friend Sub CloseMessageBoxes(seen As List(Of String), Optional answer As DialogResult = DialogResult.OK)
        For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
            seen.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
            Dim close As Action = Sub()
                                      box.DialogResult = answer
                                      box.Close()
                                  End Sub
            If box.InvokeRequired Then box.Invoke(close) Else close()
        Next
    End Sub

    ''' <summary>Types the file name into an open Open or Save dialog and presses its button.</summary>
    Private Function AcceptFileDialog(file As String) As Boolean
        If Not Application.OpenForms.Cast(Of Form)().Any(Function(f) f.GetType().Name = "DialogForm" AndAlso f.Visible) Then Return False
        For Each dialog As FileDialog In {Main.OpenDialog, Main.SaveDialog}
            Dim box = CType(GetType(FileDialog).GetField("fileNameComboBox", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog), Control)
            If box IsNot Nothing AndAlso box.FindForm() IsNot Nothing AndAlso box.FindForm().Visible Then
                box.Text = file
                ' Pressed outside this tick, so that the closer can still close what FileOk shows.
                Dim target = dialog
                Main.BeginInvoke(Sub() GetType(FileDialog).GetMethod("OnClickOpenSaveButton", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {Nothing, EventArgs.Empty}))
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>Calls a handler of the program by name, for controls that have no click of their own.</summary>
    Friend Function Handler(target As Object, name As String, ParamArray args As Object()) As Object
        Return target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.Static).Invoke(target, args)
    End Function

    Friend Function Field(target As Object, name As String) As Object
        ' A WithEvents field keeps its value in a field named with a leading underscore.
        Dim found = If(target.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance), target.GetType().GetField("_" & name, BindingFlags.NonPublic Or BindingFlags.Instance))
        Return found.GetValue(target)
    End Function

    Friend Sub SetField(target As Object, name As String, value As Object)
        target.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(target, value)
    End Sub

    Friend Function Mouse(Optional button As MouseButtons = MouseButtons.Left, Optional x As Integer = 0, Optional y As Integer = 0) As MouseEventArgs
        Return New MouseEventArgs(button, 1, x, y, 0)
    End Function

    Friend Function Key(keyData As Keys) As KeyEventArgs
        Return New KeyEventArgs(keyData)
    End Function

    ''' <summary>The point of the valve in slot <paramref name="slot"/> of the valve space, as drawPS lays it out.</summary>
    Friend Function ValvePoint(f As ValveSequenceForm, slot As Integer) As Drawing.Point
        Dim numberHeight As Integer = TextRenderer.MeasureText("H", New Drawing.Font("Arial Black", 20)).Height
        Dim width As Integer = CType(Field(f, "StatusLabel"), Label).Width
        Dim x As Integer = 100 - f.DetailSplitter.Panel1.ClientSize.Width * f.ValveScrollBar.Value / 100 + (slot - 1) * (width + 40) + width / 2
        Return New Drawing.Point(x, 20 + 30 + numberHeight / 2)
    End Function

    Friend Sub ClickValve(f As ValveSequenceForm, slot As Integer, Optional button As MouseButtons = MouseButtons.Left, Optional below As Integer = 0)
        Dim p = ValvePoint(f, slot)
        Handler(f, "MainSplitter_Panel1_MouseUp", f.MainSplitter.Panel1, Mouse(button, p.X, p.Y + below))
    End Sub

    ''' <summary>Adds a valve as a user does: Add Valve (or a library solution), its number, Enter.</summary>
    Friend Sub AddValve(f As ValveSequenceForm, number As Integer, Optional solution As String = Nothing)
        If solution Is Nothing Then Handler(f, "lblAddValve_Click", f, EventArgs.Empty) Else f.drawValve(solution)
        f.ValveNumberBox.Text = number
        Handler(f, "ValveNumberBox_KeyDown", f.ValveNumberBox, Key(Keys.Enter))
    End Sub

    Friend Function TempFile(extension As String, Optional text As String = Nothing) As String
        Dim file As String = Path.Combine(StandIn, Guid.NewGuid().ToString("N") & extension)
        If text IsNot Nothing Then IO.File.WriteAllText(file, text)
        Return file
    End Function

    ''' <summary>Waits, with the program's thread running freely, until the check holds there.</summary>
    Friend Function WaitFor(check As Func(Of Boolean), Optional seconds As Double = 10) As Boolean
        Dim until As Date = Now.AddSeconds(seconds)
        Do
            If OnUi(check) Then Return True
            Thread.Sleep(50)
        Loop While Now < until
        Return False
    End Function

    ''' <summary>The packets sent to the stand-in instrument, oldest first.</summary>
    Friend Function Sent() As List(Of Byte())
        Dim log As String = Path.Combine(StandIn, "sent.log")
        If Not File.Exists(log) Then Return New List(Of Byte())
        ' Read with writing shared: under Mono a read that denies it makes the stand-in's append, and so
        ' the program's transfer, throw, which ends the program's reader thread.
        Dim text As String
        Using stream As New FileStream(log, FileMode.Open, FileAccess.Read, FileShare.ReadWrite), reader As New StreamReader(stream)
            text = reader.ReadToEnd()
        End Using
        ' A line still being appended is left for the next read.
        Dim lines = text.Split(CChar(vbLf))
        Return lines.Take(lines.Length - 1).Where(Function(l) l <> "").Select(Function(l) l.Split(" "c).Select(Function(h) Convert.ToByte(h, 16)).ToArray()).ToList()
    End Function

    ''' <summary>The packets sent since Sent().Count was <paramref name="mark"/>.</summary>
    Friend Function SentSince(mark As Integer) As List(Of Byte())
        Return Sent().Skip(mark).ToList()
    End Function

    ''' <summary>Closes every sequence window and gives the main window its starting state.</summary>
    Friend Sub Fresh()
        OnUi(Sub()
                 For Each child In Main.MdiChildren
                     child.Close()
                 Next
                 Main.turnValvesOff()
                 SetField(Main, "valveCount", 0)
                 SetField(Main, "lastValve", 0)
                 Main.pressUnits = "PSI"
                 Main.lbl6.Text = "(PSI)"
                 Main.timeUnits = "MS"
                 Main.TxtPressSet.Text = "0.00"
                 Main.nudCalSensor.Value = 0
             End Sub)
    End Sub

    Friend Function NewSequence() As ValveSequenceForm
        Return OnUi(Function()
                        Main.cmdNew.PerformClick()
                        Return CType(Main.ActiveMdiChild, ValveSequenceForm)
                    End Function)
    End Function
End Module
