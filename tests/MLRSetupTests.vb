''' <summary>
''' Tests the reduction path from an OD grid through the setup dialog, answering each modal window
''' as UI.OnDialog reports it. OpenODDocument builds a seven-sample document whose CON 1 is an exact
''' linear function of OD 1 and OD 2, so every fit that succeeds must return the coefficients 2, 3
''' and -1.5. The first test checks that a reduction saves the file, opens a results window and
''' writes one .ks1 file per tumble holding those coefficients. It then zeroes OD 2 so the fits
''' fail, and checks that the error message ends the run. The second test feeds the setup dialog a
''' queue of inputs that are each refused, then cancels.
''' </summary>
Public Class MLRSetupTests
    Implements IClassFixture(Of MainWindowClosed)
    ''' <summary>
    ''' Opens an OD document named folder/run.zod in a grid, holding seven samples whose CON 1 is
    ''' exactly 2 + 3 OD(1) - 1.5 OD(2), and returns the grid.
    ''' </summary>
    Private Function OpenODDocument(folder As String) As FormODGrid
        ' The main window must be up before files can be opened into it; the loop below waits for
        ' the splash screen to close.
        MyProject.Forms.FormMain.Show()
        ' The splash ends by restyling the main window: let it finish first.
        Do While Application.OpenForms.OfType(Of FormSplashScreen).Any()
            UI.Pump(0.1)
        Loop
        ' The folder is new and empty, so run.zod does not exist yet; the first test's later check
        ' that it exists shows that the reduction saved it.
        Dim index As Integer = FileManagerOpen(Path.Combine(folder, "run.zod"), "zod")
        ' s is indexed from 1 up to numWavelengths + numTemps; p is passed to AddSample unchanged,
        ' all zeros.
        Dim s(numWavelengths + numTemps + 2) As Double, p(4) As Double
        For k = 1 To 7
            For i = 3 To numWavelengths + numTemps
                ' Gives the remaining columns values in 0 to 1 that differ between samples, e.g. k
                ' = 1, i = 3: (7 + 9) Mod 11 = 5, so 0.5.
                s(i) = ((k * 7 + i * 3) Mod 11) / 10
            Next
            s(1) = k / 10
            ' (k * k) Mod 5 binds first, so across k = 1 to 7 OD 2 is 0.1, 0.4, 0.4, 0.1, 0, 0.1,
            ' 0.4, which is not proportional to OD 1 = k / 10. For k = 3 this gives CON 1 = 2 +
            ' 0.9 - 0.6 = 2.3.
            s(2) = (k * k Mod 5) / 10
            AddSample(FileManager(index).sIndex, s, "S" & k, p)
            ' The kth sample added is at SampleArray(k), and its constituent is set afterwards so
            ' it holds the exact relation.
            SampleFiles(FileManager(index).sIndex).SampleArray(k).Con(1) = 2 + 3 * s(1) - 1.5 * s(2)
        Next
        ' A dirty document makes Reduce ask to save first; the tests that want no such prompt
        ' clear this flag again.
        FileManager(index).Dirty = True
        MyProject.Forms.FormMain.GridView(index)
        ' Single fails the test unless exactly one grid shows this document.
        Return MyProject.Forms.FormMain.MdiChildren.OfType(Of FormODGrid).Single(Function(g) g.FileIndex = index)
    End Function

    ''' <summary>Clicks the button of a MsgBox (or any dialog) whose text is given.</summary>
    Private Sub Answer(f As Form, text As String)
        ' Mnemonic markers are removed, so a button captioned "&Yes" matches "Yes"; the first
        ' match is clicked.
        f.Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = text).PerformClick()
    End Sub

    Private Function TempFolder() As String
        ' A random folder name gives each run its own empty folder, so its .ks1 files cannot mix
        ' with those of another run.
        Dim folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    <Fact>
    Public Sub ReduceWritesTheCoefficientsOfAnExactRelation()
        Dim folder = TempFolder()
        UI.Run(Sub()
                   Dim grid = OpenODDocument(folder)
                   ' A setup form opened for the first time, as after the program starts.
                   MyProject.Forms.FormMLRSetup = Nothing
                   ' Constituent 1, the first two filters and the tumbles, then OK.
                   Dim fillIn = Sub(d As FormMLRSetup, tumbles As String)
                                    ' Index 0 of the constituent list is constituent 1.
                                    d.lstCons.SetItemChecked(0, True)
                                    For i = 0 To d.lstFilters.Items.Count - 1
                                        ' Checks the first two filters and unchecks all the
                                        ' others, so each fit uses exactly OD 1 and OD 2.
                                        d.lstFilters.SetItemChecked(i, i < 2)
                                    Next
                                    ' Typed into the box, not set with its arrows.
                                    d.numTumble.Controls.OfType(Of TextBox).Single().Text = tumbles
                                    d.OK_Button.PerformClick()
                                End Sub
                   ' The setup dialog is filled only the first time it appears; any later
                   ' appearance is left alone.
                   Dim answered As Boolean = False
                   UI.OnDialog(Sub(f)
                                   If TypeOf f Is FormMLRSetup AndAlso Not answered Then
                                       answered = True
                                       fillIn(DirectCast(f, FormMLRSetup), "2")
                                   ElseIf f.GetType().Name.Contains("MessageBox") Then
                                       ' "File must be saved before reduction. ... save it now?"
                                       Answer(f, "Yes")
                                   End If
                               End Sub)
                   grid.ReduceToolStripMenuItem.PerformClick()
                   Assert.True(File.Exists(Path.Combine(folder, "run.zod")))
                   Assert.True(MyProject.Forms.FormMain.MdiChildren.OfType(Of FormMLRResults).Any())
                   grid.Close()
                   ' OD 2 zeroed in all seven samples leaves the first fit no unique solution, in
                   ' the first six the tumble that removes S7: the message ends the run, its dialog
                   ' closes and no results are shown.
                   For Each zeroed In {7, 6}
                       Dim failing = OpenODDocument(TempFolder())
                       ' Cleared so that no save prompt appears and the only message box is the
                       ' failure message.
                       FileManager(failing.FileIndex).Dirty = False
                       For k = 1 To zeroed
                           SampleFiles(FileManager(failing.FileIndex).sIndex).SampleArray(k).OD(2) = 0
                       Next
                       Dim views = MyProject.Forms.FormMain.MdiChildren.OfType(Of FormMLRResults).Count()
                       ' setUp fills the dialog once, told records that the failure message came,
                       ' and stuck records a progress window that was still shown after it.
                       Dim setUp = False, told = False, stuck = False
                       MyProject.Forms.FormMLRSetup = Nothing
                       UI.OnDialog(Sub(f)
                                       If TypeOf f Is FormMLRSetup AndAlso Not setUp Then
                                           setUp = True
                                           fillIn(DirectCast(f, FormMLRSetup), "1")
                                       ElseIf TypeOf f Is FormMLRProgress AndAlso told Then
                                           stuck = True
                                           ' Closing the leftover progress window keeps the test
                                           ' from hanging; the test still fails, through stuck.
                                           f.Close()
                                       ElseIf f.GetType().Name.Contains("MessageBox") Then
                                           told = True
                                           Answer(f, "OK")
                                       End If
                                   End Sub)
                       failing.ReduceToolStripMenuItem.PerformClick()
                       Assert.True(told)
                       Assert.False(stuck)
                       Assert.False(mlrSuccess)
                       ' Compared with the count taken before this run, so results windows left by
                       ' the first reduction do not matter.
                       Assert.Equal(views, MyProject.Forms.FormMain.MdiChildren.OfType(Of FormMLRResults).Count())
                       failing.Close()
                   Next
               End Sub)
        ' Sorting by name makes the comparison independent of the order the directory lists the
        ' files in.
        Dim kFiles = Directory.GetFiles(folder, "*.ks1").Select(Function(n) Path.GetFileName(n)).OrderBy(Function(n) n).ToArray()
        ' A tumble count of 2 produces files for tumbles 0, 1 and 2, each named from the document,
        ' the constituent and the tumble.
        Assert.Equal({"run-Con1Tum0.ks1", "run-Con1Tum1.ks1", "run-Con1Tum2.ks1"}, kFiles)
        For Each name In Directory.GetFiles(folder, "*.ks1")
            ' Line 0 is numKs - 1, then five lines per wavelength and temperature, then the Ks.
            Dim lines = File.ReadAllLines(name)
            ' Val parses each K line; only the first numKs lines after the header are read.
            Dim ks = lines.Skip(1 + 5 * (numWavelengths + numTemps)).Take(numKs).Select(Function(l) Val(l)).ToArray()
            ' With only OD 1 and OD 2 chosen, the intercept and the two filter coefficients come
            ' first and the remaining Ks stay zero.
            Assert.Equal(New Double() {2, 3, -1.5}, ks.Take(3))
            Assert.All(ks.Skip(3), Sub(k) Assert.Equal(0.0, k))
        Next
    End Sub

    <Fact>
    Public Sub OKRefusesWhatCannotBeReducedAndCancelStartsNothing()
        Dim folder = TempFolder()
        ' Messages are collected inside UI.Run and checked once it has returned.
        Dim messages As New List(Of String)
        UI.Run(Sub()
                   Dim grid = OpenODDocument(folder)
                   ' Cleared so that Reduce shows no save prompt and every message box is a
                   ' refusal.
                   FileManager(grid.FileIndex).Dirty = False
                   Dim resultsBefore = MyProject.Forms.FormMain.MdiChildren.OfType(Of FormMLRResults).Count()
                   ' Seven samples: no constituent, no filter, 5 tumbles with 2 filters, then 4 with
                   ' one sample excluded are each refused; then Cancel.
                   Dim steps As New Queue(Of Action(Of FormMLRSetup))({
                       Sub(d) d.OK_Button.PerformClick(),
                       Sub(d)
                           ' A constituent is chosen but no filter, so this refusal concerns the
                           ' filters.
                           d.lstCons.SetItemChecked(0, True)
                           For i = 0 To d.lstFilters.Items.Count - 1
                               d.lstFilters.SetItemChecked(i, False)
                           Next
                           d.OK_Button.PerformClick()
                       End Sub,
                       Sub(d)
                           d.lstFilters.SetItemChecked(0, True)
                           d.lstFilters.SetItemChecked(1, True)
                           ' 5 equals the 7 samples less the 2 filters and is refused; the next
                           ' step refuses 4 with 6 samples, the same equality.
                           d.numTumble.Value = 5
                           d.OK_Button.PerformClick()
                       End Sub,
                       Sub(d)
                           ' Opens FormEnterSampleIDs, which the handler fills with S3, so one of
                           ' the seven samples is left out.
                           d.btnExclude.PerformClick()
                           Assert.Equal("1 Samples Excluded", d.lblExcluded.Text)
                           d.numTumble.Value = 4
                           d.OK_Button.PerformClick()
                       End Sub,
                       Sub(d) d.Cancel_Button.PerformClick()})
                   UI.OnDialog(Sub(f)
                                   ' Only the topmost visible modal form is handled, so a setup
                                   ' dialog lying under a message box is not refilled.
                                   If f IsNot Application.OpenForms.Cast(Of Form).Last(Function(o) o.Modal AndAlso o.Visible) Then Exit Sub
                                   If TypeOf f Is FormEnterSampleIDs Then
                                       Dim x = DirectCast(f, FormEnterSampleIDs)
                                       x.txtID.Text = "S3"
                                       x.Add_Button.PerformClick()
                                       ' Button1 is pressed after S3 is added; the label check in
                                       ' the fourth step confirms that one sample is excluded.
                                       x.Button1.PerformClick()
                                   ElseIf TypeOf f Is FormMLRSetup Then
                                       ' Each time the setup dialog reappears after a refusal, the
                                       ' next step runs; once the queue is empty nothing is done.
                                       If steps.Count > 0 Then steps.Dequeue()(DirectCast(f, FormMLRSetup))
                                   Else
                                       ' The message text is read from the private msgbox_text
                                       ' field by reflection.
                                       messages.Add(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))
                                       Answer(f, "OK")
                                   End If
                               End Sub)
                   grid.ReduceToolStripMenuItem.PerformClick()
                   ' An empty queue means the dialog reappeared after every refusal and reached
                   ' Cancel.
                   Assert.Equal(0, steps.Count)
                   Assert.True(mlrCancelled)
                   Assert.Equal(resultsBefore, MyProject.Forms.FormMain.MdiChildren.OfType(Of FormMLRResults).Count())
                   grid.Close()
               End Sub)
        Assert.Equal(4, messages.Count)
        Assert.Contains("constituent", messages(0))
        Assert.Contains("filter", messages(1))
        Assert.Contains("(7) minus the filters chosen (2)", messages(2))
        Assert.Contains("(6) minus the filters chosen (2)", messages(3))
        ' No refused or cancelled run may write K files.
        Assert.Empty(Directory.GetFiles(folder, "*.ks1"))
    End Sub
End Class
