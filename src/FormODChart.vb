''' <summary>
''' MDI child plot of one optical-data document, the sibling of FormODGrid: FileIndex selects the
''' FileManager entry and dPointer its SampleFiles entry. Each sample is a line series of OD
''' against wavelength on the chart; series k - 1 is sample k, for samples 1 to plotted.
''' </summary>
Public Class FormODChart
    Public FileIndex As Integer
    Public highlight As Boolean
    ''' <summary>
    ''' Number of samples on the plot: UpdateData plots them all, AppendSample adds the new last
    ''' one.
    ''' </summary>
    Friend plotted As Integer
    ''' <summary>
    ''' The highlighted sample, 0 for none.
    ''' </summary>
    Private selected As Integer
    Private PrintOut As String
    Private printedChars As Integer
    Private CurrentPage As Integer
    Private ReadOnly Palette() As Color = {Color.Blue, Color.Red, Color.Green, Color.DarkOrange, Color.Purple, Color.Teal, Color.Brown, Color.Magenta, Color.Olive, Color.Navy}

    ''' <summary>
    ''' Read from FileManager each time, so a chart made only to print (FormODGrid.Print) needs no
    ''' Load.
    ''' </summary>
    Private ReadOnly Property dPointer As Integer
        Get
            Return FileManager(FileIndex).sIndex
        End Get
    End Property

    Private Sub FormODChart_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' Size follows the main window, as the grid view's does.
        Width = Math.Floor(FormMain.Width * 0.75)
        Height = Math.Floor(FormMain.Height * 0.5)

        ' Unnamed documents are titled with a one-based number: FileIndex 0 shows "Document 1".
        If FileManager(FileIndex).Name = "" Then
            Text = "Document " & (FileIndex + 1).ToString
        End If
        highlight = False
        ' The Data menu reaches the user by merging into the MDI parent's menu (Insert at index
        ' 2), so the child's own strip stays hidden.
        MdiParent = FormMain
        MenuStrip1.Visible = False
        FileManager(FileIndex).PlotView = True
        UpdateData()
    End Sub

    Private Sub FormActivated(sender As Object, e As System.EventArgs) Handles MyBase.Activated
        UpdateODMenus()
    End Sub

    Private Sub ClosingForm(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' No save prompt while the document is still shown in a grid view.
        If FileManager(FileIndex).Dirty And FileManager(FileIndex).GridView = False Then
            If MsgBox("The document has been changed." & vbNewLine & vbNewLine & "Do you want to save the changes?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, Text) = MsgBoxResult.Yes Then
                SaveFile()
            End If
        End If
        FileManager(FileIndex).PlotView = False
        FileManagerClose(FileIndex)
        ' When this is the only child left, the window hides and the document menus are switched
        ' off.
        If FormMain.MdiChildren.Length = 1 Then
            Hide()
            FormMain.EnableMenus("", False, highlight)
        End If
    End Sub

    ''' <summary>
    ''' Reads a .zod as FormODGrid.SaveTheFile writes it, one sample per line through PasteSample.
    ''' Loading stops at the first line PasteSample rejects; an empty file is an empty document.
    ''' </summary>
    Public Sub Open(ByVal fileName As String)
        Dim reader As IO.StreamReader
        Dim line As String

        If Not IO.File.Exists(fileName) Then
            Me.Hide()
            MsgBox("File not found.", MsgBoxStyle.Critical, "Error")
            Me.Close()
            Exit Sub
        End If

        reader = New IO.StreamReader(fileName)
        line = reader.ReadLine()
        Do While line IsNot Nothing AndAlso PasteSample(line, dPointer)
            line = reader.ReadLine()
        Loop
        reader.Close()
        ' A first line PasteSample rejects means the file is not optical data for this instrument.
        If line IsNot Nothing And SampleFiles(dPointer).numSamples = 0 Then
            Me.Hide()
            MsgBox("File format is incorrect for this instrument.", MsgBoxStyle.Exclamation, "Read Error.")
            Me.Close()
            Exit Sub
        End If
        FileManager(FileIndex).Name = fileName
        FileManager(FileIndex).Dirty = False
        UpdateData()
    End Sub

    ''' <summary>
    ''' Reads an old optical-data file (*.dt1): fixed-length records, each a 12-byte ASCII ID
    ''' (padded with NULs or spaces) followed by numWavelengths + numTemps Microsoft Binary Format
    ''' singles of 4 bytes, the ODs then the temperatures. For model 101 a record is 12 + 16 * 4 =
    ''' 76 bytes. Con and Pred are 0 and SampleTime "N/A"; the document stays unnamed and Dirty.
    ''' </summary>
    Public Sub Import(ByVal fileName As String)
        Dim data() As Byte = IO.File.ReadAllBytes(fileName)
        Dim recordLength As Integer = 12 + 4 * (numWavelengths + numTemps)
        ' AddSample reads the latitude and longitude after the temperatures; they stay 0.
        Dim s(numWavelengths + numTemps + 2) As Double
        Dim p(4) As Double
        Dim r, i As Integer

        If data.Length Mod recordLength <> 0 Then
            Me.Hide()
            MsgBox("File format is incorrect for this instrument.", MsgBoxStyle.Exclamation, "Read Error.")
            Me.Close()
            Exit Sub
        End If
        For r = 0 To data.Length \ recordLength - 1
            For i = 1 To numWavelengths + numTemps
                s(i) = MBF_to_IEEE(data, r * recordLength + 12 + 4 * (i - 1))
            Next
            AddSample(dPointer, s, ByteToString(data, r * recordLength, 12).TrimEnd(Chr(0), " "c), p)
            SampleFiles(dPointer).SampleArray(SampleFiles(dPointer).numSamples).SampleTime = "N/A"
        Next
        FileManager(FileIndex).Dirty = True
        UpdateData()
    End Sub

    Public Sub SaveFile()
        FormODGrid.SaveFile(FileIndex, highlight, SaveFileDialog)
    End Sub

    Public Sub SaveAs()
        FormODGrid.SaveAs(FileIndex, highlight, SaveFileDialog)
    End Sub

    ''' <summary>
    ''' Replots every sample of the document and drops the highlight, since samples may have moved.
    ''' </summary>
    Public Sub UpdateData()
        If FileManager(FileIndex).Name <> "" Then
            Text = FileManager(FileIndex).Name
        End If
        plotted = SampleFiles(dPointer).numSamples
        selected = 0
        highlight = False
        Chart.Titles("Title1").Visible = False
        Chart.Series.Clear()
        ' The wavelength axis spans the instrument's wavelengths, as the lines do.
        Chart.ChartAreas("ChartArea").AxisX.Minimum = Wavelength(1)
        Chart.ChartAreas("ChartArea").AxisX.Maximum = Wavelength(numWavelengths)
        For i As Integer = 1 To plotted
            PlotSample(i)
        Next
    End Sub

    ''' <summary>
    ''' FormCollect calls this right after AddSample: the new last sample joins the plot.
    ''' </summary>
    Public Sub AppendSample()
        plotted = plotted + 1
        PlotSample(plotted)
        FileManager(FileIndex).Dirty = True
        If FileManager(FileIndex).GridView Then FormMain.UpdateODGrid(FileIndex)
    End Sub

    Public Sub UpdateODMenus()
        FormMain.EnableMenus("zod", FileManager(FileIndex).Dirty, highlight)

        ' isCollecting holds the sample-file index being collected into, or -1 when idle.
        CollectToolStripMenuItem.Enabled = (isCollecting = -1)
        CollectTake5ToolStripMenuItem.Enabled = (isCollecting = -1)
        GridViewToolStripMenuItem.Enabled = Not FileManager(FileIndex).GridView
    End Sub

#Region "Edit"
    Public Sub Copy()
        ' Cleared first, so copying with nothing highlighted leaves the clipboard empty.
        Clipboard.Clear()
        If selected > 0 Then Clipboard.SetText(SampleToString(dPointer, selected))
    End Sub

    Public Sub Cut()
        If selected = 0 Then Exit Sub
        If MsgBox("This operation will remove the selected sample from the file. Do you still wish to continue?", MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.No Then Exit Sub
        Clipboard.Clear()
        Clipboard.SetText(SampleToString(dPointer, selected))
        RemoveSelected()
    End Sub

    Public Sub Delete()
        If selected = 0 Then Exit Sub
        If MsgBox("Delete the selected sample?", MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.No Then Exit Sub
        RemoveSelected()
    End Sub

    Private Sub RemoveSelected()
        DeleteSample(dPointer, selected)
        FileManager(FileIndex).Dirty = True
        If FileManager(FileIndex).GridView Then FormMain.UpdateODGrid(FileIndex)
        UpdateData()
    End Sub

    Public Sub Paste()
        Me.Cursor = Cursors.WaitCursor
        If Clipboard.ContainsText Then
            If PasteSamples(Clipboard.GetText, dPointer) Then FileManager(FileIndex).Dirty = True
        End If
        If FileManager(FileIndex).GridView Then FormMain.UpdateODGrid(FileIndex)
        UpdateData()
        Me.Cursor = Cursors.Default
    End Sub

    Public Sub Search()
        Dim found As Integer
        If FormEnterID.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' IsSampleInFile gives a one-based sample position; zero means not found.
            found = IsSampleInFile(IDSearch, dPointer)
            If found > 0 Then
                SelectSample(found)
            Else
                MsgBox("Sample " & IDSearch & " is not present in the file.", MsgBoxStyle.Information, "Not found")
            End If
        End If
    End Sub

    Public Sub MassDelete()
        ' IDList is used from index 1; index 0 is left unused.
        ReDim IDList(0)
        IDListPointer = dPointer
        If FormEnterSampleIDs.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub
        If MsgBox("Delete selected samples?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Confirm") = MsgBoxResult.No Then Exit Sub
        IDListSort()
        For i As Integer = 1 To UBound(IDList)
            ' Each earlier deletion shifts the later samples down by one, as in the grid.
            DeleteSample(dPointer, IDList(i) - (i - 1))
        Next
        If UBound(IDList) > 0 Then
            FileManager(FileIndex).Dirty = True
            If FileManager(FileIndex).GridView Then FormMain.UpdateODGrid(FileIndex)
        End If
        UpdateData()
    End Sub
#End Region

#Region "Plot"
    Private Sub PlotSample(ByVal samp As Integer)
        Dim line As New DataVisualization.Charting.Series
        line.ChartArea = "ChartArea"
        line.ChartType = DataVisualization.Charting.SeriesChartType.Line
        line.Color = Palette((samp - 1) Mod Palette.Length)
        For j As Integer = 1 To numWavelengths
            line.Points.AddXY(Wavelength(j), SampleFiles(dPointer).SampleArray(samp).OD(j))
        Next
        Chart.Series.Add(line)
    End Sub

    ''' <summary>
    ''' A click on a sample's line highlights that sample; a click anywhere else clears the
    ''' highlight.
    ''' </summary>
    Private Sub Chart_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Chart.MouseClick
        Dim hit As DataVisualization.Charting.HitTestResult = Chart.HitTest(e.X, e.Y)
        If hit.ChartElementType = DataVisualization.Charting.ChartElementType.DataPoint Then
            SelectSample(Chart.Series.IndexOf(hit.Series) + 1)
        Else
            SelectSample(0)
        End If
    End Sub

    ''' <summary>
    ''' The highlighted sample's line is drawn thicker, with its ID in the footer.
    ''' </summary>
    Private Sub SelectSample(ByVal samp As Integer)
        If selected > 0 Then Chart.Series(selected - 1).BorderWidth = 1
        selected = samp
        highlight = samp > 0
        If highlight Then
            Chart.Series(samp - 1).BorderWidth = 3
            Chart.Titles("Title1").Text = "ID: " & SampleFiles(dPointer).SampleArray(samp).ID
        End If
        Chart.Titles("Title1").Visible = highlight
        UpdateODMenus()
    End Sub
#End Region

#Region "Data menu"
    Private Sub CollectToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles CollectToolStripMenuItem.Click
        FormMain.SetCollectingDocs(FileIndex)
        isCollecting = dPointer
        CollectToolStripMenuItem.Enabled = False
        CollectTake5ToolStripMenuItem.Enabled = False
        FormCollect.Show()
    End Sub

    Private Sub CollectTake5ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles CollectTake5ToolStripMenuItem.Click
        ' FormCollect reads DoTake5 as it loads: it titles itself "Collect Take 5" and numbers the
        ' repeats.
        DoTake5 = True
        CollectToolStripMenuItem_Click(sender, e)
    End Sub

    Private Sub GridViewToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles GridViewToolStripMenuItem.Click
        FormMain.GridView(FileIndex)
    End Sub

    Private Sub PredictToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles PredictToolStripMenuItem.Click
        predPointer = FileIndex
        FormPredictionSetup.ShowDialog()
    End Sub

    Private Sub ReduceToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles ReduceToolStripMenuItem.Click
        FormODGrid.Reduce(FileIndex, highlight, SaveFileDialog, Text)
    End Sub

    Private Sub DownloadSavedSamplesToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles DownloadSavedSamplesToolStripMenuItem.Click
        If DownloadSavedSamples(dPointer) Then FileManager(FileIndex).Dirty = True
        If FileManager(FileIndex).GridView Then FormMain.UpdateODGrid(FileIndex)
        UpdateData()
    End Sub

    Private Sub MergeConstituentsToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles MergeConstituentsToolStripMenuItem.Click
        If FormODGrid.Merge(FileIndex, OpenFileDialog) Then SaveFile()
    End Sub

    Private Sub OWLSToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles OWLSToolStripMenuItem.Click
        OWLIndex = FileIndex
        FormOWLS.ShowDialog()
    End Sub
#End Region

#Region "Print"
    ''' <summary>
    ''' The one print routine of an OD document, for the chart and the grid view: the plot on the
    ''' first page, then a line per sample over as many pages as they need.
    ''' </summary>
    Public Sub Print()
        PrintDialog.Document = PrintDocument
        If PrintDialog.ShowDialog() = DialogResult.Cancel Then
            Exit Sub
        End If
        PrintDocument.Print()
    End Sub

    Private Sub BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument.BeginPrint
        PrintOut = PrintText()
        printedChars = 0
        CurrentPage = 0
    End Sub

    ''' <summary>
    ''' A line of the wavelengths, then one line per sample: its ID and its OD at each wavelength.
    ''' </summary>
    Friend Function PrintText() As String
        Dim i, j As Integer
        Dim text As String = "ID".PadRight(13)
        For j = 1 To numWavelengths
            text = text & Wavelength(j).ToString.PadLeft(7)
        Next
        With SampleFiles(dPointer)
            For i = 1 To .numSamples
                text = text & vbCrLf & .SampleArray(i).ID.PadRight(13)
                For j = 1 To numWavelengths
                    text = text & .SampleArray(i).OD(j).ToString("0.000").PadLeft(7)
                Next
            Next
        End With
        Return text
    End Function

    Private Sub PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument.PrintPage
        Dim printFont As New Font("Courier New", 9, FontStyle.Regular)
        Dim printFontHead As New Font("Courier New", 12, FontStyle.Bold)
        Dim headFormat As New StringFormat(StringFormatFlags.NoWrap)
        Dim stringFormat As New StringFormat(StringFormatFlags.LineLimit)
        Dim region As Rectangle
        Dim textArea As RectangleF
        Dim numberOfChars, numberOfLines As Integer
        Dim printHead As String = "Veldevex Optical Data : "

        ' Mono's printer graphics place and size text in points whatever the page unit, so the
        ' page is laid out in points; MarginBounds is in hundredths of an inch.
        e.Graphics.PageUnit = GraphicsUnit.Point
        With e.MarginBounds
            region = New Rectangle(.Left * 0.72, .Top * 0.72, .Width * 0.72, .Height * 0.72)
        End With

        CurrentPage += 1
        If Len(FileManager(FileIndex).Name) > 0 Then
            printHead += FileManager(FileIndex).Name
        End If
        ' A long path is cut short rather than run off the page.
        headFormat.Trimming = StringTrimming.EllipsisPath
        e.Graphics.DrawString(printHead, printFontHead, Brushes.Black, New RectangleF(region.Left, region.Top, region.Width, 20), headFormat)
        e.Graphics.DrawLine(Pens.Black, region.Left, region.Top + 20, region.Right, region.Top + 20)
        textArea = New RectangleF(region.Left, region.Top + 30, region.Width, region.Height - 30)

        ' The plot takes the upper half of the first page, and the sample lines follow it.
        If CurrentPage = 1 Then
            Chart.Printing.PrintPaint(e.Graphics, New Rectangle(region.Left, region.Top + 30, region.Width, region.Height \ 2))
            textArea.Y = textArea.Y + region.Height \ 2 + 10
            textArea.Height = textArea.Height - region.Height \ 2 - 10
        End If

        ' Every line is as wide as the line of wavelengths: the font is 9 points, or smaller where
        ' that line would not fit the page width.
        printFont = New Font(printFont.FontFamily, Math.Min(9, 9 * (region.Width - 10) / e.Graphics.MeasureString(Split(PrintOut, vbCrLf)(0), printFont).Width))
        e.Graphics.MeasureString(PrintOut.Substring(printedChars), printFont, textArea.Size, stringFormat, numberOfChars, numberOfLines)
        e.Graphics.DrawString(PrintOut.Substring(printedChars), printFont, Brushes.Black, textArea, stringFormat)
        printedChars = printedChars + numberOfChars
        e.HasMorePages = printedChars < PrintOut.Length
    End Sub
#End Region
End Class
