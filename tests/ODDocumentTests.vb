''' <summary>
''' The OD-document jobs (collect, merge, mass delete, delete, reduce) as the program joins
''' them: documents are opened through FileManagerOpen and shown in grid views of the main window.
''' </summary>
Public Class ODDocumentTests
    Implements IClassFixture(Of MainWindowClosed)
    ''' <summary>The main window of the UI thread (default instances are per thread).</summary>
    Private Shared ReadOnly Property Main As FormMain
        Get
            Return MyProject.Forms.FormMain
        End Get
    End Property

    ''' <summary>Shows the main window and closes the documents earlier tests left open.</summary>
    Private Shared Sub Start()
        ' Show comes before the splash check so that the loop below waits on the main window that
        ' this test will use.
        Main.Show()
        ' Documents are opened once the splash screen has given way to the main window.
        Do While Application.OpenForms.OfType(Of FormSplashScreen)().Any()
            UI.Pump(0.1)
        Loop
        ' -1 is the value the closing test expects when nothing is being collected, so a
        ' collection an earlier test left running does not carry into this test.
        isCollecting = -1
        ' MdiChildren returns an array, so closing children inside the loop does not disturb the
        ' enumeration.
        For Each f As Form In Main.MdiChildren
            ' Dirty is cleared on each grid's document first, so closing a changed document does
            ' not stop on the save question.
            If TypeOf f Is FormODGrid Then FileManager(CType(f, FormODGrid).FileIndex).Dirty = False
            f.Close()
        Next
    End Sub

    ''' <summary>Adds a sample whose first OD is od and first constituent con.</summary>
    Private Shared Sub Add(fileIndex As Integer, id As String, od As Double, Optional con As Double = 0)
        ' The upper bound numWavelengths + numTemps + 2 gives one slot per OD and temperature plus
        ' spares; every slot except s(1) stays 0.
        Dim s(numWavelengths + numTemps + 2) As Double
        s(1) = od
        ' The five zeros are passed as AddSample's last argument, the same shape as the {0.0, 0,
        ' 0, 0, 0} the print tests pass.
        AddSample(FileManager(fileIndex).sIndex, s, id, New Double(4) {})
        ' AddSample appends, so the new sample sits at index numSamples (1-based); after the first
        ' Add to an empty file that is SampleArray(1).
        SampleFiles(FileManager(fileIndex).sIndex).SampleArray(SampleFiles(FileManager(fileIndex).sIndex).numSamples).Con(1) = con
    End Sub

    ''' <summary>Opens a document shown only in a grid view, holding the given samples.</summary>
    Private Shared Function NewGrid(ParamArray ids() As String) As FormODGrid
        ' An empty name opens a new, unnamed document of kind "zod"; the returned value indexes
        ' FileManager, and its sIndex indexes SampleFiles.
        Dim fi As Integer = FileManagerOpen("", "zod")
        ' With PlotView off, the grid opened below is the document's only view.
        FileManager(fi).PlotView = False
        For Each id In ids
            Add(fi, id, 0)
        Next
        ' The samples are added before the grid is made, so its rows are filled from them.
        Main.GridView(fi)
        ' Single throws unless exactly one open grid shows this file index.
        Return Main.MdiChildren.OfType(Of FormODGrid)().Single(Function(g) g.FileIndex = fi)
    End Function

    Private Shared Function TempFolder() As String
        ' A random name gives each call its own folder, so tests do not read each other's files.
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    End Function

    Private Shared Function Samples(fileIndex As Integer) As OneSampleFile
        Return SampleFiles(FileManager(fileIndex).sIndex)
    End Function

    ''' <summary>Clicks the button of a dialog or message box by its caption.</summary>
    Private Shared Sub Click(f As Form, caption As String)
        ' Ampersands are removed so a mnemonic caption such as "&Open" matches "Open"; First
        ' throws if no button matches.
        f.Controls.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = caption).PerformClick()
    End Sub

    <Fact>
    Public Sub UpdateODFilesRefreshesTheViewsOfTheSampleFile()
        UI.Run(Sub()
                   Start()
                   Dim g = NewGrid("A1")
                   Add(g.FileIndex, "A2", 0)
                   ' A position is degrees, then minutes: latitude 4512.5 and longitude 12030.5.
                   Samples(g.FileIndex).SampleArray(2).Lat = 4512.5
                   Samples(g.FileIndex).SampleArray(2).Lon = 12030.5
                   ' The argument is the sample-file index, not the file index; the refresh is
                   ' what brings A2, added after the grid was built, into the grid.
                   Main.UpdateODFiles(FileManager(g.FileIndex).sIndex)
                   Assert.Equal(2, g.Spread.RowCount)
                   Assert.Equal("A2", g.Spread.Rows(1).Cells(0).Value)
                   ' Column numWavelengths + numTemps + 17 shows latitude and +19 shows longitude;
                   ' 12030.5 becomes " 120 30.5", with a leading space before the degrees.
                   Assert.Equal(" 45 12.5", g.Spread.Rows(1).Cells(numWavelengths + numTemps + 17).Value)
                   Assert.Equal(" 120 30.5", g.Spread.Rows(1).Cells(numWavelengths + numTemps + 19).Value)
               End Sub)
    End Sub

    <Fact>
    Public Sub CollectingIntoADocumentWithoutViewsForgetsThePreviousViews()
        UI.Run(Sub()
                   Start()
                   Dim a = NewGrid("A1")
                   ' A document that has a grid makes that grid the collecting grid.
                   Main.SetCollectingDocs(a.FileIndex)
                   Assert.Same(a, CollectingDocGrid)
                   Dim other As Integer = FileManagerOpen("", "zod")
                   ' The new document has neither a grid nor a chart, so both collecting views
                   ' must be cleared rather than keep a's grid.
                   Main.SetCollectingDocs(other)
                   Assert.Null(CollectingDocGrid)
                   Assert.Null(CollectingDocChart)
                   FileManager(other).PlotView = False
                   FileManagerClose(other)
               End Sub)
    End Sub

    <Fact>
    Public Sub ClosingADocumentStopsOnlyTheCollectionIntoIt()
        UI.Run(Sub()
                   Start()
                   Dim a As Integer = FileManagerOpen("", "zod")
                   Dim b As Integer = FileManagerOpen("", "zod")
                   ' Closing b must leave the collection into a running; closing a must stop it.
                   FileManager(a).PlotView = False
                   FileManager(b).PlotView = False
                   ' isCollecting holds a sample-file index (sIndex), not a file index, which is
                   ' why the checks compare against FileManager(a).sIndex.
                   isCollecting = FileManager(a).sIndex
                   FileManagerClose(b)
                   Assert.Equal(FileManager(a).sIndex, isCollecting)
                   FileManagerClose(a)
                   Assert.Equal(-1, isCollecting)
               End Sub)
    End Sub

    ''' <summary>
    ''' A .zcn written as FormConFile writes it (no header) is merged into S1 and S3; S2 is missing from
    ''' it, so its values are typed into FormEnterCon.
    ''' </summary>
    <Fact>
    Public Sub MergeFillsTheFirstSampleAndTypedValuesInPlace()
        Dim dir As String = TempFolder()
        Dim conFile As String = Path.Combine(dir, "lab.zcn")
        Dim title As String = Nothing
        ' Each line is an ID, a tab, then 12 tab-joined values and a trailing tab: S1 gets 1 to 12
        ' and S3 gets 31 to 42. The last line has no CRLF.
        File.WriteAllText(conFile, "S1" & vbTab & String.Join(vbTab, Enumerable.Range(1, 12)) & vbTab & vbCrLf &
                                   "S3" & vbTab & String.Join(vbTab, Enumerable.Range(31, 12)) & vbTab)
        UI.Run(Sub()
                   Start()
                   Dim g = NewGrid("S1", "S2", "S3")
                   ' The expected progress title is built from this name.
                   FileManager(g.FileIndex).Name = dir & "\merge.zod"
                   UI.OnDialog(Sub(f)
                                   If f.GetType().Name = "DialogForm" Then
                                       ' The combo box whose text is empty is taken as the
                                       ' file-name box of the open dialog.
                                       f.Controls.OfType(Of ComboBox)().First(Function(c) c.Text = "").Text = conFile
                                       Click(f, "Open")
                                   ElseIf f.GetType().Name = "MessageBoxForm" Then
                                       ' The title is read while the message box is up, because
                                       ' the progress form still shows the document then.
                                       title = MyProject.Forms.FormMergeProgress.lblODFile.Text
                                       Click(f, "Yes")
                                   ElseIf TypeOf f Is FormEnterCon Then
                                       Dim row = CType(f, FormEnterCon).Spread.Rows(0)
                                       row.Cells(0).Value = "S2"
                                       For i = 1 To 12
                                           ' The values typed are 21 to 32, which the S2 checks
                                           ' below expect as 20 + i.
                                           row.Cells(i).Value = CStr(20 + i)
                                       Next
                                       Click(f, "OK")
                                   End If
                               End Sub)
                   ' The dialogs are answered by the handler above, and the checks that follow
                   ' assume the merge has finished by the time PerformClick returns.
                   g.MergeConstituentsToolStripMenuItem.PerformClick()
                   Assert.Equal("Data File: " & dir & "\merge.zod", title)
                   For i = 1 To 12
                       Assert.Equal(CDbl(i), Samples(g.FileIndex).SampleArray(1).Con(i))
                       Assert.Equal(20.0 + i, Samples(g.FileIndex).SampleArray(2).Con(i))
                       Assert.Equal(30.0 + i, Samples(g.FileIndex).SampleArray(3).Con(i))
                   Next
               End Sub)
    End Sub

    ''' <summary>Cancel is clicked once the progress shows the first of two samples merged.</summary>
    <Fact>
    Public Sub MergeCancelStopsBeforeTheNextSample()
        Dim dir As String = TempFolder()
        Dim conFile As String = Path.Combine(dir, "lab.zcn")
        File.WriteAllText(conFile, "S1" & vbTab & String.Join(vbTab, Enumerable.Range(1, 12)) & vbTab & vbCrLf &
                                   "S2" & vbTab & String.Join(vbTab, Enumerable.Range(1, 12)) & vbTab)
        UI.Run(Sub()
                   Start()
                   Dim g = NewGrid("S1", "S2")
                   FileManager(g.FileIndex).Name = dir & "\merge.zod"
                   Dim progress = MyProject.Forms.FormMergeProgress
                   ' With two samples, 50% means S1 is merged and S2 is not yet, so Button1 is
                   ' clicked at exactly that point.
                   Dim clickCancel As EventHandler = Sub(o, e) If progress.lblPercent.Text = "50%" Then progress.Button1.PerformClick()
                   AddHandler progress.lblPercent.TextChanged, clickCancel
                   UI.OnDialog(Sub(f)
                                   If f.GetType().Name = "DialogForm" Then
                                       f.Controls.OfType(Of ComboBox)().First(Function(c) c.Text = "").Text = conFile
                                       Click(f, "Open")
                                   End If
                               End Sub)
                   g.MergeConstituentsToolStripMenuItem.PerformClick()
                   ' The handler is removed because the default progress form outlives this test,
                   ' and it would otherwise fire in later merges.
                   RemoveHandler progress.lblPercent.TextChanged, clickCancel
                   Assert.Equal(1.0, Samples(g.FileIndex).SampleArray(1).Con(1))
                   ' S2 keeps the 0 given to it by Add.
                   Assert.Equal(0.0, Samples(g.FileIndex).SampleArray(2).Con(1))
               End Sub)
    End Sub

    <Fact>
    Public Sub MassDeleteMarksTheDocumentChanged()
        UI.Run(Sub()
                   Start()
                   Dim g = NewGrid("S1", "S2", "S3")
                   UI.OnDialog(Sub(f)
                                   If TypeOf f Is FormEnterSampleIDs Then
                                       ' The ID is added to the list and then confirmed; the
                                       ' message box that follows is answered Yes.
                                       CType(f, FormEnterSampleIDs).txtID.Text = "S2"
                                       Click(f, "Add")
                                       Click(f, "OK")
                                   ElseIf f.GetType().Name = "MessageBoxForm" Then
                                       Click(f, "Yes")
                                   End If
                               End Sub)
                   g.MassDelete()
                   ' Deleting S2 moves S3 down from index 3 to index 2.
                   Assert.Equal({"S1", "S3"}, {Samples(g.FileIndex).SampleArray(1).ID, Samples(g.FileIndex).SampleArray(2).ID})
                   Assert.Equal(2, Samples(g.FileIndex).numSamples)
                   Assert.True(FileManager(g.FileIndex).Dirty)
               End Sub)
    End Sub

    <Fact>
    Public Sub SelectedGridRowsEnableCutCopyDeleteAndEditDeleteRemovesThem()
        UI.Run(Sub()
                   Start()
                   Dim g = NewGrid("S1", "S2", "S3")
                   Main.EnableMenus("", False)
                   g.Spread.ClearSelection()
                   ' Rows are 0-based, so row 1 is S2.
                   g.Spread.Rows(1).Selected = True
                   Assert.True(Main.CutToolStripMenuItem.Enabled And Main.CopyToolStripMenuItem.Enabled And Main.DeleteToolStripMenuItem.Enabled)
                   UI.OnDialog(Sub(f) If f.GetType().Name = "MessageBoxForm" Then Click(f, "Yes"))
                   Main.DeleteToolStripMenuItem.PerformClick()
                   Assert.Equal(2, Samples(g.FileIndex).numSamples)
                   Assert.Equal("S3", Samples(g.FileIndex).SampleArray(2).ID)
                   Assert.Equal(2, g.Spread.RowCount)
                   Assert.True(FileManager(g.FileIndex).Dirty)
                   ' Copy and Cut in a cell being edited with no text selected leave the clipboard empty.
                   g.Spread.CurrentCell = g.Spread(0, 0)
                   g.Spread.BeginEdit(False)
                   ' The edit begins with no text selected, which the clipboard check below
                   ' depends on.
                   CType(g.Spread.EditingControl, TextBox).SelectionLength = 0
                   g.Copy()
                   g.Cut()
                   Assert.False(Clipboard.ContainsText())
               End Sub)
    End Sub

    ''' <summary>
    ''' Constituent 1 is 2 * OD + 1 for S1 to S5 and far off for S6, the last sample; one Peleg tumble
    ''' must take S6 out and leave an exact fit.
    ''' </summary>
    <Fact>
    Public Sub TumblingRemovesAnOutlierThatIsTheLastSample()
        UI.Run(Sub()
                   Start()
                   Dim g = NewGrid()
                   For i = 1 To 6
                       ' S1 to S5 get constituent 1 values of 3, 5, 7, 9 and 11; S6 gets 30 where
                       ' the line would give 13.
                       Add(g.FileIndex, "S" & i, i, If(i < 6, 2 * i + 1, 30))
                   Next
                   ' The K files are written beside the document, named from it in upper case.
                   Dim dir As String = Environment.CurrentDirectory
                   ' The K files go into a fresh temporary folder, and the previous directory is
                   ' put back once the dialog returns.
                   Environment.CurrentDirectory = TempFolder()
                   FileManager(g.FileIndex).Name = "run.zod"
                   ' Every option is cleared first, so only constituent 1 and filter 1 (the first
                   ' OD) take part in the fit.
                   Array.Clear(ConOptions, 0, ConOptions.Length)
                   Array.Clear(FilterOptions, 0, FilterOptions.Length)
                   ConOptions(1) = True
                   FilterOptions(1) = True
                   numTumbles = 1
                   MLRFast = False
                   IDList = {0}
                   ' mlrPointer is a file index, the same kind of value as g.FileIndex.
                   mlrPointer = g.FileIndex
                   mlrCancelled = False
                   ' ShowDialog returns only when the progress form closes, after which mlrSuccess
                   ' and cResults are read.
                   Call New FormMLRProgress().ShowDialog()
                   Environment.CurrentDirectory = dir
                   Assert.True(mlrSuccess)
                   ' The tumble removed sample 6, S6.
                   Assert.Equal(6, cResults(1).tr(1).tumbleID)
                   ' With S6 gone, the five remaining points lie exactly on 2 * OD + 1, so the SD
                   ' is 0 to 9 decimal places.
                   Assert.Equal(0.0, cResults(1).tr(1).tSD, 9)
               End Sub)
    End Sub
End Class
