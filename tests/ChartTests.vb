''' <summary>
''' The views whose designers build a DataVisualization chart: a statistics document, the
''' reduction results and the prediction view open and chart their data.
''' </summary>
Public Class ChartTests
    Implements IClassFixture(Of MainWindowClosed)

    ''' <summary>The points of a chart screen picture in the given colour.</summary>
    Friend Shared Function Pixels(chart As Control, colour As Color) As List(Of Point)
        ' Draws the control into a bitmap of its own size and checks every pixel, column by
        ' column. Points therefore come out ordered by x, then y, in the control's own
        ' coordinates. The list is empty when no pixel has the colour.
        Dim found As New List(Of Point)
        Using picture As New Bitmap(chart.Width, chart.Height)
            chart.DrawToBitmap(picture, New Rectangle(0, 0, chart.Width, chart.Height))
            For x = 0 To chart.Width - 1
                For y = 0 To chart.Height - 1
                    ' Pixels are compared by their full ARGB value, so only pixels exactly equal
                    ' to the opaque colour match. Blended edge pixels in nearby shades are not
                    ' collected.
                    If picture.GetPixel(x, y).ToArgb() = colour.ToArgb() Then found.Add(New Point(x, y))
                Next
            Next
        End Using
        Return found
    End Function

    ''' <summary>File > New > STAT: a new statistics document, given three samples through Edit > Paste.</summary>
    Private Shared Function NewStats() As FormStats
        Dim stats = CType(ODChartTests.Opened("NewStatsFile", ""), FormStats)
        ' Each row holds an ID, a lab value and a prediction, separated by tabs and ended by CRLF.
        ' Sample A, for example, has lab 1 and prediction 1.1.
        Clipboard.SetText("A" & vbTab & "1" & vbTab & "1.1" & vbCrLf & "B" & vbTab & "5" & vbTab & "5.2" & vbCrLf & "C" & vbTab & "9" & vbTab & "8.9" & vbCrLf)
        ' Paste starts at the current cell, so selecting the top-left cell puts A's ID in the
        ' first row's ID column.
        stats.Spread.CurrentCell = stats.Spread(0, 0)
        stats.Paste()
        ' The paste marks the document changed: the save question at its Close is let go.
        UI.OnDialog(Sub(f) f.Close())
        Return stats
    End Function

    ''' <summary>
    ''' Writes each point as "x,y" using only its first Y value. The number-to-text conversion
    ''' follows the current culture, so the expected "1.1" strings need a point as the decimal
    ''' separator.
    ''' </summary>
    Private Shared Function XY(points As IEnumerable(Of DataVisualization.Charting.DataPoint)) As String()
        Return points.Select(Function(p) p.XValue & "," & p.YValues(0)).ToArray()
    End Function

    <Fact>
    Public Sub StatisticsDocumentTakesValuesAndChartsThem()
        UI.Run(Sub()
                   Dim stats = NewStats()
                   Assert.Contains("Samples Used      :  3", stats.txtStats.Text)
                   ' Lab across, prediction up, with the slope and bias line and the 45 degree line.
                   Assert.Equal({"1,1.1", "5,5.2", "9,8.9"}, XY(stats.Chart.Series("Series1").Points))
                   ' Only the point count of the slope and bias line is checked: its two ends,
                   ' whose positions depend on the fit.
                   Assert.Equal(2, stats.Chart.Series("Series3").Points.Count)
                   ' The 45 degree line runs from -200 to 200, far past the data, and the fixed
                   ' axis range clips it.
                   Assert.Equal({"-200,-200", "200,200"}, XY(stats.Chart.Series("Series5").Points))
                   ' Lab values run from 1 to 9 and predictions from 1.1 to 8.9. Both axes are
                   ' expected to open out to 0 and 10.
                   Assert.Equal({0.0, 10.0, 0.0, 10.0}, {stats.Chart.ChartAreas("ChartArea").AxisX.Minimum, stats.Chart.ChartAreas("ChartArea").AxisX.Maximum, stats.Chart.ChartAreas("ChartArea").AxisY.Minimum, stats.Chart.ChartAreas("ChartArea").AxisY.Maximum})
                   ' The save question raised by this Close is answered by the handler that
                   ' NewStats registered.
                   stats.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub StatisticsChartPointClickShowsThatSampleInTheFooter()
        UI.Run(Sub()
                   Dim stats = NewStats()
                   UI.Pump(0.3)
                   ' Sample C (lab 9, prediction 8.9) is the rightmost blue cross.
                   Dim c = Pixels(stats.Chart, Color.Blue).OrderBy(Function(p) p.X).Last()
                   ' OnMouseClick is protected, so it is called through reflection. This raises
                   ' the chart's MouseClick at the found pixel as a real left click would, which
                   ' works because the picture starts at the control's 0,0.
                   GetType(Control).GetMethod("OnMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(stats.Chart, {New MouseEventArgs(MouseButtons.Left, 1, c.X, c.Y, 0)})
                   Assert.True(stats.Chart.Titles("Title2").Visible)
                   Assert.Equal("ID: C   P: 8.90   L: 9.00", stats.Chart.Titles("Title2").Text)
                   ' Series4 holds only the clicked sample, so it marks C alone.
                   Assert.Equal({"9,8.9"}, XY(stats.Chart.Series("Series4").Points))
                   stats.Close()
               End Sub)
    End Sub

    ''' <summary>An OD document of three flat samples, OD 0.4, 0.2 and 0.8, whose constituent 1 is 1, 2 and 1.5.</summary>
    Private Shared Function ODDocument() As FormODChart
        Dim chart = ODChartTests.NewChart()
        ' Index 0 is padding in both arrays, so od(i) and lab(i) belong to sample Si for i from 1
        ' to 3.
        Dim od() As Double = {0, 0.4, 0.2, 0.8}
        Dim lab() As Double = {0, 1, 2, 1.5}
        For i = 1 To 3
            ODChartTests.AddFlatSample(chart, "S" & i, od(i))
            ' Each lab value is written straight into constituent 1 of the document's sample in
            ' the shared sample files.
            SampleFiles(FileManager(chart.FileIndex).sIndex).SampleArray(i).Con(1) = lab(i)
        Next
        ' Shrinks the shared exclusion list to its single slot, so no sample is left out. Tests
        ' that exclude samples set it again afterwards.
        ReDim IDList(0)
        Return chart
    End Function

    <Fact>
    Public Sub PredictionViewChartsLabAgainstPrediction()
        UI.Run(Sub()
                   Dim chart = ODDocument()
                   ' PredictionView reads these shared values to find the document and the
                   ' constituent to chart.
                   predPointer = chart.FileIndex
                   predCon = 1
                   ' Prediction 0.5 + 2 * OD(1): 1.3, 0.9 and 2.1 for ODs 0.4, 0.2 and 0.8.
                   PKFile.FileName = "flat.ks1"
                   ' ReDim clears every K left by an earlier test, so only K0 and K1 below take
                   ' part in the prediction.
                   ReDim PKFile.Ks(numKs)
                   PKFile.Ks(0) = 0.5
                   PKFile.Ks(1) = 2
                   Dim view = CType(ODChartTests.Opened(Sub() MyProject.Forms.FormMain.PredictionView()), FormPredictionView)
                   ' X is the lab value and Y the prediction. For S1, lab is 1 and the prediction
                   ' is 0.5 + 2 × 0.4 = 1.3.
                   Assert.Equal({"1,1.3", "2,0.9", "1.5,2.1"}, XY(view.Chart.Series("Series1").Points))
                   Assert.Contains("predicted by flat.ks1", view.txtStats.Text)
                   view.Close()
                   ' Clearing Dirty first lets the document close without a save question.
                   FileManager(chart.FileIndex).Dirty = False
                   chart.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub PredictionViewSearchAndSlopeBiasCorrectionSkipExcludedSamples()
        UI.Run(Sub()
                   Dim chart = ODDocument()
                   ' Sample S1 excluded: S2 (prediction 0.9, lab 2), S3 (2.1, 1.5) and S4 (1.5, 1.75)
                   ' remain on one lab-on-prediction line, so SBC gives back each lab value.
                   ODChartTests.AddFlatSample(chart, "S4", 0.5)
                   SampleFiles(FileManager(chart.FileIndex).sIndex).SampleArray(4).Con(1) = 1.75
                   ' Slot 0 is followed by 1, which excludes sample S1.
                   IDList = {0, 1}
                   predPointer = chart.FileIndex
                   predCon = 1
                   PKFile.FileName = "flat.ks1"
                   ReDim PKFile.Ks(numKs)
                   PKFile.Ks(0) = 0.5
                   PKFile.Ks(1) = 2
                   Dim view = CType(ODChartTests.Opened(Sub() MyProject.Forms.FormMain.PredictionView()), FormPredictionView)
                   ' The columns are ID, lab, prediction, difference and corrected value. For S2,
                   ' 0.9 − 2.0 = −1.1. The remaining points fit lab = 2 − 0.4167 × (prediction −
                   ' 0.9) exactly: S4 gives 2 − 0.4167 × 0.6 = 1.75. Correction therefore returns
                   ' each lab value.
                   Assert.Contains("S2   2.000     0.900     -1.100    2.000 ", view.txtStats.Text)
                   Assert.Contains("S3   1.500     2.100     0.600     1.500 ", view.txtStats.Text)
                   Dim search = "S3"
                   ' The ID dialog receives the current search text. An empty text cancels it, and
                   ' any other dialog's caption is stored in search, so a stray message box
                   ' becomes visible to the test.
                   UI.OnDialog(Sub(f)
                                   If TypeOf f Is FormEnterID Then
                                       DirectCast(f, FormEnterID).textID.Text = search
                                       If search = "" Then DirectCast(f, FormEnterID).Cancel_Button.PerformClick() Else DirectCast(f, FormEnterID).OK_Button.PerformClick()
                                   Else
                                       search = "message: " & f.Text
                                       f.Close()
                                   End If
                               End Sub)
                   view.Search()
                   Assert.Equal("ID: S3   P: 2.10   L: 1.50", view.Chart.Titles("Title2").Text)
                   ' A cancelled search says nothing.
                   search = ""
                   view.Search()
                   ' Search would have been overwritten with "message: …" if the cancelled search
                   ' had shown any box.
                   Assert.Equal("", search)
                   view.Close()
                   FileManager(chart.FileIndex).Dirty = False
                   chart.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub ReductionResultsChartTheFitAndMarkTheSampleTwoSigmaOff()
        UI.Run(Sub()
                   Dim chart = ODDocument()
                   ' MLRView charts the document that this shared pointer names.
                   mlrPointer = chart.FileIndex
                   numTumbles = 0
                   ' Results for constituents 1 to 12 each get three tumble slots. Only
                   ' constituent 2 is marked reduced, so the view opens a single tab, "Con 2".
                   ReDim cResults(12)
                   For i = 1 To 12
                       ReDim cResults(i).tr(2)
                   Next
                   cResults(2).reduced = True
                   With cResults(2).tr(0)
                       .tumbleID = -1
                       .tSD = 0.1
                       .KFile.FileName = "con2.ks1"
                       ReDim .KFile.Ks(numKs)
                       .numSamples = 3
                       ' As in ODDocument, index 0 is padding, and entries 1 to 3 are samples S1
                       ' to S3.
                       .id = {0, 1, 2, 3}
                       .lab = {0, 1, 2, 1.5}
                       ' Sample 2 is 3.5 standard deviations off.
                       .pred = {0, 1.05, 2.35, 1.45}
                       ReDim .sigma2(3)
                   End With
                   ' S1 excluded by the user: two of the three samples are counted.
                   IDList = {0, 1}
                   Dim view = CType(ODChartTests.Opened(Sub() MyProject.Forms.FormMain.MLRView()), FormMLRResults)
                   Assert.Equal("Con 2", view.TabCtrl.TabPages(0).Text)
                   Assert.Contains("Sample S2 is 3 sigma", view.txtStats.Text)
                   ' S1 is excluded through IDList, which leaves two samples counted.
                   Assert.Contains("Samples            :       2" & vbCrLf, view.txtStats.Text)
                   ' All three samples are still plotted in Series1. Series2 holds only the sample
                   ' flagged as off.
                   Assert.Equal({"1,1.05", "2,2.35", "1.5,1.45"}, XY(view.Chart.Series("Series1").Points))
                   Assert.Equal({"2,2.35"}, XY(view.Chart.Series("Series2").Points))
                   view.Close()
                   FileManager(chart.FileIndex).Dirty = False
                   chart.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub ReadSamplePrintsTheProductRead()
        UI.Run(Sub()
                   Dim form As New FormReadSample
                   form.Show()
                   form.txtID.Text = "A7"
                   form.btnRead.PerformClick()
                   ' The print dialog is cancelled; the text to print is built before it.
                   UI.OnDialog(Sub(f) f.Close())
                   form.btnPrint.PerformClick()
                   Dim text As String = GetType(FormReadSample).GetField("printOut", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(form)
                   Assert.Contains(vbCrLf & "Product: SOYBEAN" & vbCrLf & "ID: A7" & vbCrLf, text)
                   ' The form was made with New rather than taken from a default instance, so the
                   ' test disposes it.
                   form.Dispose()
               End Sub)
    End Sub
End Class
