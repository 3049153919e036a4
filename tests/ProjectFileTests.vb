''' <summary>J3, J4, J5: the project files, in the Verx64 layout and the older one.</summary>
Public Class ProjectFileTests

    ''' <summary>
    ''' Holds a project that begins with the Verx64 header line and three unit lines. J3 expects its
    ''' first step to be valve 3 with Saline, 1.5 and 25.00 and ALT code 66, and its second step to
    ''' be tagged PAUSE.
    ''' </summary>
    Friend Const Verx64Project As String = "Verx64
mmHg
SEC
uL/min
200
2
0
0
0
0
0

3
Saline
1.5
25.00

12
5
ON
 66
OFF
PAUSE
N/A
PAUSE
2

N/A
N/A
N/A
OFF
0
OFF
1
3
Saline
12
5
12
0.5
0
10
First note
"

    ''' <summary>
    ''' Sets the last-file setting to the path and clicks the given open button while Messages
    ''' collects every message shown. Returns those messages with the active MDI child read as a
    ''' sequence window.
    ''' </summary>
    Private Function Opened(file As String, button As ToolStripItem) As (Messages As List(Of String), Window As ValveSequenceForm)
        OctaflowII64.My.Settings.setLastFileUsed = file
        Dim seen = Messages(Sub() button.PerformClick(), file:=file)
        Return (seen, OnUi(Function() CType(Main.ActiveMdiChild, ValveSequenceForm)))
    End Function

    Private Function Row(f As ValveSequenceForm, i As Integer) As String()
        ' Flattens a grid row so it can be compared. It takes every cell value except colALT, with
        ' Nothing read as "", then adds the row Tag and the trimmed colALT Tag. With ten such
        ' cells, index 4 is the time, 10 the step tag and 11 the ALT code.
        Return OnUi(Function() f.StepGrid.Rows(i).Cells.Cast(Of DataGridViewCell)().Where(Function(c) c.OwningColumn.Name <> "colALT").Select(Function(c) CStr("" & c.Value)).Concat({CStr(f.StepGrid.Rows(i).Tag), Trim(f.StepGrid.Rows(i).Cells("colALT").Tag)}).ToArray())
    End Function

    <Fact>
    Public Sub J3_Open_ReadsAVerx64ProjectAndReportsABadFile()
        Fresh()
        Dim result = Opened(TempFile(".oct", Verx64Project), Main.mnuOpen)
        Dim f = result.Window
        Assert.Empty(result.Messages)
        Assert.Equal({"mmHg", "SEC", "uL/min"}, OnUi(Function() {f.unitsPress, f.unitsTime, f.unitsFlow}))
        Assert.Equal({"1", "ON", "3", "Saline", "1.5", "25.00", "", "12", "5", "OFF", "", "66"}, Row(f, 0))
        Assert.Equal("PAUSE", Row(f, 1)(10))
        Assert.Equal({"3:Saline:10"}, OnUi(Function() {f.valves(1).Number & ":" & f.valves(1).Solution & ":" & f.valves(1).Syringe}))
        Assert.Equal("First note", OnUi(Function() f.rtbNotes.Text.Trim()))
        Assert.Contains("Valve 3", OnUi(Function() f.mnuInsertRow.DropDownItems.Cast(Of ToolStripItem)().Select(Function(i) i.Text).ToList()))

        ' The header and units read well, but "wide" stands where a number belongs, so the open
        ' has to end in the failure message.
        Dim bad = Opened(TempFile(".oct", "Verx64" & vbCrLf & "PSI" & vbCrLf & "MS" & vbCrLf & "uL/min" & vbCrLf & "wide"), Main.cmdOpen)
        Assert.Contains(bad.Messages, Function(m) m.StartsWith("File could not be opened."))
        ' A file without the header goes to convertFile, which answers a bad one the same way.
        bad = Opened(TempFile(".oct", String.Join(vbCrLf, "not a project file at all".Split(" "c))), Main.cmdOpen)
        Assert.Contains(bad.Messages, Function(m) m.StartsWith("File could not be opened."))
    End Sub

    <Fact>
    Public Sub J4_Open_ReadsAnOlderProjectThroughConvertFile()
        Fresh()
        ' An older project has no header line and starts straight from its three unit lines. Its
        ' True and False lines are the SYNC and ALT flags.
        Dim older = "kPa
SEC
uL/min
1
0
0
0
0
0
5
Buffer
100
2
12
5
True
False
True
False
True
True
5
Buffer

1
Buffer
5
2
12
5
12
x
x
Old note
"
        Dim result = Opened(TempFile(".oct", older), Main.mnuOpen)
        Dim f = result.Window
        Assert.Empty(result.Messages)
        ' SYNC True becomes ON; ALT flags True, False, True, True become code 35.
        Assert.Equal({"1", "ON", "5", "Buffer", "100", "2", "", "12", "5", "OFF", "", "35"}, Row(f, 0))
        Assert.Equal({"5:Buffer:2:10"}, OnUi(Function() {f.valves(1).Number & ":" & f.valves(1).Solution & ":" & f.valves(1).Pressure & ":" & f.valves(1).Syringe}))
        Assert.Equal("Old note", OnUi(Function() f.rtbNotes.Text.Trim()))
        ' The window and the main window show the file's units.
        Assert.Equal({"On Time (s)", "Pressure (kPa)", "(kPa)", "kPa", "SEC"}, OnUi(Function() {f.StepGrid.Columns("colTime").HeaderText, f.StepGrid.Columns("colPressure").HeaderText, Main.lbl6.Text, Main.pressUnits, Main.timeUnits}))
    End Sub

    <Fact>
    Public Sub J5_Save_WritesAProjectThatOpensTheSame()
        Fresh()
        ' Edits the second step's time and the notes, so the saved copy can be told apart from the
        ' source file.
        Dim source = Opened(TempFile(".oct", Verx64Project), Main.mnuOpen).Window
        OnUi(Sub()
                 source.StepGrid.Rows(1).Cells("colTime").Value = "7"
                 source.rtbNotes.Text = "Second note"
             End Sub)
        Dim copy = TempFile(".oct")
        ' Save As writes to the path given to Messages, and the first line it writes is the Verx64
        ' header.
        Assert.Empty(Messages(Sub() Main.mnuSaveAs.PerformClick(), file:=copy))
        Assert.Equal("Verx64", File.ReadLines(copy).First())
        ' Save on a named project writes the last file used without asking.
        OnUi(Sub() source.StepGrid.Rows(0).Cells("colSolution").Value = "Saline B")
        ' The reopened copy shows Saline B, which holds only if Save As made the copy the last
        ' file used.
        Assert.Empty(Messages(Sub() Main.cmdSave.PerformClick()))
        Dim again = Opened(copy, Main.cmdOpen).Window
        Assert.Equal({"mmHg", "SEC"}, OnUi(Function() {again.unitsPress, again.unitsTime}))
        ' Apart from the edited solution this matches J3's first row, so units, steps and the ALT
        ' code all survive the round trip.
        Assert.Equal({"1", "ON", "3", "Saline B", "1.5", "25.00", "", "12", "5", "OFF", "", "66"}, Row(again, 0))
        Assert.Equal("7", Row(again, 1)(4))
        Assert.Equal({"3:Saline:0.5:10"}, OnUi(Function() {again.valves(1).Number & ":" & again.valves(1).Solution & ":" & again.valves(1).Pressure & ":" & again.valves(1).Syringe}))
        ' The notes come back as they were, with no line added.
        Assert.Equal("Second note", OnUi(Function() again.rtbNotes.Text))

        ' An untitled window goes through the Save dialog.
        Dim untitled = TempFile(".oct")
        ' NewSequence opens a window with no file name, so Save asks for one and gets the
        ' temporary path.
        NewSequence()
        Assert.Empty(Messages(Sub() Main.mnuSave.PerformClick(), file:=untitled))
        Assert.True(File.Exists(untitled))

        ' A project that cannot be written is reported.
        OctaflowII64.My.Settings.setLastFileUsed = Path.Combine(StandIn, "gone", "project.oct")
        Assert.Equal({"File could not be saved."}, Messages(Sub() Main.cmdSave.PerformClick()))
        ' With no sequence window there is nothing to save.
        Fresh()
        ' Neither save command shows anything when no sequence window is open.
        Assert.Empty(Messages(Sub()
                                  Main.cmdSave.PerformClick()
                                  Main.mnuSave.PerformClick()
                              End Sub))
    End Sub
End Class
