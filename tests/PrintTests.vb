Imports System.Reflection

''' <summary>
''' Around the print tests: the save folder start.sh gives the program (a save here sets it from
''' the saved file's name, and the main window reads it when it opens); after them, documents a
''' failed test left changed are let go without the save question, and the main window closed.
''' </summary>
Public Class PrintTestsAround
    Implements IDisposable
    Public Sub New()
        Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Veldevex\ZX-101RZRZ", "SaveDirectory", Path.GetTempPath())
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Veldevex\ZX-101RZRZ", "SaveDirectory", Path.GetTempPath())
        UI.Run(Sub()
                   For i = 0 To If(FileManager Is Nothing, -1, FileIndexCount)
                       FileManager(i).Dirty = False
                   Next
               End Sub)
        Call New MainWindowClosed().Dispose()
    End Sub
End Class

''' <summary>
''' Each document prints through File > Print to the default printer, the cups-pdf stand-in, and
''' the text of the PDF it writes is read back with pdftotext; the text a form prints is also read
''' from the field its PrintPage draws from.
''' </summary>
Public Class PrintTests
    Implements IClassFixture(Of PrintTestsAround)

    Private Shared ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "printtests-" & Guid.NewGuid().ToString("N"))

    ''' <summary>
    ''' A new document as File > New makes it (FormMain's NewXFile for kind KS, Con, Stats, Backup
    ''' or OD), or, given a file, the document File > Open and the recent list open from it.
    ''' </summary>
    Private Shared Function Document(Optional kind As String = "", Optional fileName As String = "") As Form
        Dim main = MyProject.Forms.FormMain
        Directory.CreateDirectory(folder)
        If Not main.Visible Then
            main.Show()
            UI.Pump(3.5)
        End If
        Dim how = If(fileName = "", "New" & kind & "File", "MRUOpen")
        GetType(FormMain).GetMethod(how, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(main, {fileName})
        Return main.ActiveMdiChild
    End Function

    ''' <summary>Presses OK on a dialog; a file dialog gets fileName typed in first.</summary>
    Private Shared Sub Ok(f As Form, Optional fileName As String = Nothing)
        For Each box In AllControls(f).OfType(Of ComboBox)().Where(Function(b) b.DropDownStyle = ComboBoxStyle.DropDown)
            box.Text = fileName
        Next
        CType(If(f.AcceptButton, f.Controls.Find("OK_Button", True)(0)), IButtonControl).PerformClick()
    End Sub

    Private Shared Function AllControls(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(AllControls(x)))
    End Function

    ''' <summary>
    ''' File > Print on the active document, its dialogs answered by answer (OK by default); waits
    ''' for the PDF the printer writes and returns its text (OneSpace), each page ended by a form
    ''' feed.
    ''' </summary>
    Private Shared Function PrintActive(Optional answer As Action(Of Form) = Nothing) As String
        ' cups-pdf writes into the printing user's home, not the tests' scratch HOME.
        Dim pdfs = Path.Combine(File.ReadLines("/etc/passwd").Select(Function(l) l.Split(":"c)).First(Function(u) u(0) = Environment.UserName)(5), "PDF")
        Dim since = Date.Now
        UI.OnDialog(If(answer, Sub(f) Ok(f)))
        MyProject.Forms.FormMain.PrintToolStripMenuItem.PerformClick()
        For i = 1 To 120
            UI.Pump(0.5)
            Dim pdf = If(Directory.Exists(pdfs), New DirectoryInfo(pdfs).GetFiles("*.pdf").FirstOrDefault(Function(f) f.LastWriteTime > since), Nothing)
            If pdf IsNot Nothing AndAlso Run("lpstat", "-o") = "" Then
                Dim text = Run("pdftotext", "-layout """ & pdf.FullName & """ -")
                pdf.Delete()
                Return OneSpace(text)
            End If
        Next
        Throw New TimeoutException("No PDF was printed.")
    End Function

    Private Shared Function Run(command As String, args As String) As String
        Dim p = Process.Start(New ProcessStartInfo(command, args) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Return p.StandardOutput.ReadToEnd()
    End Function

    ''' <summary>Runs of blanks as one space: pdftotext spaces words by where they print.</summary>
    Private Shared Function OneSpace(s As String) As String
        Return Regex.Replace(s, "[ \t]+", " ").Trim(" "c)
    End Function

    Private Shared Function Field(form As Form, name As String) As Object
        Return form.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form)
    End Function

    ''' <summary>
    ''' Saves n samples of random ODs as an OD file and opens it; con 1 is 5 + 3 OD1 - 2 OD2 plus
    ''' a little noise. Returns the opened document's file index.
    ''' </summary>
    Private Shared Function ODFile(fileName As String, n As Integer, seed As Integer) As Integer
        Dim rnd As New Random(seed)
        Dim made As FormODChart = Document("OD")
        Dim sIndex = FileManager(made.FileIndex).sIndex
        For i = 1 To n
            Dim s(numWavelengths + numTemps + 2) As Double
            For j = 1 To numWavelengths + numTemps
                s(j) = rnd.NextDouble()
            Next
            AddSample(sIndex, s, "S" & i, {0.0, 0, 0, 0, 0})
            SampleFiles(sIndex).SampleArray(i).Con(1) = Math.Round(5 + 3 * s(1) - 2 * s(2) + rnd.NextDouble() * 0.2, 3)
        Next
        FormODGrid.SaveTheFile(made.FileIndex, False, fileName)
        made.Close()
        Return CType(Document(fileName:=fileName), FormODChart).FileIndex
    End Function

    <Fact>
    Public Sub KValuesPrintListsK0AndEachWavelengthsKInPlace()
        Dim file = Path.Combine(folder, "k.ks1")
        UI.Run(Sub()
                   Dim made As FormKValues = Document("KS")
                   For r = 0 To numKs - 1
                       made.Grid.Rows(r).Cells(0).Value = r + 0.25
                   Next
                   made.SaveTheFile(file)
                   Dim opened As FormKValues = Document(fileName:=file)
                   Dim pdf = PrintActive()
                   Assert.Equal(1, Split(pdf, vbFormFeed).Length - 1)
                   Dim text = Field(opened, "PrintOut")
                   Assert.Contains("K  0        :      0.25", text)
                   For w = 1 To numWavelengths
                       Assert.Contains("(" & Wavelength(w).ToString.PadLeft(4) & ") : " & (w + 0.25).ToString("0.00").PadLeft(9), text)
                   Next
                   Assert.Contains("(SmpT) : " & (numKs - 2 + 0.25).ToString("0.00").PadLeft(9), text)
                   Assert.Contains("K 16 (AmbT) : 16.25", pdf)
                   opened.Close()
                   made.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub ConFilePrintsEachSamplesConstituentsOverItsPages()
        Dim file = Path.Combine(folder, "c.zcn")
        UI.Run(Sub()
                   Dim made As FormConFile = Document("Con")
                   For r = 0 To 59
                       made.InsertToolStripMenuItem.PerformClick()
                       For c = 1 To 12
                           made.Spread.Rows(r).Cells(c).Value = r + c / 100
                       Next
                   Next
                   made.SaveTheFile(file)
                   Dim opened As FormConFile = Document(fileName:=file)
                   ' Each page ends at the end of a line of the text, and the next page goes on
                   ' from there.
                   Dim rests As New List(Of String)
                   AddHandler opened.PrintDocument.PrintPage, Sub(s, e) If e.HasMorePages Then rests.Add(Field(opened, "PrintOut").Substring(Field(opened, "f") - 2))
                   Dim pdf = PrintActive()
                   Assert.True(Split(pdf, vbFormFeed).Length > 2)
                   ' The break falls just before or just after a line's CRLF.
                   Assert.All(rests, Sub(r) Assert.True(r.StartsWith(vbCrLf) OrElse r.Substring(2).TrimStart(" "c).StartsWith(vbCrLf), r))
                   Dim text = Field(opened, "PrintOut")
                   Assert.Contains("Sample ID: 60" & vbCrLf & String.Concat(Enumerable.Range(1, 6).Select(Function(c) " CON " & c & "   ")) & vbCrLf & "59.0100  59.0200", text)
                   Assert.Contains("CON 12   " & vbCrLf & "59.0700  59.0800  59.0900  59.1000  59.1100  59.1200", text)
                   ' Every sample once and in order, up to the last line.
                   Assert.Equal(Enumerable.Range(1, 60).Select(Function(i) "Sample ID: " & i), Regex.Matches(pdf, "Sample ID: \d+").Cast(Of Match).Select(Function(m) m.Value))
                   Assert.Contains("59.0700 59.0800 59.0900 59.1000 59.1100 59.1200", pdf)
                   opened.Close()
                   made.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub StatsPrintsItsStatisticsAndChart()
        Dim file = Path.Combine(folder, "s.zst")
        UI.Run(Sub()
                   Dim made As FormStats = Document("Stats")
                   For r = 0 To 39
                       made.Spread.Rows(r).Cells(0).Value = "ID" & r
                       made.Spread.Rows(r).Cells(1).Value = r
                       made.Spread.Rows(r).Cells(2).Value = r + 0.5
                   Next
                   made.SaveTheFile(file)
                   Dim opened As FormStats = Document(fileName:=file)
                   Dim pdf = PrintActive()
                   Dim text = Field(opened, "PrintOut")
                   Assert.Equal(opened.txtStats.Text, text)
                   Assert.StartsWith("Samples Used      :  40", text)
                   Assert.Contains("* Veldevex recommends that only" & vbCrLf & "*  a bias adjustment be made.", text)
                   Assert.Contains(OneSpace(Split(text.TrimEnd(), vbCrLf).Last()), pdf)
                   Assert.Equal(Enumerable.Range(0, 40).Select(Function(r) r + 0.5), opened.Chart1.Series("Series1").Points.Select(Function(p) p.YValues(0)))
                   opened.Close()
                   made.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub Backup101PrintsItsSettingsAsTheGridShowsThem()
        Dim file = Path.Combine(folder, "b.zbk")
        UI.Run(Sub()
                   Dim made As FormBackup101 = Document("Backup")
                   made.Spread.Rows(1).Cells(0).Value = "WHEAT"
                   made.Spread.Rows(1).Cells(1).Value = True
                   made.Spread.Rows(1).Cells(14).Value = 31.5
                   made.Spread.Rows(2).Cells(0).Value = "OATS"
                   made.Spread.Rows(3).Cells(0).Value = "RYE"
                   ' Products 0 to 2 each with constituent 1, named in its dialog.
                   UI.OnDialog(Sub(f)
                                   CType(f, FormConstituentEdit).txtName.Text = "PROTEIN"
                                   Ok(f)
                               End Sub)
                   For r = 1 To 3
                       GetType(FormBackup101).GetMethod("CellClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(made, {made.Spread, New DataGridViewCellEventArgs(2, r)})
                   Next
                   made.SaveTheFile(file)
                   Dim opened As FormBackup101 = Document(fileName:=file)
                   Dim pdf = PrintActive()
                   Dim text = Field(opened, "printOut")
                   Assert.StartsWith("Switch # 0<B><crlf>Upper Level : 0.00<crlf>", text)
                   Assert.Contains("Product # 0 WHEAT (enabled)<B><crlf>Point A : 0<crlf>", text)
                   Assert.Contains("Hi ATmp : 31.50<crlf>", text)
                   Assert.EndsWith("Low Value  :     0.00<crlf> <crlf>", text)
                   Assert.Contains("Low Value : 0.00", pdf.Substring(pdf.IndexOf("Product # 2 RYE")))
                   ' A name typed in the grid prints without saving first.
                   opened.Spread.Rows(2).Cells(0).Value = "BARLEY"
                   PrintActive()
                   Assert.Contains("Product # 1 BARLEY<B>", Field(opened, "printOut"))
                   FileManager(opened.FileIndex).Dirty = False
                   opened.Close()
                   made.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub NewBackupPrintsItsSwitchesThenTheProductsNamed()
        UI.Run(Sub()
                   Dim made As FormBackup101 = Document("Backup")
                   Dim pdf = PrintActive()
                   Assert.Contains("Switch # 0", pdf)
                   Assert.DoesNotContain("Product #", pdf)
                   made.Spread.Rows(1).Cells(0).Value = "WHEAT"
                   made.Spread.Rows(2).Cells(0).Value = "OATS"
                   pdf = PrintActive()
                   Assert.Contains("Product # 0 WHEAT", pdf)
                   Assert.Contains("Product # 1 OATS", pdf)
                   Assert.DoesNotContain("Product # 2", pdf)
                   FileManager(made.FileIndex).Dirty = False
                   made.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub MLRResultsPrintAPageForEachTumbleWithItsPlot()
        UI.Run(Sub()
                   ' The reduction writes its K files under the OD file's name upper-cased.
                   Directory.CreateDirectory(folder)
                   Environment.CurrentDirectory = folder
                   mlrPointer = ODFile("M.ZOD", 20, 1)
                   ' As Reduce and the reduce setup leave it: not cancelled, con 1 on OD 1, OD 2
                   ' and OD 3, two tumbles.
                   mlrCancelled = False
                   ReDim IDList(0)
                   For i = 1 To 12
                       ConOptions(i) = (i = 1)
                   Next
                   For i = 1 To numWavelengths + numTemps
                       FilterOptions(i) = (i <= 3)
                   Next
                   numTumbles = 2
                   MLRFast = True
                   Call New FormMLRProgress().ShowDialog()
                   Assert.True(mlrSuccess)
                   MyProject.Forms.FormMain.MLRView()
                   Dim view As FormMLRResults = MyProject.Forms.FormMain.ActiveMdiChild
                   ' Print makes sure the save folder exists.
                   SaveDirectory = folder & Path.DirectorySeparatorChar
                   Dim pdf = PrintActive(Sub(f)
                                             If TypeOf f Is FormMLRPrintOptions Then CType(f, FormMLRPrintOptions).Opt2.Checked = True
                                             Ok(f)
                                         End Sub)
                   Assert.Equal(3, Split(pdf, vbFormFeed).Length - 1)
                   Assert.Equal(cResults(1).tr(2).numSamples, view.Chart2.Series("Series1").Points.Count)
                   Assert.Contains("K  1 ( 893) : " & FormatNumber(cResults(1).tr(2).KFile.Ks(1), 2, , , TriState.False).PadLeft(9), cResults(1).tr(2).Results)
                   Assert.Contains(OneSpace(Split(cResults(1).tr(2).Results.TrimEnd(), vbCrLf).Last()), Split(pdf, vbFormFeed)(2))
                   view.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub PredictionPrintsItsStatisticsResidualsAndPlot()
        Dim ks = Path.Combine(folder, "p.ks1")
        UI.Run(Sub()
                   Dim kv As FormKValues = Document("KS")
                   kv.Grid.Rows(0).Cells(0).Value = 5
                   kv.Grid.Rows(1).Cells(0).Value = 3
                   kv.Grid.Rows(2).Cells(0).Value = -2
                   kv.SaveTheFile(ks)
                   kv.Close()
                   ' Data > Predict on the OD document, with the Ks chosen through the setup's file
                   ' dialog.
                   predPointer = ODFile(Path.Combine(folder, "p.zod"), 30, 2)
                   Dim askedForKs = False
                   UI.OnDialog(Sub(f)
                                   If TypeOf f Is FormPredictionSetup AndAlso Not askedForKs Then
                                       askedForKs = True
                                       CType(f, FormPredictionSetup).Button1.PerformClick()
                                   ElseIf TypeOf f Is FormPredictionSetup Then
                                       If CType(f, FormPredictionSetup).txtKFile.Text <> "" Then Ok(f)
                                   Else
                                       Ok(f, ks)
                                   End If
                               End Sub)
                   MyProject.Forms.FormPredictionSetup.ShowDialog()
                   Dim view As FormPredictionView = MyProject.Forms.FormMain.ActiveMdiChild
                   Dim pdf = PrintActive()
                   Assert.True(Split(pdf, vbFormFeed).Length > 2)
                   Dim text = Field(view, "printOut")
                   Assert.StartsWith("Constituent 1 predicted by " & ks & vbCrLf & vbCrLf & "Samples Used      :  30", text)
                   Dim last = "S30   " & Format(SampleFiles(FileManager(predPointer).sIndex).SampleArray(30).Con(1), "##0.000").PadRight(10)
                   Assert.Contains(vbCrLf & last, text)
                   Assert.Contains(OneSpace(last), pdf)
                   Assert.Equal(30, view.Chart1.Series("Series1").Points.Count)
                   view.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub OWLSResultsPrintTheSearchResults()
        UI.Run(Sub()
                   OWLIndex = ODFile(Path.Combine(folder, "o-cal.zod"), 20, 3)
                   Dim acc = Path.Combine(folder, "o-acc.zod")
                   Dim rep = Path.Combine(folder, "o-rep.zod")
                   ODFile(acc, 8, 4)
                   ODFile(rep, 8, 5)
                   Dim owls = MyProject.Forms.FormOWLS
                   owls.Show()
                   owls.txtPredFile.Text = acc
                   owls.txtRepeatFile.Text = rep
                   ' The 10 best of 14 and of 15 filters by each of the three rankings: 60 entries.
                   owls.minFilters.Value = 14
                   owls.maxFilters.Value = 15
                   owls.btnStart.PerformClick()
                   Dim view = MyProject.Forms.FormOWLSResults
                   Dim pdf = PrintActive()
                   Dim text = Field(view, "PrintOut")
                   Assert.Equal(owlText, text)
                   Assert.Contains("Calibration File: " & FileManager(OWLIndex).Name, text)
                   Assert.Contains("Best 15 Filter Calibration Results:", text)
                   Assert.Equal(60, Regex.Matches(pdf, "\d+ Filters: ").Count)
                   Assert.Contains(OneSpace(Split(text.TrimEnd(), vbCrLf).Last()), pdf)
                   ' Closing the results leaves the main window, with nothing sent to the closed form.
                   Dim stray As Exception = Nothing
                   Dim record As Threading.ThreadExceptionEventHandler = Sub(s, e) stray = e.Exception
                   AddHandler Application.ThreadException, record
                   view.Close()
                   UI.Pump(1)
                   RemoveHandler Application.ThreadException, record
                   Assert.Null(stray)
                   Assert.True(MyProject.Forms.FormMain.Visible)
                   ' Wavelengths 1 to 12 kept and 13 and 14 either way give two 15-filter
                   ' combinations; with wavelength 14 at 0 in every calibration sample the one
                   ' using it has no unique solution. The other is listed once in each ranking.
                   For k = 1 To SampleFiles(FileManager(OWLIndex).sIndex).numSamples
                       SampleFiles(FileManager(OWLIndex).sIndex).SampleArray(k).OD(14) = 0
                   Next
                   owls = MyProject.Forms.FormOWLS
                   owls.Show()
                   owls.txtPredFile.Text = acc
                   owls.txtRepeatFile.Text = rep
                   For i = 0 To 11
                       owls.listWV.Items(i).ImageIndex = 2
                   Next
                   owls.minFilters.Value = 15
                   owls.maxFilters.Value = 15
                   UI.OnDialog(Sub(f) f.Close())
                   owls.btnStart.PerformClick()
                   Assert.Equal(3, Regex.Matches(owlText, "15 Filters: ").Count)
                   Assert.Equal(3, Regex.Matches(owlText, "15 Filters: 1 2 3 4 5 6 7 8 9 10 11 12 13 15 16 ").Count)
                   MyProject.Forms.FormOWLSResults.Close()
               End Sub)
    End Sub
End Class
