''' <summary>
''' Drives the program's modal dialogs headlessly. Before each ShowDialog or menu click, a handler
''' registered with UI.OnDialog answers the dialog in code. The test then checks the shared globals
''' the dialog leaves behind, such as FileToOpen, cpKs, cpKvals, IDList or a captured message-box
''' caption. The K-file tests run as a chain. WriteKsFile saves K values through FormKValues, and
''' AnswerLoadKs loads them through FormLoadKs by browsing, typing the path into the file dialog and
''' pressing Open. The help test puts a script in place of the browser and waits for the file that
''' script writes.
''' </summary>
Public Class DialogsTests
    Implements IClassFixture(Of MainWindowClosed)

    <Fact>
    Public Sub NewFileOkGivesEachTypeFormMainNewFileReads()
        UI.Run(Sub()
                   Dim d = MyProject.Forms.FormNewFile
                   Dim pick As RadioButton = Nothing
                   UI.OnDialog(Sub(f)
                                   ' The pick variable is captured by the handler and set before
                                   ' each ShowDialog, so every showing selects the option for the
                                   ' current loop pass.
                                   pick.Checked = True
                                   d.OK_Button.PerformClick()
                               End Sub)
                   For Each c In {(d.OptOD, "OD"), (d.OptKS, "KS"), (d.OptCON, "CON"), (d.OptZBK, "ZBK"), (d.OptSTAT, "STAT")}
                       pick = c.Item1
                       Assert.Equal(DialogResult.OK, d.ShowDialog())
                       Assert.Equal(c.Item2, FileToOpen)
                   Next
               End Sub)
    End Sub

    <Fact>
    Public Sub NewFileCancelOrCloseBoxLeavesNothingToCreate()
        UI.Run(Sub()
                   Dim d = MyProject.Forms.FormNewFile
                   ' FileToOpen is preset to a non-empty value, so the check below proves the
                   ' dialog cleared it rather than finding it already empty.
                   FileToOpen = "KS"
                   UI.OnDialog(Sub(f) d.Cancel_Button.PerformClick())
                   d.ShowDialog()
                   Assert.Equal("", FileToOpen)
                   FileToOpen = "KS"
                   UI.OnDialog(Sub(f) f.Close())
                   d.ShowDialog()
                   Assert.Equal("", FileToOpen)
               End Sub)
    End Sub

    ''' <summary>Writes a .ks1 with Ks 0.5, 1.5, 2.5, ... through FormKValues, the program's writer.</summary>
    Private Function WriteKsFile(name As String) As String
        Dim path = IO.Path.Combine(Environment.GetEnvironmentVariable("HOME"), name)
        LoadODSettings()
        Dim kv As New FormKValues
        kv.FileIndex = FileManagerOpen("", "ks1")
        kv.Show()
        ' Writes K values 0.5, 1.5, 2.5 and so on into column 0, one per row k.
        For k = 0 To numKs - 1
            kv.Grid.Rows(k).Cells(0).Value = k + 0.5
        Next
        kv.SaveTheFile(path)
        kv.Close()
        Return path
    End Function

    ''' <summary>
    ''' Holds the caption of the last message box seen during loading. xUnit makes a new instance
    ''' for each test, so it starts as Nothing in every test.
    ''' </summary>
    Private message As String

    ''' <summary>Answers FormLoadKs: Browse for reaction 1, pick the file, then finish (again at each poll while it stays open).</summary>
    Private Sub AnswerLoadKs(path As String, finish As Action(Of FormLoadKs))
        Dim d = MyProject.Forms.FormLoadKs
        Dim browsed = False
        UI.OnDialog(Sub(f)
                        If f Is d Then
                            ' The first poll clicks Browse. Later polls wait until no other
                            ' visible modal form, such as the file dialog or a message box, is
                            ' still open, and only then run finish.
                            If Not browsed Then
                                browsed = True
                                d.Button1.PerformClick()
                            ElseIf Not Application.OpenForms.Cast(Of Form).Any(Function(o) o IsNot d AndAlso o.Modal AndAlso o.Visible) Then
                                finish(d)
                            End If
                        ElseIf f.GetType.Name = "MessageBoxForm" Then
                            ' A message box while the file loads.
                            message = f.Text
                            f.Close()
                        Else
                            ' The file dialog: type the path and press Open (again at the next poll while it stays open).
                            GetType(FileDialog).GetField("fileNameComboBox", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(d.OpenFileDialog).Text = path
                            GetType(FileDialog).GetField("openSaveButton", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(d.OpenFileDialog).PerformClick()
                        End If
                    End Sub)
    End Sub

    <Fact>
    Public Sub LoadKsFillsReactionFromKValuesFileAndCollectPredictsWithIt()
        UI.Run(Sub()
                   Dim path = WriteKsFile("dialogs.ks1")
                   AnswerLoadKs(path, Sub(d)
                                          d.chkAvg.Checked = True
                                          d.OK_Button.PerformClick()
                                      End Sub)
                   Assert.Equal(DialogResult.OK, MyProject.Forms.FormLoadKs.ShowDialog())
                   For k = 0 To numKs - 1
                       Assert.Equal(k + 0.5, cpKs(1, k))
                   Next
                   ' Only index 1 is set, showing that reaction 1 alone took K values from a file.
                   Assert.Equal({False, True, False, False, False}, cpKvals)
                   Assert.Equal("dialogs.ks1", cpProd)

                   ' FormCollect in KS-file mode predicts reaction 1 as K0 + the sum of Kn * reading n
                   ' (readings 15 and 16 are the temperatures), and reaction 3 as the average.
                   Dim ods(32) As Double
                   Dim expected = 0.5
                   For n = 1 To 16
                       ods(n) = n / 10
                       ' K_n is n + 0.5 and reading n is n/10. The expected result is 0.5 + Σ (n²
                       ' + 0.5n)/10 for n from 1 to 16, which is 0.5 + (1496 + 68)/10 = 156.9.
                       expected += (n + 0.5) * ods(n)
                   Next
                   cPredicting = -1
                   ' CalculateResults is private, so it is invoked by reflection on a new
                   ' FormCollect with the readings as its only argument.
                   GetType(FormCollect).GetMethod("CalculateResults", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(New FormCollect, {ods})
                   Assert.Equal(expected, cpResults(1), 9)
                   Assert.Equal(expected / 2, cpResults(3), 9)
               End Sub)
    End Sub

    <Fact>
    Public Sub LoadKsRefusesFileWithWrongKCount()
        UI.Run(Sub()
                   Dim path = WriteKsFile("wrongcount.ks1")
                   Dim lines = IO.File.ReadAllLines(path)
                   ' The first line is replaced by numKs − 2, a count that no longer matches the
                   ' Ks written below it.
                   lines(0) = CStr(numKs - 2)
                   IO.File.WriteAllLines(path, lines)
                   Dim okTried = False
                   AnswerLoadKs(path, Sub(d)
                                          ' With no file loaded OK keeps the dialog open; the next poll cancels.
                                          If message Is Nothing Then Exit Sub
                                          If okTried Then d.Cancel_Button.PerformClick() Else d.OK_Button.PerformClick()
                                          okTried = True
                                      End Sub)
                   Assert.Equal(DialogResult.Cancel, MyProject.Forms.FormLoadKs.ShowDialog())
                   Assert.Equal("Incorrect File.", message)
                   ' The refused file leaves reaction 1 unmarked and its file box empty.
                   Assert.False(cpKvals(1))
                   Assert.Equal("", MyProject.Forms.FormLoadKs.txtKFile1.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub HelpContentsHandsThePageToTheDesktopsOpener()
        ' Given no display, xdg-open hands a page to BROWSER: here a script noting its argument, so
        ' no browser is left running.
        Dim dir = IO.Path.Combine(IO.Path.GetTempPath(), "help-" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(dir)
        ' The script writes the page argument to a temporary file and renames it to opened. This
        ' way the wait loop below only ever sees a complete file.
        IO.File.WriteAllText(dir & "/browser", "#!/bin/sh" & vbLf & "echo ""$1"" > " & dir & "/o && mv " & dir & "/o " & dir & "/opened" & vbLf)
        Process.Start("chmod", "+x " & dir & "/browser").WaitForExit()
        Environment.SetEnvironmentVariable("BROWSER", dir & "/browser")
        ' The page lies in the program's folder (the tests' folder holds a copy), wherever a file
        ' dialog has moved the working directory.
        Dim cwd = Environment.CurrentDirectory
        ' The working directory is moved away, so finding the page shows it is located by the
        ' program's folder and not by the current directory.
        Environment.CurrentDirectory = dir
        Dim captions As New List(Of String)
        UI.Run(Sub()
                   UI.OnDialog(Sub(f)
                                   captions.Add(f.Text)
                                   f.Close()
                               End Sub)
                   ' Only the opener goes without: the program is already on the display.
                   Dim display = Environment.GetEnvironmentVariable("DISPLAY")
                   Environment.SetEnvironmentVariable("DISPLAY", Nothing)
                   MyProject.Forms.FormMain.ContentsToolStripMenuItem.PerformClick()
                   Environment.SetEnvironmentVariable("DISPLAY", display)
                   ' If the script never runs within 20 seconds, the loop stops, and reading the
                   ' missing opened file makes the test fail.
                   Dim deadline = Now.AddSeconds(20)
                   Do Until IO.File.Exists(dir & "/opened") OrElse Now > deadline
                       UI.Pump(0.2)
                   Loop
               End Sub)
        Environment.CurrentDirectory = cwd
        ' No dialog at all may appear, so an error box about the opener would fail the test.
        Assert.Empty(captions)
        Assert.Equal(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ZX-101RZ.html"), IO.File.ReadAllText(dir & "/opened").Trim())
    End Sub

    <Fact>
    Public Sub SampleIDsClosedWithTheCloseBoxKeepNoneAdded()
        UI.Run(Sub()
                   Dim kept = SampleFiles
                   ReDim SampleFiles(0)
                   ReDim SampleFiles(0).SampleArray(1)
                   SampleFiles(0).SampleArray(1).ID = "S1"
                   SampleFiles(0).numSamples = 1
                   IDListPointer = 0
                   Dim d = MyProject.Forms.FormEnterSampleIDs
                   Dim results As New List(Of DialogResult)
                   ' Once with OK, then again with the close box.
                   For Each closeBox In {False, True}
                       ' The exclusion list is reset before each round, so each round starts with
                       ' no IDs added.
                       ReDim IDList(0)
                       UI.OnDialog(Sub(f)
                                       d.txtID.Text = "S1"
                                       d.Add_Button.PerformClick()
                                       ' Button1 ends the first round with OK, and the close box
                                       ' ends the second.
                                       If closeBox Then f.Close() Else d.Button1.PerformClick()
                                   End Sub)
                       results.Add(d.ShowDialog())
                   Next
                   SampleFiles = kept
                   Assert.Equal(New DialogResult() {DialogResult.OK, DialogResult.Cancel}, results.ToArray())
                   ' After the close-box round the list is back to its single slot, so the S1
                   ' added in that round was dropped.
                   Assert.Equal(0, UBound(IDList))
               End Sub)
    End Sub

    <Fact>
    Public Sub EnterConClosedWithTheCloseBoxAfterAnOkIsCancel()
        UI.Run(Sub()
                   Dim d = MyProject.Forms.FormEnterCon
                   UI.OnDialog(Sub(f) d.OK_Button.PerformClick())
                   Assert.Equal(DialogResult.OK, d.ShowDialog())
                   UI.OnDialog(Sub(f) f.Close())
                   ' The same default instance is reused. Closing it with the close box after an
                   ' earlier OK still returns Cancel, so the earlier result is not carried over.
                   Assert.Equal(DialogResult.Cancel, d.ShowDialog())
               End Sub)
    End Sub
End Class
