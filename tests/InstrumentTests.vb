''' <summary>
''' The jobs that talk to the ZX-101RZ instrument, run against its stand-in (stubs/), which test.sh
''' starts on a pty pair whose program end it names in INSTRUMENT_PORT. Each job goes through the
''' form or menu item the program joins it by; dialogs and message boxes are answered as a user
''' would, and any other dialog is closed and counted.
''' </summary>
Public Class InstrumentTests
    Implements IClassFixture(Of MainWindowClosed)
    ''' <summary>
    ''' Nothing when INSTRUMENT_PORT is unset; Start copies this value into ComPort, and the Comm
    ''' Options and Connect tests compare ComPort against it.
    ''' </summary>
    Private Shared ReadOnly Port As String = Environment.GetEnvironmentVariable("INSTRUMENT_PORT")
    Private Shared ReadOnly Stubs As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "stubs")
    ''' <summary>
    ''' A fresh GUID gives each instance its own folder, and xUnit builds a new instance for each
    ''' test, so no two tests share saved files.
    ''' </summary>
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "instrumenttests-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Every message box text the dialog callback sees, in order of first sight; unlike unexpected,
    ''' later Answer calls never clear it, so a test's assertion covers all of its boxes.
    ''' </summary>
    Private ReadOnly messages As New List(Of String)
    ''' <summary>
    ''' Lets the callback record a message box once even if it is handed the same form again.
    ''' </summary>
    Private ReadOnly seen As New HashSet(Of Form)
    ''' <summary>
    ''' Counts dialogs no handler took since the most recent Answer call, which sets it back to
    ''' zero.
    ''' </summary>
    Private unexpected As Integer

    ''' <summary>Shows the main window and chooses the stand-in's port, as Comm Options does.</summary>
    Private Function Start() As FormMain
        ' The folder must exist before SaveDirectory points there and the program writes into it.
        Directory.CreateDirectory(folder)
        Dim main = MyProject.Forms.FormMain
        ' The main window is the project's default instance and can stay open between tests, so it
        ' is shown and pumped only the first time.
        If Not main.Visible Then
            main.Show()
            UI.Pump(3.5)
        End If
        ' Set on every start because some tests point ComPort at COM1 first.
        ComPort = Port
        ' Files the program writes beside a save go to this test's folder.
        SaveDirectory = folder & "\"
        Return main
    End Function

    ''' <summary>
    ''' Answers each dialog with the first handler that takes it (returns True); a message box is
    ''' recorded in messages first. Any other dialog is closed and counted in unexpected.
    ''' </summary>
    Private Sub Answer(ParamArray handlers() As Func(Of Form, Boolean))
        ' Clears the count so a test's closing check of unexpected covers only dialogs handled by
        ' its latest handler set.
        unexpected = 0
        UI.OnDialog(Sub(f)
                        ' seen.Add comes first and AndAlso short-circuits, so a form already seen
                        ' is never recorded again; forms without a message text are not recorded
                        ' at all.
                        If seen.Add(f) AndAlso Text(f) IsNot Nothing Then messages.Add(Text(f))
                        ' Handlers are tried in the order given and Any stops at the first that
                        ' returns True, so an earlier handler wins when two could take the same
                        ' form; with no handlers every dialog is unexpected.
                        If handlers.Any(Function(h) h(f)) Then Exit Sub
                        unexpected += 1
                        f.Close()
                    End Sub)
    End Sub

    ''' <summary>The message a message box shows, or Nothing for any other form.</summary>
    Private Shared Function Text(f As Form) As String
        ' Only a message box form has the private msgbox_text field; for other forms GetField
        ' returns Nothing and so does this function.
        Dim field = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Return If(field Is Nothing, Nothing, CStr(field.GetValue(f)))
    End Function

    ''' <summary>A handler pressing button on the message box whose text starts with message.</summary>
    Private Shared Function Reply(message As String, button As String) As Func(Of Form, Boolean)
        Return Function(f)
                   ' Matching is by prefix: Reply("Predict a product", "No") answers both "Predict
                   ' a product from the instrument to screen?" and "Predict a product from a KS
                   ' file?".
                   If Text(f) Is Nothing OrElse Not Text(f).StartsWith(message) Then Return False
                   Press(f, button)
                   Return True
               End Function
    End Function

    ''' <summary>A handler giving a file dialog the name and pressing its OK.</summary>
    Private Shared Function SaveAs(fileName As String) As Func(Of Form, Boolean)
        Return Function(f)
                   ' A file dialog is recognised by an editable combo box plus an accept button;
                   ' message boxes and other forms fail that test and are left to later handlers.
                   Dim box = AllControls(f).OfType(Of ComboBox)().FirstOrDefault(Function(b) b.DropDownStyle = ComboBoxStyle.DropDown)
                   If box Is Nothing OrElse f.AcceptButton Is Nothing Then Return False
                   box.Text = fileName
                   f.AcceptButton.PerformClick()
                   Return True
               End Function
    End Function

    Private Shared Function AllControls(c As Control) As IEnumerable(Of Control)
        ' Pre-order and recursive: each child is yielded before its own children, down to every
        ' nested control.
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(AllControls(x)))
    End Function

    Private Shared Sub Press(f As Form, button As String)
        ' Ampersands are stripped so a button captioned "&Yes" matches "Yes"; First throws if no
        ' button carries that caption.
        AllControls(f).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = button).PerformClick()
    End Sub

    Private Shared Sub ClickCell(grid As DataGridView, col As Integer, row As Integer)
        ' Calls the grid's protected OnCellClick through reflection, which raises CellClick for
        ' that cell as a mouse click would, with no real input needed.
        GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, {New DataGridViewCellEventArgs(col, row)})
    End Sub

    ''' <summary>Types text into a grid cell and leaves it, as a user does.</summary>
    Private Shared Sub Edit(grid As DataGridView, col As Integer, row As Integer, text As String)
        ' BeginEdit needs a current cell, so that cell is selected first.
        grid.CurrentCell = grid(col, row)
        grid.BeginEdit(True)
        grid.EditingControl.Text = text
        ' EndEdit commits the typed text into the cell, as leaving it would.
        grid.EndEdit()
    End Sub

    ''' <summary>The numbers of a stand-in data file, a line each (comment lines left out).</summary>
    Private Shared Function Data(name As String) As Double()()
        ' Blank lines and lines beginning with "#" are skipped; values split on spaces and parse
        ' with the invariant culture, so "." is the decimal point whatever the machine's locale.
        Return File.ReadAllLines(Path.Combine(Stubs, name)).Where(Function(l) l.Trim() <> "" AndAlso Not l.StartsWith("#")) _
            .Select(Function(l) l.Split({" "c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(v) Double.Parse(v, Globalization.CultureInfo.InvariantCulture)).ToArray()).ToArray()
    End Function

    ''' <summary>Asserts that a sample holds the 14 ODs and 2 temperatures starting at values(first).</summary>
    Private Shared Sub AssertReading(values() As Double, first As Integer, s As Sample)
        For i = 1 To 14
            ' The expected value goes through Single and back, so exact equality holds when the
            ' stored OD matches the file's value at Single precision.
            Assert.Equal(CDbl(CSng(values(first + i - 1))), s.OD(i))
        Next
        ' Temperatures are compared to 4 decimal places; with first = 0 the ODs are values(0) to
        ' values(13) and the temperatures values(14) and values(15), while with first = 1 the
        ' whole block shifts up by one.
        Assert.Equal(values(first + 14), s.Temp(1), 4)
        Assert.Equal(values(first + 15), s.Temp(2), 4)
    End Sub

    ''' <summary>Sizes the arrays of ten products and two switches, as a download fills them.</summary>
    Private Shared Sub SizeForDownload(prods() As Product101XLUSB, switches() As Switch101XL)
        ' Only elements 1 to 10 are sized, leaving element 0 untouched; the arrays are passed by
        ' value but share their elements with the caller, so the ReDims hold there too.
        For p = 1 To 10
            ReDim prods(p).currents(16, 2), prods(p).con(4), prods(p).curve_order(3)
            For c = 1 To 4
                ' Constituents 1 to 4 each get Ks 0 to 17.
                ReDim prods(p).con(c).kval(17)
            Next
        Next
        ReDim switches(1).kval(17), switches(2).kval(17)
    End Sub

    ''' <summary>A new OD document, shown in a grid view only.</summary>
    Private Shared Function NewODGrid(main As FormMain) As FormODGrid
        ' FileManagerOpen with an empty name opens an unnamed zod document and returns its index;
        ' the grid GridView shows becomes the main window's active MDI child.
        main.GridView(FileManagerOpen("", "zod"))
        Return main.ActiveMdiChild
    End Function

    ''' <summary>A new instrument backup (File > New > ZBK).</summary>
    Private Shared Function NewBackup(main As FormMain) As FormBackup101
        ' NewBackupFile is private, so it is invoked through reflection with an empty name, as
        ' File > New > ZBK does.
        GetType(FormMain).GetMethod("NewBackupFile", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(main, {""})
        Return main.ActiveMdiChild
    End Function

    ''' <summary>Data > Collect on the grid, then a collection for each ID in turn.</summary>
    Private Shared Sub Collect(grid As FormODGrid, ParamArray ids() As String)
        ' The document has no plot view, so no chart left from an earlier document may take the samples.
        CollectingDocChart = Nothing
        ' The menu item opens the collect form's default instance, which the loop then drives
        ' directly.
        grid.CollectToolStripMenuItem.PerformClick()
        For Each id In ids
            MyProject.Forms.FormCollect.txtID.Text = id
            ' Each click is one collection; an empty ID or one already in the file brings up a
            ' message box instead of a sample.
            MyProject.Forms.FormCollect.btnCollect.PerformClick()
        Next
        ' Cancel closes the collect form so the next test gets a fresh start.
        MyProject.Forms.FormCollect.btnCancel.PerformClick()
    End Sub

    <Fact>
    Public Sub CollectAddsTheInstrumentsReadingAndRefusesAnEmptyOrRepeatedID()
        UI.Run(Sub()
                   Dim main = Start()
                   Dim fileName = Path.Combine(folder, "collect.zod")
                   ' Only the first "A1" is collected; the empty ID and the repeated "A1" each
                   ' raise a box that is answered OK, and the save dialog takes the file name.
                   Answer(Reply("Predict a product", "No"), Reply("Save this sample?", "Yes"), SaveAs(fileName),
                          Reply("You must enter", "OK"), Reply("That sample ID", "OK"))
                   Dim grid = NewODGrid(main)
                   Collect(grid, "A1", "", "A1")
                   ' Samples live in the SampleFiles entry that the document's FileManager record
                   ' indexes, and SampleArray starts at 1.
                   Dim samples = SampleFiles(FileManager(grid.FileIndex).sIndex)
                   Assert.Equal(1, samples.numSamples)
                   Assert.Equal("A1", samples.SampleArray(1).ID)
                   ' The reading is one of the stand-in's spectra, temperatures divided by 100.
                   Dim spectrum = Data("spectra.txt").First(Function(l) CSng(l(0)) = samples.SampleArray(1).OD(1))
                   AssertReading(spectrum, 0, samples.SampleArray(1))
                   ' The grid shows the first sample's ID in its top-left cell.
                   Assert.Equal("A1", grid.Spread(0, 0).Value)
                   Assert.True(File.Exists(fileName))
                   grid.Close()
                   ' The expected order records both prediction questions being asked before the
                   ' save question.
                   Assert.Equal({"Predict a product from the instrument to screen?", "Predict a product from a KS file?", "Save this sample?",
                                 "You must enter a sample ID.", "That sample ID is already present in the data file," & vbCrLf & "please select a unique sample ID."}, messages.ToArray())
                   Assert.Equal(0, unexpected)
               End Sub)
    End Sub

    <Fact>
    Public Sub CollectTake5NumbersFiveRepeatsThenTheNextIDStartsAgain()
        UI.Run(Sub()
                   Dim main = Start()
                   Answer(Reply("Save this sample?", "Yes"), SaveAs(Path.Combine(folder, "take5.zod")))
                   ' NewODFile is private and, unlike NewODGrid, leaves an OD chart as the active
                   ' child.
                   GetType(FormMain).GetMethod("NewODFile", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(main, {""})
                   Dim chart As FormODChart = main.ActiveMdiChild
                   chart.CollectTake5ToolStripMenuItem.PerformClick()
                   Dim collect = MyProject.Forms.FormCollect
                   collect.txtID.Text = "A"
                   ' In Take5 mode each press under the same ID adds a numbered repeat, "A-1" to
                   ' "A-5"; switching the ID to "B" starts the count again at "B-1".
                   For i = 1 To 5
                       collect.btnCollect.PerformClick()
                   Next
                   collect.txtID.Text = "B"
                   collect.btnCollect.PerformClick()
                   collect.btnCancel.PerformClick()
                   Dim samples = SampleFiles(FileManager(chart.FileIndex).sIndex)
                   ' Only the save question and its dialog have handlers, so a final unexpected of
                   ' zero also shows no other box came up during these six collections.
                   Assert.Equal({"A-1", "A-2", "A-3", "A-4", "A-5", "B-1"}, Enumerable.Range(1, samples.numSamples).Select(Function(i) samples.SampleArray(i).ID))
                   chart.Close()
                   Assert.Equal(0, unexpected)
               End Sub)
    End Sub

    <Fact>
    Public Sub CollectPredictsWithTheKsOfTheProductChosenFromTheInstrument()
        UI.Run(Sub()
                   Dim main = Start()
                   ' Product #3 on the instrument: constituent 1 weighs the intercept, OD 1, OD 14 and
                   ' the sample temperature; constituent 2 the ambient temperature; bit 64 averages them
                   ' into constituent 3.
                   Dim prods(10) As Product101XLUSB, switches(2) As Switch101XL
                   SizeForDownload(prods, switches)
                   ' Element 4 is product #3, since the chooser lists element 1 as "Product #0".
                   prods(4).pname = "WHEAT"
                   ' The flags combine to 195: bits 1 and 2 enable constituents 1 and 2, and 64 is
                   ' the averaging bit described above.
                   prods(4).enable_flags = 128 Or 64 Or 3
                   prods(4).con(1).cname = "PROTEIN"
                   ' Per the formula checked below, protein = (K0 + K1·OD1 + K14·OD14 +
                   ' K15·Temp1)·slope + bias; with OD1 0.5, OD14 0.2 and Temp1 25 that gives (1.5
                   ' + 1 − 0.1 + 3.125)·1.25 − 0.25 = 6.65625.
                   prods(4).con(1).kval(0) = 1.5 : prods(4).con(1).kval(1) = 2 : prods(4).con(1).kval(14) = -0.5 : prods(4).con(1).kval(15) = 0.125
                   prods(4).con(1).slope = 1.25 : prods(4).con(1).bias = -0.25
                   prods(4).con(2).cname = "MOISTURE"
                   ' Moisture = 10 + 0.25·Temp2 with slope 1 and bias 0; Temp2 = 20 gives 15.
                   prods(4).con(2).kval(0) = 10 : prods(4).con(2).kval(16) = 0.25 : prods(4).con(2).slope = 1
                   ' With no handlers any dialog during the upload is closed and counted; the send
                   ' must still report success.
                   Answer()
                   Assert.True(Send101XLProduct(prods, switches))

                   Dim fileName = Path.Combine(folder, "predict.zod")
                   Dim listed() As String = Nothing, shown As String = Nothing
                   Answer(Reply("Predict a product from the instrument", "Yes"),
                          Function(f)
                              If Not TypeOf f Is FormSelectProduct Then Return False
                              Dim chooser = DirectCast(f, FormSelectProduct)
                              listed = chooser.ProdList.Items.Cast(Of String).ToArray()
                              ' Index 3 is "Product #3 : WHEAT", the product sized and filled
                              ' above.
                              chooser.ProdList.SelectedIndex = 3
                              chooser.OK_Button.PerformClick()
                              Return True
                          End Function,
                          Function(f)
                              If Not TypeOf f Is FormResults Then Return False
                              shown = DirectCast(f, FormResults).lblCon1.Text
                              DirectCast(f, FormResults).OK_Button.PerformClick()
                              Return True
                          End Function, SaveAs(fileName))
                   Dim grid = NewODGrid(main)
                   Collect(grid, "P1")
                   ' Empty slots are still listed, marked "<EMPTY>", so a list index equals the
                   ' product number.
                   Assert.Equal({"Product #0 : <EMPTY>", "Product #3 : WHEAT"}, {listed(0), listed(3)})
                   Dim s = SampleFiles(FileManager(grid.FileIndex).sIndex).SampleArray(1)
                   Dim protein = (1.5 + 2 * s.OD(1) - 0.5 * s.OD(14) + 0.125 * s.Temp(1)) * 1.25 - 0.25
                   Dim moisture = 10 + 0.25 * s.Temp(2)
                   Assert.Equal(protein, s.Pred(1), 9)
                   Assert.Equal(moisture, s.Pred(2), 9)
                   ' Constituent 3 is the plain mean of the other two because of bit 64.
                   Assert.Equal((protein + moisture) / 2, s.Pred(3), 9)
                   ' The results form shows constituent 1's name and its value rounded to one
                   ' decimal.
                   Assert.Equal("PROTEIN = " & FormatNumber(protein, 1), shown)
                   Assert.True(File.Exists(fileName))
                   Assert.Equal(0, unexpected)

                   ' A blank product is refused with the program's message; then Cancel, as it offers.
                   Dim refused = "Selected product is empty.  Select another product or choose Cancel", tried, offeredAgain As Boolean
                   Answer(Reply("Predict a product from the instrument", "Yes"), Reply(refused, "OK"), Reply("Save this sample?", "No"),
                          Function(f)
                              If Not TypeOf f Is FormSelectProduct Then Return False
                              Dim chooser = DirectCast(f, FormSelectProduct)
                              ' The first showing picks the empty Product #0 and presses OK, which
                              ' brings up the refusal; a later showing cancels only after that
                              ' refusal has been recorded.
                              If Not tried Then
                                  tried = True
                                  chooser.ProdList.SelectedIndex = 0
                                  chooser.OK_Button.PerformClick()
                              ElseIf messages.Contains(refused) Then
                                  offeredAgain = True
                                  chooser.Cancel_Button.PerformClick()
                              End If
                              Return True
                          End Function)
                   Collect(grid, "P2")
                   Assert.Contains(refused, messages)
                   Assert.True(offeredAgain)
                   grid.Close()
                   Assert.Equal(0, unexpected)
               End Sub)
    End Sub

    <Fact>
    Public Sub DownloadSavedSamplesAddsTheInstrumentsSamplesThenErasesThem()
        UI.Run(Sub()
                   Dim main = Start()
                   Answer(Reply("Download complete.", "OK"))
                   Dim grid = NewODGrid(main)
                   ' The menu item downloads the instrument's saved samples into this document and
                   ' then reports the count in a message box.
                   grid.ToolStripMenuItem2.PerformClick()
                   Dim samples = SampleFiles(FileManager(grid.FileIndex).sIndex)
                   Dim saved = Data("saved-samples.txt")
                   Assert.Equal(saved.Length, samples.numSamples)
                   For i = 1 To saved.Length
                       Assert.Equal(CStr(saved(i - 1)(0)), samples.SampleArray(i).ID)
                       AssertReading(saved(i - 1), 1, samples.SampleArray(i))
                   Next
                   Assert.Equal(CStr(saved(0)(0)), grid.Spread(0, 0).Value)
                   ' Erased on the instrument: a second download finds nothing.
                   grid.ToolStripMenuItem2.PerformClick()
                   ' The count is unchanged because the second download added no samples.
                   Assert.Equal(saved.Length, SampleFiles(FileManager(grid.FileIndex).sIndex).numSamples)
                   grid.Close()
                   ' Both completion boxes are recorded, with the count first and then zero.
                   Assert.Equal({"Download complete.  " & saved.Length & " samples saved.", "Download complete.  0 samples saved."}, messages.ToArray())
                   Assert.Equal(0, unexpected)
               End Sub)
    End Sub

    <Fact>
    Public Sub BackupUploadedThenDownloadedIntoANewBackupComesBackEqual()
        UI.Run(Sub()
                   Dim main = Start()
                   ' Both ClickCell calls below open FormConstituentEdit, and this handler fills
                   ' each one with the same name, Ks, slope, bias, variance and limits.
                   Answer(Function(f)
                              If Not TypeOf f Is FormConstituentEdit Then Return False
                              Dim edit = DirectCast(f, FormConstituentEdit)
                              edit.txtName.Text = "PROTEIN"
                              edit.Spread(0, 0).Value = 1.5
                              edit.Spread(0, 3).Value = -2.25
                              edit.Spread(0, 16).Value = 0.0625
                              edit.txtSlope.Text = "1.25"
                              edit.txtBias.Text = "-0.5"
                              edit.txtVariance.Text = "0.75"
                              edit.txtHigh.Text = "20"
                              edit.txtLow.Text = "5"
                              edit.OK_Button.PerformClick()
                              Return True
                          End Function, Reply("Uploading this file", "Yes"))
                   Dim sent = NewBackup(main)
                   Edit(sent.Spread, 0, 3, "BARLEY")
                   ' Check-box cells are set directly, without the edit sequence.
                   sent.Spread(1, 3).Value = True
                   sent.Spread(3, 3).Value = True
                   Edit(sent.Spread, 14, 3, "30.5")
                   Edit(sent.Spread, 15, 3, "12.25")
                   ClickCell(sent.Spread, 2, 3)
                   ClickCell(sent.Spread, 2, 0)
                   ' The upload asks for confirmation with a box beginning "Uploading this file",
                   ' which is answered Yes.
                   sent.UploadToInstrumentToolStripMenuItem.PerformClick()

                   Dim got = NewBackup(main)
                   got.DownloadFromInstrumentToolStripMenuItem.PerformClick()
                   Assert.Equal("BARLEY", got.Spread(0, 3).Value)
                   sent.SaveTheFile(folder & "\sent.zbk")
                   got.SaveTheFile(folder & "\got.zbk")
                   Dim backup = File.ReadAllBytes(Path.Combine(folder, "got.zbk"))
                   ' Saving both documents and comparing the bytes checks the whole round trip,
                   ' not just the product name.
                   Assert.Equal(File.ReadAllBytes(Path.Combine(folder, "sent.zbk")), backup)
                   ' Switch 1 (after ten 456-byte products) came back with its edited K 0.
                   Assert.Equal(1.5F, BitConverter.ToSingle(backup, 4561))
                   ' A download cancelled from product #2 on, as the message box's Cancel does, is no success.
                   ' Product #2's reply is held back, as a slow instrument's would be, so the cancel lands
                   ' while the program waits for it.
                   Dim cancel As New System.Windows.Forms.Timer With {.Interval = 10}, reached As Boolean
                   AddHandler cancel.Tick, Sub()
                                               ' reached latches at the first sight of product #2's
                                               ' progress text; from then on every tick discards
                                               ' incoming bytes and sets isCancelled, so product
                                               ' #2's reply is never read.
                                               reached = reached OrElse MyProject.Forms.FormMessage.Message.Text = "Downloading product #2"
                                               If reached Then main.SerialPort.DiscardInBuffer() : isCancelled = True
                                           End Sub
                   Dim prods(10) As Product101XLUSB, switches(2) As Switch101XL
                   SizeForDownload(prods, switches)
                   cancel.Start()
                   Dim downloaded = Get101XLProduct(prods, switches)
                   cancel.Stop()
                   ' The progress form is closed by hand after the cancelled download.
                   MyProject.Forms.FormMessage.Close()
                   Assert.False(downloaded)
                   sent.Close()
                   got.Close()
                   Assert.Equal(0, unexpected)
               End Sub)
    End Sub

    <Fact>
    Public Sub Backup44KeepsCurrentEditsBlanksAndSavesOverALongerFile()
        UI.Run(Sub()
                   Dim main = Start()
                   ' A 44 instrument has 16 wavelengths: 19 Ks, as its records hold them.
                   Dim ks = numKs
                   ' numKs is shared program state, so the old value is restored in Finally even
                   ' when an assertion fails.
                   numKs = 19
                   Try
                       Dim doc As New FormBackup44 With {.MdiParent = main, .FileIndex = FileManagerOpen("", "zbk")}
                       doc.Show()
                       Dim fileName = Path.Combine(folder, "b44.zbk"), closedName = Path.Combine(folder, "b44-closed.zbk")
                       ' Clicking Currents opens the current settings, then a "Set all products"
                       ' question (answered No); at Close the "changed" question is answered Yes
                       ' and the save dialog gets closedName.
                       Answer(Function(f)
                                  If Not TypeOf f Is FormCurrentSettings Then Return False
                                  DirectCast(f, FormCurrentSettings).Done_Button.PerformClick()
                                  Return True
                              End Function, Reply("Set all products", "No"), Reply("The document has been changed.", "Yes"), SaveAs(closedName))
                       ' The Currents cell of product P0.
                       ClickCell(doc.Spread, 11, 0)
                       ' Opening and closing the current settings marks the document dirty.
                       Assert.True(FileManager(doc.FileIndex).Dirty)
                       doc.BlankSettingsToolStripMenuItem.PerformClick()
                       ' Saved over a longer file, the backup keeps its own size.
                       File.WriteAllBytes(fileName, New Byte(5999) {})
                       Edit(doc.Spread, 0, 0, "WHEAT")
                       doc.SaveTheFile(fileName)
                       Assert.Equal(4921, New FileInfo(fileName).Length)
                       ' A name typed, then Close with Yes saves it.
                       Edit(doc.Spread, 0, 0, "OATS")
                       ' Close asks whether to save; the Yes answer and the save dialog write the
                       ' typed name to closedName.
                       doc.Close()
                       ' A new form on that file proves the name was saved, not just held in
                       ' memory.
                       doc = New FormBackup44 With {.MdiParent = main, .FileIndex = FileManagerOpen(closedName, "zbk")}
                       doc.Show()
                       doc.Open(closedName)
                       Assert.Equal("OATS", doc.Spread(0, 0).Value)
                       doc.Close()
                       Assert.Equal(0, unexpected)
                   Finally
                       numKs = ks
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub Backup50IQEditsCurrentsFromItsColumnAndPrintsEachConstituentsEnableFlag()
        UI.Run(Sub()
                   Dim main = Start()
                   ' Product P0, "WHT", with constituent 2 enabled (bit 2) of constituents AA and BB.
                   Dim fileName = Path.Combine(folder, "b50.zbk")
                   ' 4451 zero bytes: "WHT" at offset 0, enable flag 2 at offset 4, and
                   ' constituent names at 61 and 157, so consecutive constituent names sit 96
                   ' bytes apart.
                   Dim record(4450) As Byte
                   System.Text.Encoding.ASCII.GetBytes("WHT", 0, 3, record, 0)
                   record(4) = 2
                   System.Text.Encoding.ASCII.GetBytes("AA", 0, 2, record, 61)
                   System.Text.Encoding.ASCII.GetBytes("BB", 0, 2, record, 61 + 96)
                   File.WriteAllBytes(fileName, record)
                   Dim doc As New FormBackup50IQ With {.MdiParent = main, .FileIndex = FileManagerOpen(fileName, "zbk")}
                   doc.Show()
                   doc.Open(fileName)
                   ' The print handler takes any form that is not a message box, so it comes last,
                   ' after the current-settings handler has had its chance.
                   Answer(Function(f)
                              If Not TypeOf f Is FormCurrentSettings Then Return False
                              DirectCast(f, FormCurrentSettings).Done_Button.PerformClick()
                              Return True
                          End Function, Reply("Set all products", "No"), Reply("The document has been changed.", "No"),
                          Function(f)
                              ' The print dialog: cancelled, the report already made.
                              If Text(f) IsNot Nothing Then Return False
                              Press(f, "Cancel")
                              Return True
                          End Function)
                   ' The Currents column is found by name rather than by position.
                   ClickCell(doc.Spread, doc.Spread.Columns("Currents").Index, 0)
                   Assert.True(FileManager(doc.FileIndex).Dirty)
                   ' A name typed in the grid prints without saving first.
                   Edit(doc.Spread, 0, 0, "OATS")
                   ' Print builds the report into the private printOut field before showing the
                   ' print dialog, so cancelling there still leaves the text to check.
                   doc.Print()
                   Dim printOut = GetType(FormBackup50IQ).GetField("printOut", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                   Dim printed = CStr(printOut.GetValue(doc))
                   Assert.Contains("OATS<B>", printed)
                   Assert.Contains("Constituent # 1 AA<b>", printed)
                   ' Only constituent 2 is marked enabled, matching enable flag 2 in the record.
                   Assert.Contains("Constituent # 2 BB (enabled)<b>", printed)
                   doc.Close()
                   ' A new document, its names never set, prints nothing.
                   doc = New FormBackup50IQ With {.MdiParent = main, .FileIndex = FileManagerOpen("", "zbk")}
                   doc.Show()
                   doc.Print()
                   ' With no names set, the report is the empty string.
                   Assert.Equal("", printOut.GetValue(doc))
                   doc.Close()
                   Assert.Equal(0, unexpected)
               End Sub)
    End Sub

    <Fact>
    Public Sub CurrentSettingsUpdateShowsTheVoltagesAutoSetReachesTheTargetsAndDownloadReadsTheCurrentsBack()
        UI.Run(Sub()
                   Dim main = Start()
                   Dim doc = NewBackup(main)
                   Dim busy As Boolean, failure As Exception = Nothing
                   Dim updated(15), autoSet(15), autoCurrents(13), downloaded(13) As Double
                   Answer(Function(f)
                              If Not TypeOf f Is FormCurrentSettings Then Return False
                              ' busy makes any later showing of the settings form return at once
                              ' as handled, so the sequence below runs only once.
                              If busy Then Return True
                              busy = True
                              Dim settings = DirectCast(f, FormCurrentSettings)
                              ' A failure is kept and rethrown after Done and doc.Close, so the
                              ' dialog and document still close before the test fails.
                              Try
                                  For r = 0 To 13
                                      ' Currents of 800 go in column 0 for lamps 1 to 14; Update
                                      ' then fills column 1 with voltages for all 16 rows.
                                      settings.Spread(0, r).Value = 800
                                  Next
                                  settings.Update_Button.PerformClick()
                                  For r = 0 To 15
                                      updated(r) = settings.Spread(1, r).Value
                                  Next
                                  settings.AutoSet_Button.PerformClick()
                                  For r = 0 To 13
                                      autoSet(r) = settings.Spread(1, r).Value
                                      autoCurrents(r) = settings.Spread(0, r).Value
                                      ' After AutoSet the currents are overwritten with 1, so only
                                      ' Download can bring the auto-set values back.
                                      settings.Spread(0, r).Value = 1
                                  Next
                                  settings.DownloadButton.PerformClick()
                                  For r = 0 To 13
                                      downloaded(r) = settings.Spread(0, r).Value
                                  Next
                              Catch ex As Exception
                                  failure = ex
                              End Try
                              settings.Done_Button.PerformClick()
                              Return True
                          End Function, Reply("Set all products", "No"), Reply("The document has been changed.", "No"))
                   ' The Currents cell of product P0.
                   ClickCell(doc.Spread, 16, 1)
                   doc.Close()
                   If failure IsNot Nothing Then Throw failure
                   ' The stand-in's lamp i gives 5.0 + 0.1 i volts at full current (2047); lamps 15
                   ' and 16 keep the blank product's 0.
                   For i = 1 To 16
                       ' For lamp 1, 800/2047 × 5.1 ≈ 1.9932; for lamp 14, 800/2047 × 6.4 ≈
                       ' 2.5012.
                       Assert.Equal(If(i <= 14, 800 / 2047 * (5.0 + 0.1 * i), 0), updated(i - 1), 4)
                   Next
                   Dim targets() As Double = {3.7, 4.2, 4.5, 3.7, 3.4, 3.2, 3.3, 3.1, 3.6, 3.0, 2.8, 2.5, 2.2, 2.0}
                   For i = 0 To 13
                       ' Each lamp's auto-set voltage must lie within 0.01 of its target.
                       Assert.InRange(autoSet(i), targets(i) - 0.01, targets(i) + 0.01)
                   Next
                   ' Equal arrays show the currents AutoSet chose were stored on the instrument
                   ' and read back.
                   Assert.Equal(autoCurrents, downloaded)
                   Assert.Equal(0, unexpected)
               End Sub)
    End Sub

    <Fact>
    Public Sub CommOptionsListsTheInstrumentsPortAndKeepsTheChoice()
        UI.Run(Sub()
                   Dim main = Start()
                   Dim doc = NewBackup(main)
                   Dim listed() As String = Nothing
                   ComPort = "COM1"
                   Answer(Function(f)
                              If Not TypeOf f Is FormCommOptions Then Return False
                              Dim options = DirectCast(f, FormCommOptions)
                              listed = options.PortList.Items.Cast(Of String).ToArray()
                              options.PortList.SelectedItem = Port
                              options.OK_Button.PerformClick()
                              Return True
                          End Function)
                   doc.CommOptionsToolStripMenuItem.PerformClick()
                   doc.Close()
                   Assert.Contains(Port, listed)
                   Assert.Contains("COM1 (unavailable)", listed)
                   Assert.Equal(Port, ComPort)
                   ' The choice is kept both in ComPort and in the program's Port registry value.
                   Assert.Equal(Port, Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Veldevex\ZX-101RZRZ", "Port", Nothing))
                   Assert.Equal(0, unexpected)
               End Sub)
    End Sub

    <Fact>
    Public Sub ConnectFindsTheInstrumentOnAnotherPortAndRemembersItWhereTheProgramReadsIt()
        UI.Run(Sub()
                   Dim main = Start()
                   ComPort = "COM1"
                   Answer()
                   ' With COM1 unavailable, Connect has to search the other ports and still report
                   ' success.
                   Assert.True(Connect())
                   ' The first listed port that answers: the stand-in's (or another test run's).
                   Assert.StartsWith("/dev/ttyUSB", ComPort)
                   ' The port Connect finds is written to the same registry value that Comm
                   ' Options sets.
                   Assert.Equal(ComPort, Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Veldevex\ZX-101RZRZ", "Port", Nothing))
                   ' Connect leaves the port closed; a command sent then connects, opens it and goes out.
                   SendCommand(cmdDisp, "Hello")
                   Assert.True(GetResponse(":C", 2, False))
                   ' The port is closed so later tests can open it afresh.
                   main.SerialPort.Close()
                   Assert.Equal(0, unexpected)
               End Sub)
    End Sub
End Class
