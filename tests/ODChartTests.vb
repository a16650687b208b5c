''' <summary>
''' Tests the OD chart window, opened through FormMain's own private openers called by reflection.
''' The Opened helpers compare MdiChildren before and after an opener runs to find the window it
''' created, or Nothing when it closed again. AddFlatSample and the Samples and Lines helpers reach
''' the chart's data through FileManager and SampleFiles, and Discard clears the dirty flag so
''' closing shows no prompt. The tests cover saving and reopening .zod files, errors for missing or
''' foreign files, importing .dt1 records of MBF singles, click highlighting with cut and paste,
''' appending samples with a grid refresh, and printing.
''' </summary>
Public Class ODChartTests
    Implements IClassFixture(Of MainWindowClosed)

    ''' <summary>
    ''' Opens an OD chart through FormMain's own code: NewODFile as File > New and File > Import
    ''' do, or MRUOpen (NewODFile then Open) for a file, as File > Open and the recent list do.
    ''' </summary>
    Friend Shared Function NewChart(Optional fileName As String = "") As FormODChart
        ' An empty file name starts a blank document; otherwise the file is opened by name.
        Return CType(Opened(If(fileName = "", "NewODFile", "MRUOpen"), fileName), FormODChart)
    End Function

    ''' <summary>
    ''' Runs FormMain's document opener how (NewODFile, NewStatsFile, MRUOpen, ...) on fileName and
    ''' returns the window it opened.
    ''' </summary>
    Friend Shared Function Opened(how As String, fileName As String) As Form
        ' how must name a non-public instance method of FormMain that takes a single argument,
        ' passed fileName; a wrong name makes GetMethod return Nothing and Invoke throw.
        Return Opened(Sub() GetType(FormMain).GetMethod(how, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(MyProject.Forms.FormMain, {fileName}))
    End Function

    ''' <summary>Runs open in the program and returns the document window it opened, if any.</summary>
    Friend Shared Function Opened(open As Action) As Form
        Dim main = MyProject.Forms.FormMain
        If Not main.Visible Then
            ' The splash screen closes into the main window, as a user sees it, before any file.
            main.Show()
            UI.Pump(3.5)
        End If
        ' MdiChildren returns an array, so this is a snapshot that the opener cannot change.
        Dim before = main.MdiChildren
        open()
        ' FirstOrDefault gives Nothing when the opener created no window or closed it again, as
        ' happens for a file that fails to open.
        UI.Pump(0.3)
        ' Not ActiveMdiChild: under Mono that can stay empty once other windows have come and gone.
        Return main.MdiChildren.Except(before).FirstOrDefault()
    End Function

    Private Shared Function Samples(chart As FormODChart) As OneSampleFile
        ' A FileManager entry links a document to its samples through sIndex.
        Return SampleFiles(FileManager(chart.FileIndex).sIndex)
    End Function

    ''' <summary>Adds a sample whose OD is od at every wavelength.</summary>
    Friend Shared Sub AddFlatSample(chart As FormODChart, id As String, od As Double)
        ' Indices 1 to numWavelengths hold the ODs and the next one the first temperature;
        ' everything else stays zero.
        Dim s(numWavelengths + numTemps + 2) As Double
        For j = 1 To numWavelengths
            s(j) = od
        Next
        s(numWavelengths + 1) = 25.5
        Dim p() As Double = {0, 1.25, 2.5, 0, 4}
        AddSample(FileManager(chart.FileIndex).sIndex, s, id, p)
    End Sub

    Private Shared Function Lines(chart As FormODChart) As String()
        ' One string per sample, numbered from 1, so two documents can be compared line by line.
        Return Enumerable.Range(1, Samples(chart).numSamples).Select(Function(i) SampleToString(FileManager(chart.FileIndex).sIndex, i)).ToArray()
    End Function

    ''' <summary>Closes a chart without the save prompt.</summary>
    Private Shared Sub Discard(chart As FormODChart)
        ' With Dirty cleared the chart closes without asking to save.
        FileManager(chart.FileIndex).Dirty = False
        chart.Close()
    End Sub

    ''' <summary>Microsoft Binary Format single: the IEEE exponent biased by 2 more, the sign in the mantissa's top bit.</summary>
    Private Shared Function Mbf(v As Single) As Byte()
        ' BitConverter returns little-endian bytes, so b(3) holds the sign and the top seven
        ' exponent bits and the top bit of b(2) holds the lowest exponent bit.
        Dim b = BitConverter.GetBytes(v)
        Dim exponent = ((b(3) And &H7F) << 1) Or (b(2) >> 7)
        ' Example: 1.0F is 00 00 80 3F, giving exponent 127 and result {0, 0, 0, 129}. Zero gets
        ' no special case and would give an exponent byte of 2, which is why the import test
        ' writes MBF zero as four zero bytes.
        Return {b(0), b(1), CByte((b(2) And &H7F) Or (b(3) And &H80)), CByte(exponent + 2)}
    End Function

    <Fact>
    Public Sub SavedZodReopensInAChartWithTheSameSamples()
        ' A unique name keeps concurrent or repeated runs from sharing a file.
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), "odchart-" & Guid.NewGuid.ToString("N") & ".zod")
        UI.Run(Sub()
                   Dim chart = NewChart()
                   AddFlatSample(chart, "A", 0.25)
                   AddFlatSample(chart, "B 2", -0.125)
                   ' A nonzero constituent checks that constituents survive the save and reopen,
                   ' not only ODs.
                   Samples(chart).SampleArray(2).Con(3) = 12.5
                   chart.UpdateData()
                   ' Captured before saving, so the reopened document is compared with what was in
                   ' memory.
                   Dim saved = Lines(chart)
                   FormODGrid.SaveTheFile(chart.FileIndex, False, path)
                   Assert.False(FileManager(chart.FileIndex).Dirty)
                   chart.Close()

                   Dim reopened = NewChart(path)
                   Assert.Equal(saved, Lines(reopened))
                   Assert.Equal(2, reopened.plotted)
                   ' The reopened chart's caption is its full path.
                   Assert.Equal(path, reopened.Text)
                   Assert.False(FileManager(reopened.FileIndex).Dirty)
                   Discard(reopened)
               End Sub)
    End Sub

    <Fact>
    Public Sub OpenGivesTheOtherDocumentsMessagesForAMissingOrForeignFileAndReadsAnEmptyOne()
        Dim dir = IO.Path.Combine(IO.Path.GetTempPath(), "odchart-" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(dir)
        ' foreign.zod has content that does not match the document layout; empty.zod has no bytes
        ' at all.
        IO.File.WriteAllText(dir & "/foreign.zod", "ID" & vbTab & "1" & vbCrLf)
        IO.File.WriteAllText(dir & "/empty.zod", "")
        Dim captions As New List(Of String)
        UI.Run(Sub()
                   UI.OnDialog(Sub(f)
                                   captions.Add(f.Text)
                                   ' Every dialog is recorded by caption and dismissed with OK.
                                   f.DialogResult = DialogResult.OK
                               End Sub)
                   Dim views = MyProject.Forms.FormMain.MdiChildren.Length
                   ' FileManager can be Nothing before any document has been opened, so it is
                   ' counted as empty.
                   Dim inUse = If(FileManager, {}).Count(Function(f) f.InUse)
                   For Each name In {"missing.zod", "foreign.zod"}
                       ' The returned chart is not used: for these files the opener closes it
                       ' again.
                       NewChart(dir & "/" & name)
                       ' The chart closed and its FileManager entry is free again.
                       Assert.Equal(views, MyProject.Forms.FormMain.MdiChildren.Length)
                       Assert.Equal(inUse, FileManager.Count(Function(f) f.InUse))
                   Next
                   Dim empty = NewChart(dir & "/empty.zod")
                   Assert.False(empty.IsDisposed)
                   Assert.Equal(0, Samples(empty).numSamples)
                   Discard(empty)
               End Sub)
        ' Distinct keeps first-appearance order, so the missing file's first dialog is captioned
        ' Error, and no other caption appears for any of the three files.
        Assert.Equal({"Error", "Read Error."}, captions.Distinct())
    End Sub

    <Fact>
    Public Sub ImportReadsDt1RecordsOfAnIdAndMbfSingles()
        Dim dir = IO.Path.Combine(IO.Path.GetTempPath(), "odchart-" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(dir)
        Dim captions As New List(Of String)
        UI.Run(Sub()
                   ' The main window sets numWavelengths before the file is built.
                   Dim chart = NewChart()
                   Dim data As New List(Of Byte)
                   ' Each ID takes 12 bytes, padded with NULs or spaces; the import trims both, as
                   ' the ID check below shows.
                   For Each id In {"S-1" & New String(Chr(0), 9), "SAMPLE 2    "}
                       data.AddRange(Text.Encoding.ASCII.GetBytes(id))
                       For j = 1 To numWavelengths
                           ' The first OD is MBF zero: an exponent byte of 0.
                           data.AddRange(If(data.Count = 12, New Byte(3) {}, Mbf(CSng(j / 8 - data.Count))))
                       Next
                       ' Two temperatures close each record after its ODs, so a record is 12 + 4 *
                       ' (numWavelengths + 2) bytes.
                       data.AddRange(Mbf(24.5F))
                       data.AddRange(Mbf(-3.25F))
                   Next
                   IO.File.WriteAllBytes(dir & "/old.dt1", data.ToArray())
                   data.Add(0)
                   ' One extra byte leaves the file length short of a whole number of records.
                   IO.File.WriteAllBytes(dir & "/odd.dt1", data.ToArray())

                   chart.Import(dir & "/old.dt1")
                   Dim sf = Samples(chart)
                   Assert.Equal(2, sf.numSamples)
                   Assert.Equal({"S-1", "SAMPLE 2"}, {sf.SampleArray(1).ID, sf.SampleArray(2).ID})
                   ' Each OD is j / 8 less its byte offset in the file, so a value read from the
                   ' wrong place shows.
                   Dim record = 12 + 4 * (numWavelengths + 2)
                   For j = 1 To numWavelengths
                       Assert.Equal(If(j = 1, 0, j / 8 - (12 + 4 * (j - 1))), sf.SampleArray(1).OD(j))
                       Assert.Equal(j / 8 - (record + 12 + 4 * (j - 1)), sf.SampleArray(2).OD(j))
                   Next
                   Assert.Equal({24.5, -3.25}, {sf.SampleArray(2).Temp(1), sf.SampleArray(2).Temp(2)})
                   ' A .dt1 record carries no constituents or predictions, so both are read as
                   ' zeros.
                   Assert.True(sf.SampleArray(2).Con.All(Function(c) c = 0) And sf.SampleArray(2).Pred.All(Function(p) p = 0))
                   Assert.Equal("N/A", sf.SampleArray(2).SampleTime)
                   ' An imported document is unnamed and dirty until it is saved.
                   Assert.Equal("", FileManager(chart.FileIndex).Name)
                   Assert.True(FileManager(chart.FileIndex).Dirty)
                   Assert.Equal(2, chart.plotted)
                   FormODGrid.SaveTheFile(chart.FileIndex, False, dir & "/old.zod")
                   Assert.Equal("0", IO.File.ReadAllLines(dir & "/old.zod")(0).Split(vbTab)(1))
                   Discard(chart)

                   UI.OnDialog(Sub(f)
                                   captions.Add(f.Text)
                                   f.DialogResult = DialogResult.OK
                               End Sub)
                   Dim views = MyProject.Forms.FormMain.MdiChildren.Length
                   ' The import fails on the odd length, and the chart it was opened in closes
                   ' again, so the window count returns to what it was.
                   NewChart().Import(dir & "/odd.dt1")
                   UI.Pump(0.3)
                   Assert.Equal(views, MyProject.Forms.FormMain.MdiChildren.Length)
               End Sub)
        ' Only "Read Error." is shown for the short record.
        Assert.Equal({"Read Error."}, captions.Distinct())
    End Sub

    <Fact>
    Public Sub ClickHighlightsASampleAndCutThenPasteRoundTripsIt()
        UI.Run(Sub()
                   Dim chart = NewChart()
                   AddFlatSample(chart, "A", 0.2)
                   AddFlatSample(chart, "B", 0.8)
                   AddFlatSample(chart, "C", 0.5)
                   chart.UpdateData()
                   Dim cutB = Lines(chart)(1)
                   ' Clicks go down the middle of the chart, at the height of B's red line (the
                   ' second colour) or halfway between it and C's green one.
                   Dim x = chart.Chart.Width \ 2
                   ' Finds the first pixel of the colour in column x and takes its height.
                   Dim lineAt = Function(colour As Color) ChartTests.Pixels(chart.Chart, colour).First(Function(p) p.X = x).Y
                   Dim click = Sub(od As Double)
                                   ' Any od other than 0.8 clicks halfway between the red and
                                   ' green lines, away from every line.
                                   Dim y = If(od = 0.8, lineAt(Color.Red), (lineAt(Color.Red) + lineAt(Color.Green)) \ 2)
                                   ' OnMouseClick is protected, so it is invoked by reflection to
                                   ' deliver a click without a real mouse.
                                   GetType(Control).GetMethod("OnMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(chart.Chart, {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
                               End Sub
                   click(0.8)
                   Assert.True(chart.highlight)
                   click(0.35)
                   Assert.False(chart.highlight)
                   ' The first click highlights B and the click between lines clears it; this one
                   ' highlights B again so Cut removes it.
                   click(0.8)

                   ' Cut asks for confirmation, answered Yes.
                   UI.OnDialog(Sub(f) f.DialogResult = DialogResult.Yes)
                   chart.Cut()
                   Assert.Equal(cutB, Clipboard.GetText())
                   Assert.Equal({"A", "C"}, {Samples(chart).SampleArray(1).ID, Samples(chart).SampleArray(2).ID})
                   Assert.Equal(2, Samples(chart).numSamples)
                   Assert.True(FileManager(chart.FileIndex).Dirty)

                   ' Pasting appends the cut sample at the end, so it becomes the third line.
                   chart.Paste()
                   Assert.Equal(3, Samples(chart).numSamples)
                   Assert.Equal(cutB, Lines(chart)(2))
                   Assert.Equal(3, chart.plotted)
                   ' A line of only the ID, ODs and temperatures is a sample with no constituents.
                   Clipboard.SetText("D" & vbTab & String.Join(vbTab, Enumerable.Repeat("0.5", numWavelengths + numTemps)))
                   chart.Paste()
                   Assert.Equal("D", Samples(chart).SampleArray(4).ID)
                   ' The last pasted value lands in the second temperature, so the ODs and
                   ' temperatures fill in order.
                   Assert.Equal(0.5, Samples(chart).SampleArray(4).Temp(2))
                   Discard(chart)
               End Sub)
    End Sub

    <Fact>
    Public Sub AppendSampleAfterAddSamplePlotsItMarksDirtyAndRefreshesTheGridView()
        UI.Run(Sub()
                   Dim chart = NewChart()
                   AddFlatSample(chart, "A", 0.2)
                   chart.UpdateData()
                   chart.GridViewToolStripMenuItem.PerformClick()
                   ' Opening the grid view makes it the active MDI child.
                   Dim grid = CType(MyProject.Forms.FormMain.ActiveMdiChild, FormODGrid)
                   Assert.Equal(chart.FileIndex, grid.FileIndex)

                   AddFlatSample(chart, "N", 0.4)
                   ' AddFlatSample only changes the data; AppendSample plots the new sample, marks
                   ' the document dirty and refreshes the grid.
                   chart.AppendSample()
                   Assert.Equal(2, chart.plotted)
                   Assert.True(FileManager(chart.FileIndex).Dirty)
                   Assert.Equal(2, grid.Spread.RowCount)
                   Assert.Equal("N", grid.Spread.Rows(1).Cells(0).Value)

                   ' Cleared before either window closes, so neither asks to save.
                   FileManager(chart.FileIndex).Dirty = False
                   grid.Close()
                   Discard(chart)
               End Sub)
    End Sub

    <Fact>
    Public Sub PrintListsEverySampleAfterThePlotOverAsManyPagesAsNeeded()
        UI.Run(Sub()
                   Dim chart = NewChart()
                   AddFlatSample(chart, "FIRST", 0.25)
                   AddFlatSample(chart, "SECOND", 1.5)
                   chart.UpdateData()
                   ' One header line and one line per sample.
                   Dim text = chart.PrintText().Split({vbCrLf}, StringSplitOptions.None)
                   Assert.Equal(3, text.Length)
                   Assert.Equal({"ID", "893", "910"}, text(0).Split({" "c}, StringSplitOptions.RemoveEmptyEntries).Take(3))
                   ' The ID is padded to a fixed width, and each OD follows with three decimals.
                   Assert.StartsWith("FIRST        " & "  0.250", text(1))
                   Assert.Equal(Enumerable.Repeat("1.500", numWavelengths), text(2).Split({" "c}, StringSplitOptions.RemoveEmptyEntries).Skip(1))

                   Dim pages = Function() As Integer
                                   ' A preview controller renders the pages into memory, so they
                                   ' can be counted without a printer.
                                   Dim preview As New Drawing.Printing.PreviewPrintController
                                   chart.PrintDocument.PrintController = preview
                                   chart.PrintDocument.Print()
                                   Return preview.GetPreviewPageInfo().Length
                               End Function
                   Assert.Equal(1, pages())
                   ' 150 more samples make the sample list run past the first page.
                   For i = 1 To 150
                       AddFlatSample(chart, "S" & i, i / 100)
                   Next
                   Assert.True(pages() > 1)
                   Discard(chart)
               End Sub)
    End Sub
End Class
