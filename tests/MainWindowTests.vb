''' <summary>
''' Tests of the main window's start-up state, its sequence windows, the solution library tree and
''' the settings dialog. They act on the one shared Main window through menu clicks and event
''' handlers called by name, read its state back through OnUi, and check what reaches the library
''' file and My.Settings. The window, library file and settings carry over between tests, so tests
''' that change them put them back before they end. J1 calls no Fresh, so it checks the state that
''' start-up left.
''' </summary>
Public Class MainWindowTests

    <Fact>
    Public Sub J1_Start_OpensMainWindowLibraryAndSettings()
        ' Each group is read as text and tag, so a wrong tag fails the test as well as a wrong
        ' name.
        Dim groups = OnUi(Function() Main.tvSL.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text & ":" & n.Tag).ToArray())
        Assert.Same(Main, OnUi(Function() OctaflowII64.My.MyProject.Forms.Form1))
        Assert.True(OnUi(Function() Main.IsMdiContainer AndAlso Main.KeyPreview))
        Assert.Equal({"Solution Group A:group", "Solution Group B:group", "Solution Group C:group"}, groups)
        Assert.True(File.Exists(LibraryFile))
        ' Val reads only the leading number of each combo text and returns a Double, hence 12.0,
        ' 12.0 and 5.0.
        Assert.Equal({12.0, 12.0, 5.0}, OnUi(Function() {Val(Main.SupplyValveComboBox.Text), Val(Main.HoldValveComboBox.Text), Val(Main.StepComboBox.Text)}))
        Assert.Equal("MS", OnUi(Function() Main.Label3.Text))
        ' The saved set point is shown in its saved unit, beside the saved calibration.
        Assert.Equal({"(mbar)", "500.00", "10"}, StartShown)
        ' USB.startUSB took up the instrument with its handshake.
        Assert.Contains(Sent(), Function(p) p.Length = 2 AndAlso p(0) = &H7B AndAlso p(1) = &HC4)
    End Sub

    <Fact>
    Public Sub J2_New_OpensAnUntitledSequenceWindow()
        Fresh()
        OnUi(Sub() Main.mnuNew.PerformClick())
        Dim f = NewSequence()
        Assert.Equal(2, OnUi(Function() Main.MdiChildren.Length))
        Assert.Equal("Octaflow - Untitled", OnUi(Function() f.Text))
        Assert.Same(f, OnUi(Function() Main.ActiveMdiChild))
    End Sub

    Private Shared Sub NodeClick(node As TreeNode, button As MouseButtons)
        ' The right click can open cmsSL; closing it at once keeps an open menu from carrying into
        ' the next step.
        Handler(Main, "tvSL_NodeMouseClick", Main.tvSL, New TreeNodeMouseClickEventArgs(node, button, 1, 0, 0))
        Main.cmsSL.Close()
    End Sub

    ''' <summary>Ends a label edit that the program began and gives the node the typed name.</summary>
    Private Shared Sub Typed(node As TreeNode, text As String)
        ' IsEditing shows that the program began the label edit; EndEdit(True) cancels it, so the
        ' name is then set directly, as the user would type it.
        Assert.True(node.IsEditing)
        node.EndEdit(True)
        node.Text = text
    End Sub

    <Fact>
    Public Sub J6_SolutionLibrary_AddRenameDeleteAndShow()
        Fresh()
        OnUi(Sub()
                 Dim groupA = Main.tvSL.Nodes(0)
                 NodeClick(groupA, MouseButtons.Right)
                 ' On a group, only Add Solution is offered. And evaluates both sides, which is
                 ' harmless here.
                 Assert.True(Main.mnuAS.Available And Not Main.mnuDS.Available)
                 Main.mnuAS.PerformClick()
                 ' The new solution is appended as the group's last node and is already in label
                 ' edit.
                 Dim solution = groupA.LastNode
                 Assert.Equal("solution", solution.Tag)
                 Typed(solution, "Saline")
                 NodeClick(solution, MouseButtons.Right)
                 Assert.Equal("Rename Solution", Main.mnuRS.Text)
                 Main.mnuRS.PerformClick()
                 Typed(solution, "Saline 2")
                 ' A right click on the empty tree adds a top-level group.
                 Handler(Main, "tvSL_MouseUp", Main.tvSL, Mouse(MouseButtons.Right))
                 Main.cmsSL.Close()
                 Main.mnuAG.PerformClick()
                 Dim groupD = Main.tvSL.Nodes(Main.tvSL.Nodes.Count - 1)
                 Assert.Equal("group", groupD.Tag)
                 Typed(groupD, "Group D")
                 Assert.Equal({"Solution Group A", "Solution Group B", "Solution Group C", "Group D"}, Main.tvSL.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
                 Assert.Equal("Saline 2", groupA.Nodes(0).Text)
                 NodeClick(solution, MouseButtons.Right)
                 Main.mnuDS.PerformClick()
                 ' Group A has no children left after the delete, so the added solution was its
                 ' only one.
                 Assert.Equal(0, groupA.Nodes.Count)
                 Main.tvSL.Tag = ""
             End Sub)
        ' Deleting a group asks for confirmation first. Answered Yes, group D goes and the tree is
        ' back to its three groups.
        Dim seen = Messages(Sub()
                                NodeClick(Main.tvSL.Nodes(3), MouseButtons.Right)
                                Main.mnuDG.PerformClick()
                            End Sub, DialogResult.Yes)
        Assert.Equal({"Are you sure you want to remove this folder and all associated solutions from the library?"}, seen)
        Assert.Equal(3, OnUi(Function() Main.tvSL.Nodes.Count))
        ' A library read at a start (a second start, the file already there) is written again at close.
        OnUi(Sub()
                 ' Clearing the tree and calling initializeSolutionLibrary reads it back from the
                 ' existing file. The rename is then written by FormClosing, and only the tree's
                 ' name is restored afterwards, so the file keeps "Renamed A".
                 Main.tvSL.Nodes.Clear()
                 Handler(Main, "initializeSolutionLibrary")
                 Main.tvSL.Nodes(0).Text = "Renamed A"
                 Handler(Main, "Form1_FormClosing", Main, New FormClosingEventArgs(CloseReason.None, False))
                 Main.tvSL.Nodes(0).Text = "Solution Group A"
             End Sub)
        ' Lines are trimmed before comparing, so any leading padding in the file does not matter.
        Assert.Contains("0:Renamed A:group", File.ReadAllLines(LibraryFile).Select(Function(l) l.Trim()))
        ' cmdSL toggles the library panel; a second click brings back the open state.
        OnUi(Sub() Main.cmdSL.PerformClick())
        Assert.Equal({"closed", "False"}, OnUi(Function() {CStr(Main.cmdSL.Tag), CStr(Main.pnlSL.Visible)}))
        OnUi(Sub() Main.cmdSL.PerformClick())
        Assert.Equal({"open", "True"}, OnUi(Function() {CStr(Main.cmdSL.Tag), CStr(Main.pnlSL.Visible)}))
    End Sub

    <Fact>
    Public Sub SolutionLibrary_IsWrittenOnCloseAndReadOnStart()
        Dim nodes = OnUi(Function()
                             ' The text holds a colon and the node sits two levels deep, so the
                             ' round trip must keep both the text and the nesting.
                             Dim nested = Main.tvSL.Nodes(1).Nodes.Add("", "Buffer: pH 7")
                             nested.Tag = "solution"
                             nested.Nodes.Add("", "Inner").Tag = "group"
                             Handler(Main, "Form1_FormClosing", Main, New FormClosingEventArgs(CloseReason.None, False))
                             Main.tvSL.Nodes.Clear()
                             Handler(Main, "initializeSolutionLibrary")
                             Dim all As New List(Of TreeNode)
                             Dim walk As Action(Of TreeNodeCollection) = Sub(c)
                                                                             For Each n As TreeNode In c
                                                                                 all.Add(n)
                                                                                 walk(n.Nodes)
                                                                             Next
                                                                         End Sub
                             walk(Main.tvSL.Nodes)
                             ' Each node becomes level:text:tag:image. Groups read back with image
                             ' 0 and solutions with image 2, as the expected list shows.
                             Dim read = all.Select(Function(n) n.Level & ":" & n.Text & ":" & n.Tag & ":" & n.ImageIndex).ToArray()
                             ' Only the tree is cleared here; the file still holds the nested
                             ' nodes until the next write.
                             Main.tvSL.Nodes(1).Nodes.Clear()
                             Return read
                         End Function)
        Assert.Equal({"0:Solution Group A:group:0", "0:Solution Group B:group:0", "1:Buffer: pH 7:solution:2", "2:Inner:group:0", "0:Solution Group C:group:0"}, nodes)
    End Sub

    <Fact>
    Public Sub J17_Settings_ShowsAndSavesTheDefaults()
        OnUi(Sub() Main.mnuSettings.PerformClick())
        Dim settings = OnUi(Function() Application.OpenForms.OfType(Of frmSettings)().Single())
        ' These are the defaults: pressure unit, time unit, pressure, the two valve voltages, step
        ' and flush times, and the check box.
        Assert.Equal({"PSI", "Milliseconds", "0.00", "12", "12", "5", "1000", "False"}, OnUi(Function() {settings.cmbPressure.Text, settings.cmbTime.Text, settings.txtPress.Text, settings.txtHV.Text, settings.txtSV.Text, settings.txtST.Text, settings.txtFT.Text, CStr(settings.chkDM.Checked)}))
        ' A time that is no number is reported, and no setting changes.
        Dim seen = Messages(Sub()
                                ' A time that is no number blocks the whole save, so the seconds
                                ' unit and the 15 typed for txtSV are not stored either.
                                settings.cmbTime.Text = "Seconds"
                                settings.txtSV.Text = "15"
                                settings.txtST.Text = "short"
                                settings.cmdSave.PerformClick()
                            End Sub)
        Assert.Equal({"Check voltage and time values." & vbNewLine & "Voltages and times must be numbers."}, seen)
        Assert.Equal({"True", "MS", "12"}, {CStr(OnUi(Function() settings.Visible)), OctaflowII64.My.Settings.setTimeUnits, CStr(OctaflowII64.My.Settings.setSpikeVolt)})
        ' With a decimal comma the pressure is read as the box shows it.
        OnUi(Sub()
                 Dim culture = Threading.Thread.CurrentThread.CurrentCulture
                 ' Under de-DE, Format(2.5, "#0.00") gives "2,50". The save must read that as 2.5.
                 Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
                 Try
                     settings.txtST.Text = "5"
                     settings.txtPress.Text = Format(2.5, "#0.00")
                     settings.cmdSave.PerformClick()
                 Finally
                     ' The thread's culture is restored even when the save throws, so later code
                     ' on that thread keeps its own number format.
                     Threading.Thread.CurrentThread.CurrentCulture = culture
                 End Try
             End Sub)
        Assert.False(OnUi(Function() settings.Visible))
        Assert.Equal({"SEC", "15", "2.5"}, {OctaflowII64.My.Settings.setTimeUnits, CStr(OctaflowII64.My.Settings.setSpikeVolt), CStr(OctaflowII64.My.Settings.setPressure)})
        ' These put back the three settings this test stored, for the tests that follow.
        OctaflowII64.My.Settings.setTimeUnits = "MS"
        OctaflowII64.My.Settings.setSpikeVolt = 12
        OctaflowII64.My.Settings.setPressure = 0
    End Sub
End Class

''' <summary>J22: runs last, since File > Exit ends the program.</summary>
Public Class ExitTests

    <Fact>
    Public Sub J22_Exit_SendsTheStopCommandAndWritesTheLibrary()
        Fresh()
        OnUi(Sub() Main.tvSL.Nodes.Add("", "Written on exit").Tag = "group")
        OctaflowII64.My.Settings.setFlushTime = 1234
        Dim mark = Sent().Count
        ' The thread that OnUi runs its function on is the window's thread; once Exit ends the
        ' program, that thread finishes.
        Dim program = OnUi(Function() Threading.Thread.CurrentThread)
        ' BeginInvoke queues the click and returns at once, so the test is not held in a call to a
        ' thread that is ending. Join then waits up to 20 s.
        Main.BeginInvoke(Sub() Main.mnuExit.PerformClick())
        Assert.True(program.Join(20000))
        Assert.Contains(SentSince(mark), Function(p) p(0) = 8 AndAlso (p(1) And 8) = 0)
        Assert.Contains("0:Written on exit:group", File.ReadAllLines(LibraryFile).Select(Function(l) l.Trim()))
        ' The settings were saved as the program ended.
        OctaflowII64.My.Settings.Reload()
        Try
            Assert.Equal(1234, OctaflowII64.My.Settings.setFlushTime)
            ' As well as one that nothing assigned during the run.
            Assert.Equal("uL/min", OctaflowII64.My.Settings.setFlowUnits)
        Finally
            ' Flush time goes back to its default of 1000 and is saved, so the stored settings
            ' match the start again.
            OctaflowII64.My.Settings.setFlushTime = 1000
            OctaflowII64.My.Settings.Save()
        End Try
    End Sub
End Class
