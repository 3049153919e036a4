Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the program once, as its users do (its own Main, on one STA thread that keeps every form),
''' with the stand-in instrument attached, and runs each test step on that thread.
''' </summary>
Friend Module Program
    Friend ReadOnly StandIn As String = Path.Combine(Path.GetTempPath(), "octaflow-tests-" & Process.GetCurrentProcess().Id)
    Friend ReadOnly Attached As String = Path.Combine(StandIn, "attached")
    Private ReadOnly startLock As New Object
    Private ui As Form1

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
        Directory.CreateDirectory(StandIn)
        Environment.SetEnvironmentVariable("OCTAFLOW_STANDIN", StandIn)
        File.WriteAllText(Attached, "")
        If File.Exists(LibraryFile) Then File.Delete(LibraryFile)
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
    Friend Function Messages(action As Action, Optional answer As DialogResult = DialogResult.OK) As List(Of String)
        Dim seen As New List(Of String)
        OnUi(Sub()
                 Dim closer As New Windows.Forms.Timer With {.Interval = 50}
                 AddHandler closer.Tick, Sub() CloseMessageBoxes(seen, answer)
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
        Return File.ReadAllLines(log).Where(Function(l) l <> "").Select(Function(l) l.Split(" "c).Select(Function(h) Convert.ToByte(h, 16)).ToArray()).ToList()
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
             End Sub)
    End Sub

    Friend Function NewSequence() As ValveSequenceForm
        Return OnUi(Function()
                        Main.cmdNew.PerformClick()
                        Return CType(Main.ActiveMdiChild, ValveSequenceForm)
                    End Function)
    End Function
End Module
