Public Class MainWindowTests

    <Fact>
    Public Sub J1_Start_OpensMainWindowLibraryAndSettings()
        Dim groups = OnUi(Function() Main.tvSL.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text & ":" & n.Tag).ToArray())
        Assert.Same(Main, OnUi(Function() OctaflowII64.My.MyProject.Forms.Form1))
        Assert.True(OnUi(Function() Main.IsMdiContainer AndAlso Main.KeyPreview))
        Assert.Equal({"Solution Group A:group", "Solution Group B:group", "Solution Group C:group"}, groups)
        Assert.True(File.Exists(LibraryFile))
        Assert.Equal({12.0, 12.0, 5.0, 0.0}, OnUi(Function() {Val(Main.SupplyValveComboBox.Text), Val(Main.HoldValveComboBox.Text), Val(Main.StepComboBox.Text), Val(Main.TxtPressSet.Text)}))
        Assert.Equal({"(PSI)", "MS"}, OnUi(Function() {Main.lbl6.Text, Main.Label3.Text}))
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
End Class
