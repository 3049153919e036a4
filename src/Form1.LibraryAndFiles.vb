' Manages the solution library tree's context menu and panel, and moves valve sequence projects
' between text files and ValveSequenceForm MDI children. A project file holds one value per line
' in a fixed order: units, tubing size, loop and range settings, then eleven lines per step, a
' valve count with eight lines per valve, and free notes to the end of the file. saveProject
' writes that order and openProject reads it back line for line, so a field added to one must be
' added at the same place in the other. OpenDialog_FileOk sends files whose first line is "Verx64"
' to openProject and any other file to convertFile, which reads the older layout and fills in
' defaults for the fields it lacks. Both loaders set the form-wide pressUnits, timeUnits and lbl6
' from the file and record the dialog's path in SaveDialog.Tag and the last-used-file setting.
Imports System.IO
Imports System.Windows.Forms.CheckBox
Imports CyUSB
Imports System.Reflection
Imports System.Drawing.Drawing2D

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


#Region "Create New Project & Solutions from SolutionLibrary Treeview"

    ''' <summary>
    ''' Acts only when the active node is tagged "group"; for any other node no prompt is shown.
    ''' </summary>
    Private Sub mnuDG_Click(sender As Object, e As EventArgs) Handles mnuDG.Click
        Dim resp As Integer

        If activeNode.Tag = "group" Then
            ' Only Yes removes the folder. Remove takes the whole subtree, so every solution under
            ' the folder goes with it.
            resp = MsgBox("Are you sure you want to remove this folder and all associated solutions from the library?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, "Octaflow")
            If resp = vbYes Then
                activeNode.Remove()
            End If


        End If

    End Sub


    ''' <summary>
    ''' Adds an unnamed child under activeNode with image 2 for both states, makes it the active
    ''' node tagged "solution" and opens its label for editing, so its name comes from what the user
    ''' types.
    ''' </summary>
    Private Sub mnuAS_Click(sender As Object, e As EventArgs) Handles mnuAS.Click

        'add a node

        activeNode.Nodes.Add("", "", 2, 2)
        ' Expanding the parent shows the new child while it is being named.
        activeNode.Expand()

        activeNode = activeNode.LastNode

        activeNode.Tag = "solution"

        activeNode.BeginEdit()

        ' Set before Close, so any handler of the menu's closing events, which Close raises,
        ' already sees "edit".
        cmsSL.Tag = "edit"
        cmsSL.Close()

    End Sub


    ''' <summary>
    ''' Adds an unnamed folder node tagged "group" and starts its label edit; with tvSL.Tag "ON" it
    ''' goes at the root, otherwise under activeNode. Image 0 is used unselected and image 1
    ''' selected.
    ''' </summary>
    Private Sub mnuAG_Click(sender As Object, e As EventArgs) Handles mnuAG.Click

        'add a group

        If tvSL.Tag = "ON" Then
            ' Root case: the new node is found as the last item of tvSL.Nodes, and activeNode is
            ' not moved to it.
            tvSL.Nodes.Add("", "", 0, 1)
            tvSL.Nodes.Item(tvSL.Nodes.Count - 1).Tag = "group"
            tvSL.Nodes.Item(tvSL.Nodes.Count - 1).BeginEdit()
        Else
            activeNode.Nodes.Add("", "", 0, 1)
            activeNode = activeNode.LastNode
            activeNode.Tag = "group"
            activeNode.BeginEdit()
        End If

        cmsSL.Tag = "edit"
        cmsSL.Close()


    End Sub

#End Region

    ''' <summary>
    ''' Toggles the library panel: cmdSL.Tag records "open" or "closed", and each switch swaps the
    ''' button icon for an image embedded in the assembly and hides or shows pnlSL.
    ''' </summary>
    Private Sub cmdSL_Click(sender As Object, e As EventArgs) Handles cmdSL.Click
        Dim imageFile As String

        If cmdSL.Tag = "open" Then
            cmdSL.Tag = "closed"
            imageFile = "OctaflowII64.flask.png"
            ' The resource name must match the embedded file exactly; GetManifestResourceStream
            ' returns Nothing for an unknown name, and New Bitmap then throws.
            cmdSL.Image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(imageFile))
            pnlSL.Visible = False
        Else
            cmdSL.Tag = "open"
            imageFile = "OctaflowII64.flask2.png"
            cmdSL.Image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(imageFile))

            pnlSL.Visible = True

        End If

        'redraw the sequence picturebox of the active MDI child

        Try
            ' With no active child, or one that is not a ValveSequenceForm, the assignment or the
            ' drawPS call throws and the empty Catch lets the toggle finish without a redraw.
            Dim f As ValveSequenceForm
            f = ActiveMdiChild
            f.drawPS()
        Catch ex As Exception

        End Try
    End Sub

#Region "File Open/Save/Close/Exit"

    'FILE OPEN/SAVE/CLOSE/EXIT CODE ###################################################################

    Private Sub openProject(fn As String)
        ' Reads a current-layout file into a new ValveSequenceForm, one line per field in the
        ' order saveProject writes them; a conversion error anywhere in the outer Try ends loading
        ' and shows a message.
        Dim objReader As IO.TextReader

        objReader = IO.File.OpenText(fn)

        Dim f As New ValveSequenceForm


        Try

            f.MdiParent = Me
            ' The form is shown, and so loaded, before any field is read into it.
            f.Show()
            Dim s = objReader.ReadLine

            ' The "Verx64" header line is read and consumed; OpenDialog_FileOk sends older files
            ' without it to convertFile.
            Select Case s
                Case "Verx64"

            End Select

            ' After the version line come pressure, time and flow units, then tubing size, each on
            ' its own line.
            f.unitsPress = objReader.ReadLine
            pressUnits = f.unitsPress
            f.unitsTime = objReader.ReadLine
            timeUnits = f.unitsTime
            ' Only "MS", "SEC" and "MIN" relabel the time column; any other text keeps the header
            ' as the form set it.
            Select Case f.unitsTime
                Case "MS"
                    f.StepGrid.Columns.Item("colTime").HeaderText = "On Time (ms)"
                Case "SEC"
                    f.StepGrid.Columns.Item("colTime").HeaderText = "On Time (s)"
                Case "MIN"
                    f.StepGrid.Columns.Item("colTime").HeaderText = "On Time (min)"
            End Select
            f.unitsFlow = objReader.ReadLine
            f.tubingSize = CInt(objReader.ReadLine)
            ' A zero tubing size falls back to 200.
            If f.tubingSize = 0 Then
                f.tubingSize = 200
            End If
            f.txtP.Text = "Pressure" & " (" & pressUnits & ")"
            lbl6.Text = "(" & f.unitsPress & ")"
            f.StepGrid.Columns.Item("colPressure").HeaderText = "Pressure" & " (" & f.unitsPress & ")"

            changePressUnits = False
            changeTimeUnits = False


            ' StepCount decides how many eleven-line step blocks follow; a count of 0 skips the
            ' loop.
            f.seqData.StepCount = CInt(objReader.ReadLine)
            f.seqData.LPCount = CInt(objReader.ReadLine)
            f.seqData.LPStart = CSng(objReader.ReadLine)
            f.seqData.LPEnd = CSng(objReader.ReadLine)
            f.seqData.StartStep = CSng(objReader.ReadLine)
            f.seqData.EndStep = CSng(objReader.ReadLine)

            Dim nm As Integer
            ' Each step block is read in saveProject's order: row Tag, valve, solution, time,
            ' pressure, flow, spike volt, spike time, SYNC, ALT code, FLUSH.
            For nm = 0 To f.seqData.StepCount - 1
                f.StepGrid.Rows.Add()
                f.StepGrid.Rows.Item(nm).Cells("colStep").Value = nm + 1
                f.StepGrid.Rows.Item(nm).Tag = objReader.ReadLine
                f.StepGrid.Rows.Item(nm).Cells("colValve").Value = objReader.ReadLine
                f.StepGrid.Rows.Item(nm).Cells("colSolution").Value = objReader.ReadLine
                f.StepGrid.Rows.Item(nm).Cells("colTime").Value = objReader.ReadLine
                ' The time cell's Tag keeps a copy of the value as read.
                f.StepGrid.Rows.Item(nm).Cells("colTime").Tag = f.StepGrid.Rows.Item(nm).Cells("colTime").Value
                f.StepGrid.Rows.Item(nm).Cells("colPressure").Value = objReader.ReadLine
                f.StepGrid.Rows.Item(nm).Cells("colFlow").Value = objReader.ReadLine
                f.StepGrid.Rows.Item(nm).Cells("colSpikeVolt").Value = objReader.ReadLine
                f.StepGrid.Rows.Item(nm).Cells("colSpikeTime").Value = objReader.ReadLine


                Dim k As String
                k = objReader.ReadLine '7/31/23

                ' Only the exact text "ON" turns SYNC on with green styling; anything else,
                ' including an empty line, is stored as "OFF".
                If k = "ON" Then
                    f.StepGrid.Rows.Item(nm).Cells("colSYNC").Value = "ON"
                    f.StepGrid.Rows.Item(nm).Cells("colSYNC").Style.BackColor = Color.LimeGreen
                    f.StepGrid.Rows.Item(nm).Cells("colSYNC").Style.ForeColor = Color.White
                Else
                    f.StepGrid.Rows.Item(nm).Cells("colSYNC").Value = "OFF"
                    f.StepGrid.Rows.Item(nm).Cells("colSYNC").Style.BackColor = Color.White
                    f.StepGrid.Rows.Item(nm).Cells("colSYNC").Style.ForeColor = Color.Black
                End If

                Dim altCode As Integer
                Dim altImage As Integer
                ' Val reads the leading number and skips the leading space that Str puts on saved
                ' codes, so " 66" gives 66; text with no number gives 0.
                altCode = CInt(Val(objReader.ReadLine))
                ' Maps the ALT code to its picture in AltImageList: code bits 32 and 64 add 8 and
                ' 4 to the index, bits 1 and 2 add 2 and 1. E.g. 66 = 64 + 2 gives 4 + 1 = 5. A
                ' code not listed matches no case and leaves altImage as it stood.
                Select Case altCode
                    Case 0
                        altImage = 0
                    Case 2
                        altImage = 1
                    Case 1
                        altImage = 2
                    Case 3
                        altImage = 3
                    Case 64
                        altImage = 4
                    Case 66
                        altImage = 5
                    Case 65
                        altImage = 6
                    Case 67
                        altImage = 7
                    Case 32
                        altImage = 8
                    Case 34
                        altImage = 9
                    Case 33
                        altImage = 10
                    Case 35
                        altImage = 11
                    Case 96
                        altImage = 12
                    Case 98
                        altImage = 13
                    Case 97
                        altImage = 14
                    Case 99
                        altImage = 15

                End Select
                ' The Tag holds the code as text, with Str's leading space, and is what
                ' saveProject writes back; the cell itself shows only the picture.
                f.StepGrid.Rows.Item(nm).Cells("colALT").Tag = Str(altCode)
                f.StepGrid.Rows.Item(nm).Cells("colALT").Value = f.AltImageList.Images(altImage)

                k = objReader.ReadLine '7/31/23

                ' Same rule as SYNC: only "ON" enables FLUSH.
                If k = "ON" Then
                    f.StepGrid.Rows.Item(nm).Cells("colFLUSH").Value = "ON"
                    f.StepGrid.Rows.Item(nm).Cells("colFLUSH").Style.BackColor = Color.LimeGreen
                    f.StepGrid.Rows.Item(nm).Cells("colFLUSH").Style.ForeColor = Color.White
                Else
                    f.StepGrid.Rows.Item(nm).Cells("colFLUSH").Value = "OFF"
                    f.StepGrid.Rows.Item(nm).Cells("colFLUSH").Style.BackColor = Color.White
                    f.StepGrid.Rows.Item(nm).Cells("colFLUSH").Style.ForeColor = Color.Black
                End If
            Next


            Dim k2 As Integer

            ' Slot 0 holds only the valve count; valves 1 to that count follow, eight lines each,
            ' in saveProject's order.
            f.valves(0) = New Valve
            f.valves(0).Number = CInt(objReader.ReadLine)

            ' An error inside the valve block is swallowed here, so loading goes on to the notes
            ' from wherever the reader stopped, and menu items after the failing valve are not
            ' added.
            Try
                For k2 = 1 To f.valves(0).Number

                    f.valves(k2) = New Valve

                    f.valves(k2).Number = CInt(objReader.ReadLine)
                    f.valves(k2).Solution = objReader.ReadLine
                    f.valves(k2).SpikeVolt = CSng(objReader.ReadLine)
                    f.valves(k2).SpikeTime = CSng(objReader.ReadLine)
                    f.valves(k2).HoldVolt = CSng(objReader.ReadLine)
                    f.valves(k2).Pressure = CSng(objReader.ReadLine)
                    f.valves(k2).FlowRate = CSng(objReader.ReadLine)
                    f.valves(k2).Syringe = CInt(objReader.ReadLine)

                    ' Valve numbers 1 to 32 each add their own Insert Row menu item; any other
                    ' number adds none.
                    Select Case f.valves(k2).Number

                        Case 1
                            f.mnuInsertRow.DropDownItems.Add(Itemvalve1)

                        Case 2
                            f.mnuInsertRow.DropDownItems.Add(Itemvalve2)

                        Case 3
                            f.mnuInsertRow.DropDownItems.Add(Itemvalve3)

                        Case 4
                            f.mnuInsertRow.DropDownItems.Add(Itemvalve4)

                        Case 5
                            f.mnuInsertRow.DropDownItems.Add(Itemvalve5)

                        Case 6
                            f.mnuInsertRow.DropDownItems.Add(Itemvalve6)

                        Case 7
                            f.mnuInsertRow.DropDownItems.Add(Itemvalve7)

                        Case 8
                            f.mnuInsertRow.DropDownItems.Add(Itemvalve8)

                        Case 9
                            f.mnuInsertRow.DropDownItems.Add(Itemvalve9)

                        Case 10
                            f.mnuInsertRow.DropDownItems.Add(Itemvalve10)

                        Case 11
                            f.mnuInsertRow.DropDownItems.Add(Itemvalve11)

                        Case 12
                            f.mnuInsertRow.DropDownItems.Add(Itemvalve12)
                        Case 13
                            f.mnuInsertRow.DropDownItems.Add(Itemvalve13)
                        Case 14
                            f.mnuInsertRow.DropDownItems.Add(Itemvalve14)

                        Case 15
                            f.mnuInsertRow.DropDownItems.Add(Itemvalve15)
                        Case 16
                            f.mnuInsertRow.DropDownItems.Add(Itemvalve16)
                        Case 17
                            f.mnuInsertRow.DropDownItems.Add(Itemvalve17)
                        Case 18
                            f.mnuInsertRow.DropDownItems.Add(Itemvalve18)
                        Case 19
                            f.mnuInsertRow.DropDownItems.Add(Itemvalve19)

                        Case 20
                            f.mnuInsertRow.DropDownItems.Add(Itemvalve20)

                        Case 21
                            f.mnuInsertRow.DropDownItems.Add(Itemvalve21)

                        Case 22
                            f.mnuInsertRow.DropDownItems.Add(Itemvalve22)

                        Case 23
                            f.mnuInsertRow.DropDownItems.Add(Itemvalve23)

                        Case 24
                            f.mnuInsertRow.DropDownItems.Add(Itemvalve24)

                        Case 25
                            f.mnuInsertRow.DropDownItems.Add(Itemvalve25)

                        Case 26
                            f.mnuInsertRow.DropDownItems.Add(Itemvalve26)

                        Case 27
                            f.mnuInsertRow.DropDownItems.Add(Itemvalve27)

                        Case 28
                            f.mnuInsertRow.DropDownItems.Add(Itemvalve28)

                        Case 29
                            f.mnuInsertRow.DropDownItems.Add(Itemvalve29)

                        Case 30
                            f.mnuInsertRow.DropDownItems.Add(Itemvalve30)

                        Case 31
                            f.mnuInsertRow.DropDownItems.Add(Itemvalve31)

                        Case 32
                            f.mnuInsertRow.DropDownItems.Add(Itemvalve32)

                    End Select
                Next


                ' The fixed insert entries follow the valve items, in this order.
                f.mnuInsertRow.DropDownItems.Add(ItemPause)
                f.mnuInsertRow.DropDownItems.Add(ItemWaitForUser)
                f.mnuInsertRow.DropDownItems.Add(ItemWaitForInput)
                f.mnuInsertRow.DropDownItems.Add(ItemWait)
                f.mnuInsertRow.DropDownItems.Add(ItemFlush) '7/31
                f.mnuInsertRow.DropDownItems.Add(ItemALT1)
                f.mnuInsertRow.DropDownItems.Add(ItemALT2)
                f.mnuInsertRow.DropDownItems.Add(ItemALT3)
                f.mnuInsertRow.DropDownItems.Add(ItemALT4)

            Catch ex As Exception

            End Try


            ' Notes take everything left after the last valve, so they may span many lines.
            f.rtbNotes.Text = (objReader.ReadToEnd)

            objReader.Dispose()
            objReader = Nothing


            ' Both take the open dialog's path rather than fn; OpenDialog_FileOk passes that same
            ' path as fn.
            SaveDialog.Tag = OpenDialog.FileName
            My.Settings.setLastFileUsed = OpenDialog.FileName

            f.Text = "Octaflow - " & My.Settings.setLastFileUsed

            f.drawPS()
            f.drawGrid()

        Catch ex As Exception
            ' The reader is disposed here only if the earlier Dispose has not run and cleared it.
            If objReader IsNot Nothing Then objReader.Dispose()

            MsgBox("File could not be opened. It may be corrupt or an invalid file type.", MsgBoxStyle.Information, "Octaflow")
        End Try
    End Sub


    Private Sub saveProject(fn As String)
        ' Writes the active ValveSequenceForm to fn in the layout openProject reads: header, step
        ' blocks, valves, then notes with no trailing line break.
        Dim objWriter As TextWriter
        Dim f As ValveSequenceForm

        ' With no active child f is Nothing, and its first use inside the Try throws into the
        ' Catch.
        f = ActiveMdiChild
        Try

            objWriter = System.IO.File.CreateText(fn)

            ' Gives the same text as WriteLine with the default Windows line ending; openProject
            ' and OpenDialog_FileOk compare this line exactly.
            objWriter.Write("Verx64" & vbCrLf)
            objWriter.WriteLine(f.unitsPress)
            objWriter.WriteLine(f.unitsTime)
            objWriter.WriteLine(f.unitsFlow)
            objWriter.WriteLine(f.tubingSize)

            ' StepCount is refreshed from the grid leaving its last row out, so 6 grid rows save 5
            ' step blocks.
            f.seqData.StepCount = f.StepGrid.RowCount - 1
            objWriter.WriteLine(f.seqData.StepCount)
            objWriter.WriteLine(f.seqData.LPCount)
            objWriter.WriteLine(f.seqData.LPStart)
            objWriter.WriteLine(f.seqData.LPEnd)
            objWriter.WriteLine(f.seqData.StartStep)
            objWriter.WriteLine(f.seqData.EndStep)


            Dim i As Integer
            For i = 0 To f.seqData.StepCount - 1

                objWriter.WriteLine(f.StepGrid.Rows(i).Tag)
                objWriter.WriteLine(f.StepGrid.Rows(i).Cells("colValve").Value)
                objWriter.WriteLine(f.StepGrid.Rows(i).Cells("colSolution").Value)
                objWriter.WriteLine(f.StepGrid.Rows(i).Cells("colTime").Value)
                objWriter.WriteLine(f.StepGrid.Rows(i).Cells("colPressure").Value)
                objWriter.WriteLine(f.StepGrid.Rows(i).Cells("colFlow").Value)

                objWriter.WriteLine(f.StepGrid.Rows(i).Cells("colSpikeVolt").Value)
                objWriter.WriteLine(f.StepGrid.Rows(i).Cells("colSpikeTime").Value)
                objWriter.WriteLine(f.StepGrid.Rows(i).Cells("colSYNC").Value)
                ' ALT is saved from the cell Tag, the numeric code, not from its picture Value.
                objWriter.WriteLine(f.StepGrid.Rows(i).Cells("colALT").Tag) '7/31
                objWriter.WriteLine(f.StepGrid.Rows(i).Cells("colFLUSH").Value)

            Next


            ' Valve count first, then one eight-line block for each valve from 1 to that count.
            objWriter.WriteLine(f.valves(0).Number)

            Dim m As Integer

            For m = 1 To f.valves(0).Number

                objWriter.WriteLine(f.valves(m).Number)
                objWriter.WriteLine(f.valves(m).Solution)
                objWriter.WriteLine(f.valves(m).SpikeVolt)
                objWriter.WriteLine(f.valves(m).SpikeTime)
                objWriter.WriteLine(f.valves(m).HoldVolt)
                objWriter.WriteLine(f.valves(m).Pressure)
                objWriter.WriteLine(f.valves(m).FlowRate)
                objWriter.WriteLine(f.valves(m).Syringe)

            Next

            ' Write rather than WriteLine, so ReadToEnd on reopening gives back the notes without
            ' an added line break.
            objWriter.Write(f.rtbNotes.Text)

            objWriter.Dispose()
            objWriter = Nothing

            ' The last-used path comes from fn but SaveDialog.Tag from SaveDialog.FileName;
            ' SaveDialog_FileOk passes that same name as fn.
            My.Settings.setLastFileUsed = fn
            f.Text = "Octaflow - " & fn

            SaveDialog.Tag = SaveDialog.FileName
            'should already have all settings from the new one


        Catch
            ' A failed write is reported, and the file is let go of.
            If objWriter IsNot Nothing Then objWriter.Dispose()
            MsgBox("File could not be saved.", MsgBoxStyle.Information, "Octaflow")
        End Try


    End Sub

    ''' <summary>
    ''' Reads the older layout, which has no version line or tubing size and orders its fields
    ''' differently, into a new ValveSequenceForm. Absent fields get defaults: tubing size and
    ''' syringe from settings, FLUSH off, valve flow rate 0. It has no Try of its own, so
    ''' OpenDialog_FileOk reports its errors.
    ''' </summary>
    Private Sub convertFile(fn)
        Dim objReader As IO.TextReader
        objReader = IO.File.OpenText(fn)



        Dim f As New ValveSequenceForm

        f.unitsPress = objReader.ReadLine
        f.unitsTime = objReader.ReadLine
        f.unitsFlow = objReader.ReadLine 'doesn't actually matter in the older files.
        f.tubingSize = My.Settings.setTubingSize
        ' Shown once its units are known, which its Load puts in the column headers, and before
        ' the sequence values, which its Load resets.
        f.MdiParent = Me
        f.Show()
        pressUnits = f.unitsPress
        timeUnits = f.unitsTime
        lbl6.Text = "(" & f.unitsPress & ")"

        f.seqData.StepCount = CInt(objReader.ReadLine)
        f.seqData.LPCount = CInt(objReader.ReadLine)
        f.seqData.LPStart = CSng(objReader.ReadLine)
        f.seqData.LPEnd = CSng(objReader.ReadLine)
        f.seqData.StartStep = CSng(objReader.ReadLine)
        f.seqData.EndStep = CSng(objReader.ReadLine)

        Dim nm As Integer
        ' Each older step block is fifteen lines: valve, solution, time, pressure, spike volt,
        ' spike time, SYNC, one skipped line, four ALT flags, two skipped lines, then the row Tag
        ' last instead of first. There is no flow line.
        For nm = 0 To f.seqData.StepCount - 1
            f.StepGrid.Rows.Add()

            f.StepGrid.Rows.Item(nm).Cells("colStep").Value = nm + 1
            f.StepGrid.Rows.Item(nm).Cells("colValve").Value = objReader.ReadLine

            f.StepGrid.Rows.Item(nm).Cells("colSolution").Value = objReader.ReadLine
            f.StepGrid.Rows.Item(nm).Cells("colTime").Value = objReader.ReadLine
            f.StepGrid.Rows.Item(nm).Cells("colPressure").Value = objReader.ReadLine

            f.StepGrid.Rows.Item(nm).Cells("colSpikeVolt").Value = objReader.ReadLine
            f.StepGrid.Rows.Item(nm).Cells("colSpikeTime").Value = objReader.ReadLine

            ' Older files store SYNC as "True" or "False"; only "True" after trimming turns it on,
            ' and no cell colours are set here.
            If Trim(objReader.ReadLine) = "True" Then
                f.StepGrid.Rows.Item(nm).Cells("colSYNC").Value = "ON"
            Else
                f.StepGrid.Rows.Item(nm).Cells("colSYNC").Value = "OFF"
            End If

            objReader.ReadLine() 'don't need sync12

            '5/14/15 IIa update in 4/13 older version
            'alt valve update alt1,2,3,4
            Dim altBits As Integer = 0

            ' The four ALT flags are read as bits 8, 4, 2 and 1 in file order. The first line is
            ' trimmed before comparing; the other three must read exactly "True".
            If Trim(objReader.ReadLine) = "True" Then
                altBits = altBits + 8

            End If

            If objReader.ReadLine = "True" Then
                altBits = altBits + 4

            End If

            If objReader.ReadLine = "True" Then
                altBits = altBits + 2

            End If

            If objReader.ReadLine = "True" Then
                altBits = altBits + 1

            End If

            Dim altCode As Integer

            ' Turns the flag bits into the ALT code openProject expects: bits 8, 4, 2, 1 become
            ' 32, 64, 1, 2. E.g. flags True, False, True, False give altBits 10 and code 32 + 1 =
            ' 33, which openProject shows as image 10.
            Select Case altBits
                Case 0
                    altCode = 0
                Case 1
                    altCode = 2
                Case 2
                    altCode = 1
                Case 3
                    altCode = 3
                Case 4
                    altCode = 64
                Case 5
                    altCode = 66
                Case 6
                    altCode = 65
                Case 7
                    altCode = 67
                Case 8
                    altCode = 32
                Case 9
                    altCode = 34
                Case 10
                    altCode = 33
                Case 11
                    altCode = 35
                Case 12
                    altCode = 96
                Case 13
                    altCode = 98
                Case 14
                    altCode = 97
                Case 15
                    altCode = 99

            End Select

            f.StepGrid.Rows.Item(nm).Cells("colFLUSH").Value = "OFF"
            ' Only the Tag is set, with Str's leading space, e.g. " 33"; the cell gets no picture
            ' here.
            f.StepGrid.Rows.Item(nm).Cells("colALT").Tag = Str(altCode)


            objReader.ReadLine() 'don't need valve
            objReader.ReadLine() 'dont need sol


            f.StepGrid.Rows.Item(nm).Tag = objReader.ReadLine
        Next

        Dim k As Integer


        f.valves(0) = New Valve
        ' The count line matches the new layout, but each older valve block has Solution before
        ' Number and Pressure before the voltages, and its last two lines are unused.
        f.valves(0).Number = CInt(objReader.ReadLine)

        '7/31 added flush variable there so was off here 4/13
        For k = 1 To f.valves(0).Number

            f.valves(k) = New Valve
            f.valves(k).Solution = objReader.ReadLine
            f.valves(k).Number = CInt(objReader.ReadLine)
            f.valves(k).Pressure = CSng(objReader.ReadLine)

            f.valves(k).SpikeVolt = CSng(objReader.ReadLine)
            f.valves(k).SpikeTime = CSng(objReader.ReadLine)
            f.valves(k).HoldVolt = CSng(objReader.ReadLine)

            objReader.ReadLine() 'don't need SYNC messy
            objReader.ReadLine() 'dont need valve messy

            ' The older layout has no flow rate; the syringe comes from the current setting.
            f.valves(k).FlowRate = 0
            f.valves(k).Syringe = My.Settings.setSyringe

        Next

        f.rtbNotes.Text = (objReader.ReadToEnd)

        objReader.Dispose()
        objReader = Nothing


        ' Records the open dialog's path, as openProject does.
        SaveDialog.Tag = OpenDialog.FileName
        My.Settings.setLastFileUsed = OpenDialog.FileName


        f.Text = "Octaflow - " & My.Settings.setLastFileUsed
        f.drawPS()
        f.drawGrid()


    End Sub


    ''' <summary>
    ''' Handles OK on the shared open dialog: its Title decides between loading a project and
    ''' sending the file to upgradeFirmware.
    ''' </summary>
    Private Sub OpenDialog_FileOk(sender As Object, e As ComponentModel.CancelEventArgs) Handles OpenDialog.FileOk
        If OpenDialog.Title = "Open Project" Then
            ' A file without the "Verx64" header line is in the older layout.
            If IO.File.ReadLines(OpenDialog.FileName).FirstOrDefault() = "Verx64" Then
                openProject(OpenDialog.FileName)
            Else
                ' openProject catches its own read errors; convertFile has no Try, so its errors
                ' are reported here.
                Try
                    convertFile(OpenDialog.FileName)
                Catch
                    MsgBox("File could not be opened. It may be corrupt or an invalid file type.", MsgBoxStyle.Information, "Octaflow")
                End Try
            End If
        Else
            upgradeFirmware(OpenDialog.FileName)
        End If

    End Sub



    Private Sub SaveDialog_FileOk(sender As Object, e As ComponentModel.CancelEventArgs) Handles SaveDialog.FileOk
        saveProject(SaveDialog.FileName)
        ' saveProject sets this only after a successful write; here it is set after every attempt,
        ' including one that failed.
        My.Settings.setLastFileUsed = SaveDialog.FileName
    End Sub

#End Region

End Class
