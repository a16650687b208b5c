Public Class FormPredictionView

    Private kFile As KSFile
    Private dPointer As Integer          'pointer for datafile

    Private PResults() As Double
    Private PLab() As Double
    Private pID() As String
    Private ConToPredict As Integer
    Private pStats As Stats

    Private pName As String
    Private excluded() As Integer

    'Residuals
    Private RResults() As Double
    Private RLab() As Double
    Private RID() As String
    Private numBad As Integer

    Private maxID As Integer

    'pinned point
    Private Focussed As Integer

    'Printing
    Private printOut As String                      'String containing the text to be printed
    Private currentpage As Integer                  'Current page number


    ''' <summary>
    ''' The order matters: dPointer has to be set before the arrays are sized, and Predict has to
    ''' fill pStats before UpdateChart and UpdateStats read it.
    ''' </summary>
    Private Sub FormPredictionView_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        'do not modify the Kfile as the ODProject doesn't get updated to reflect the change.
        dPointer = FileManager(predPointer).sIndex    'Get pointer for data file

        'Make a local copy of the Kfile
        ReDim kFile.Ks(numKs)
        ' Copies numKs coefficients. The ReDim leaves one extra slot at the top, which stays zero.
        For i As Integer = 1 To numKs
            kFile.Ks(i - 1) = PKFile.Ks(i - 1)
        Next
        kFile.FileName = PKFile.FileName

        'populates the exclude array
        ReDim excluded(0 To UBound(IDList))
        For i As Integer = 1 To UBound(IDList)
            excluded(i) = IDList(i)
        Next

        'Set chart labels
        pName = "Veldevex"                               'Change to ODProject name 
        ' Names over 9 characters are replaced so the heading fits the 10-character residual
        ' column.
        If "Veldevex".Length > 9 Then pName = "Predicted"
        Chart.Titles("Title1").Text = pName
        Chart.Titles("Title2").Visible = False

        'Resize arrays to the correct size
        ReDim PResults(SampleFiles(dPointer).numSamples - (UBound(excluded)))
        ReDim PLab(SampleFiles(dPointer).numSamples - (UBound(excluded)))
        ReDim pID(SampleFiles(dPointer).numSamples - (UBound(excluded)))

        ConToPredict = predCon
        Predict()
        UpdateChart()
        UpdateStats()

        ' The window size follows the main window, with fractions dropped.
        Me.Width = Int(FormMain.Width * 0.75)
        Me.Height = Int(FormMain.Height * 0.5)

        Me.Text = "Prediction: " + FileManager(predPointer).Name


    End Sub

    Private Sub FormActivated(sender As Object, e As System.EventArgs) Handles Me.Activated
        'Puts the menus into a familiar state
        UpdateMenus()
    End Sub

    Private Sub UpdateMenus()
        FormMain.EnableMenus("pred", False, False)
    End Sub


    'Make prediciotns by running through each spectra through the LSR formula
    Private Sub Predict()
        Dim i As Integer
        ' Starts at 1 so the result arrays stay 1-based like the sample array.
        Dim count As Integer = 1

        maxID = 0
        For i = 1 To SampleFiles(dPointer).numSamples
            If IsExcluded(i) = False Then 'If not Excluded then calculate and add to the array
                PResults(count) = Calculate(SampleFiles(dPointer).SampleArray(i).OD, SampleFiles(dPointer).SampleArray(i).Temp, kFile.Ks, 1.0, 0.0)
                PLab(count) = SampleFiles(dPointer).SampleArray(i).Con(ConToPredict)
                pID(count) = SampleFiles(dPointer).SampleArray(i).ID
                ' The longest ID sets the width of the ID column in the residuals text.
                If SampleFiles(dPointer).SampleArray(i).ID.Length > maxID Then maxID = SampleFiles(dPointer).SampleArray(i).ID.Length
                count = count + 1
            End If
        Next
        'Calc the statistics
        Analyze(PLab, PResults, pStats)
    End Sub

    'Checks if a certain position number is excluded
    Public Function IsExcluded(ByVal id As Integer) As Boolean
        Dim i As Integer
        Dim answer As Boolean = False

        ' A linear scan that skips slot 0.
        For i = 1 To UBound(excluded)
            If excluded(i) = id Then 'indicates an exclusion 
                answer = True
                Exit For
            End If
        Next

        Return answer

    End Function

    'Update the Chart
    Private Sub UpdateChart()
        Dim i As Integer
        Dim maxx As Double = -500
        Dim minx As Double = 500
        Dim maxy As Double = -500
        Dim miny As Double = 500

        'clear the charts
        Chart.Series("Series1").Points.Clear()
        Chart.Series("Series2").Points.Clear()
        Chart.Series("Series3").Points.Clear()
        Chart.Series("Series4").Points.Clear()

        ' -1 means no pinned point exists yet, so the next SetFooter adds one to the Series4 just
        ' cleared.
        Focussed = -1
        numBad = 0
        ' This loop relies on pStats.Number matching the number of filled slots from Predict.
        For i = 1 To pStats.Number              'for each non excluded result.
            ' A point counts as an outlier when its absolute residual exceeds twice the RMS error.
            ' For example, with Erms 0.5 a residual of 1.2 is over 1.0, so the point is drawn red.
            ' It is also still added to Series1 below, so Series1 indexes stay aligned with
            ' PResults.
            If Math.Abs(PResults(i) - PLab(i)) > pStats.Erms * 2 Then

                Chart.Series("Series2").Points.AddXY(PLab(i), PResults(i))

                numBad = numBad + 1
                ' The residual arrays start at 1 and grow one slot per outlier. Their order
                ' matches the order of the points in Series2.
                ReDim Preserve RLab(0 To numBad)
                ReDim Preserve RResults(0 To numBad)
                ReDim Preserve RID(0 To numBad)

                RLab(numBad) = PLab(i)
                RResults(numBad) = PResults(i)
                RID(numBad) = pID(i)
            End If

            Chart.Series("Series1").Points.AddXY(PLab(i), PResults(i))

            If PLab(i) > maxx Then maxx = PLab(i)
            If PLab(i) < minx Then minx = PLab(i)

            If PResults(i) > maxy Then maxy = PResults(i)
            If PResults(i) < miny Then miny = PResults(i)
        Next

        ' Each axis ends at its integer-rounded extreme padded by 1. For example, a maximum of 7.6
        ' rounds to 8 and the axis ends at 9.
        Chart.ChartAreas("ChartArea").AxisX.Maximum = CInt(maxx) + 1
        Chart.ChartAreas("ChartArea").AxisX.Minimum = CInt(minx) - 1
        Chart.ChartAreas("ChartArea").AxisY.Maximum = CInt(maxy) + 1
        Chart.ChartAreas("ChartArea").AxisY.Minimum = CInt(miny) - 1
        Chart.ChartAreas("ChartArea").AxisX.Interval = 1.0
        Chart.ChartAreas("ChartArea").AxisX.IntervalOffset = 1.0
        Chart.ChartAreas("ChartArea").AxisY.Interval = 1.0
        Chart.ChartAreas("ChartArea").AxisY.IntervalOffset = 1.0

        Debug.WriteLine("MinX = " & minx)
        Debug.WriteLine("MinY = " & miny)
        Debug.WriteLine("MaxX = " & maxx)
        Debug.WriteLine("MaxY = " & maxy)

        ' The endpoints lie 200 units beyond the data so the line crosses the whole plotted range.
        ' A slope of zero makes these Y values non-finite.
        Chart.Series("Series3").Points.AddXY(minx - 200, ((minx - 200) - pStats.slopebias) / pStats.slope)
        Chart.Series("Series3").Points.AddXY(maxx + 200, ((maxx + 200) - pStats.slopebias) / pStats.slope)

        ' The dashed reference line is also extended 200 units past the data on both ends.
        Chart.Series("Series5").Points.AddXY(minx - 200, minx - 200)
        Chart.Series("Series5").Points.AddXY(maxx + 200, maxx + 200)


    End Sub

    'Clicking on the chart
    Private Sub ChartClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Chart.MouseClick

        Dim closestPoint As DataVisualization.Charting.DataPoint = Nothing
        Dim testResult As DataVisualization.Charting.HitTestResult = Chart.HitTest(e.X, e.Y)
        Dim index As Integer 'needs to be index + 1

        Debug.WriteLine("Clicked: " + CStr(e.X) + "," + CStr(e.Y))
        If testResult.ChartElementType = DataVisualization.Charting.ChartElementType.DataPoint Then
            closestPoint = CType(testResult.Object, DataVisualization.Charting.DataPoint)

            Debug.WriteLine("Closest pint: " & closestPoint.XValue.ToString() & _
                            "," & closestPoint.YValues(0).ToString())
            Debug.WriteLine("Index: " & testResult.PointIndex.ToString() & _
                            ",   Series:" & testResult.Series.Name)

            ' PointIndex is zero-based, while the result arrays start at 1. Series1 point k maps
            ' to PResults(k + 1), and Series2 point k maps to RResults(k + 1).
            index = testResult.PointIndex + 1

            If testResult.Series.Name = "Series1" Then
                Debug.WriteLine("Sample:   ID: " + pID(index) + "   Pred: " + CStr(PResults(index)) + "    Lab: " + CStr(PLab(index)))
                SetFooter(index, 1)
            ElseIf testResult.Series.Name = "Series2" Then
                Debug.WriteLine("Sample:   ID: " + RID(index) + "   Pred: " + CStr(RResults(index)) + "    Lab: " + CStr(RLab(index)))
                SetFooter(index, 2)
            End If
        End If

    End Sub

    'Sets the footer and shows a pinned point on the chart
    Private Sub SetFooter(ByVal index As Integer, ByVal series As Integer)


        'add the pinned point if there is none yet
        If Chart.Series("Series4").Points.Count = 0 Then
            ' Series4 only ever holds this one point, and later clicks move it rather than add
            ' more.
            Chart.Series("Series4").Points.AddXY(0, 0)
        End If

        Focussed = index

        'Move the pinned point to show which point has been clicked


        If series = 1 Then
            Chart.Titles("Title2").Text = "ID: " + pID(Focussed) + "   P: " + FormatNumber(PResults(Focussed), 2) + "   L: " + FormatNumber(PLab(Focussed), 2)
            Chart.Series("Series4").Points(0).XValue = PLab(Focussed)
            Chart.Series("Series4").Points(0).YValues(0) = PResults(Focussed)
        Else
            Chart.Titles("Title2").Text = "ID: " + RID(Focussed) + "   P: " + FormatNumber(RResults(Focussed), 2) + "   L: " + FormatNumber(RLab(Focussed), 2)
            Chart.Series("Series4").Points(0).XValue = RLab(Focussed)
            Chart.Series("Series4").Points(0).YValues(0) = RResults(Focussed)
        End If

        Chart.Titles("Title2").Visible = True

    End Sub

    'Updates the text area on the side of the graph
    Public Sub UpdateStats()
        Dim output As String

        Output = PrintStats()
        Output = Output + Residuals()

        txtStats.Text = Output

    End Sub

    'Prints the statistics
    Private Function PrintStats() As String

        Dim output As String = ""

        Output = Output + "Constituent " + CStr(ConToPredict) + " predicted by " + kFile.FileName + vbCrLf + vbCrLf

        Output = Output + "Samples Used      :  " + CStr(pStats.number) + vbCrLf

        ' The value is formatted to three decimals and right-aligned to 7 characters. For example,
        ' 1.5 becomes "  1.500", which keeps the Courier New columns aligned.
        Output = Output + "RMS               :" + Format(pStats.Erms, "##0.000").ToString.PadLeft(7) + vbCrLf
        Output = Output + "Standard Error    :" + Format(pStats.Ebias, "##0.000").ToString.PadLeft(7) + vbCrLf
        Output = Output + " (Bias Corrected)  " + vbCrLf 'to to correct the spacing of underneath
        Output = Output + "Standard Error    :" + Format(pStats.Eslopebias, "##0.000").ToString.PadLeft(7) + vbCrLf
        Output = Output + " (Slope & Bias     " + vbCrLf
        Output = Output + "  Corrected)       " + vbCrLf
        Output = Output + "Correlation       :" + Format(pStats.correlation, "##0.000").ToString.PadLeft(7) + vbCrLf

        Output = Output + vbCrLf

        Output = Output + "Slope             :" + Format(pStats.slope, "##0.000").ToString.PadLeft(7) + vbCrLf
        Output = Output + "Slope Bias        :" + Format(pStats.slopebias, "##0.000").ToString.PadLeft(7) + vbCrLf
        Output = Output + "Bias (No slope)   :" + Format(pStats.bias, "##0.000").ToString.PadLeft(7) + vbCrLf

        Output = Output + vbCrLf
        Output = Output + "Lab Values" + vbTab + vbTab + vbTab + " " + vbCrLf
        Output = Output + "  Mean            :" + Format(pStats.Xmean, "##0.000").ToString.PadLeft(7) + vbCrLf
        Output = Output + "  Min             :" + Format(pStats.Xmin, "##0.000").ToString.PadLeft(7) + vbCrLf
        Output = Output + "  Max             :" + Format(pStats.Xmax, "##0.000").ToString.PadLeft(7) + vbCrLf
        Output = Output + "  Range           :" + Format(pStats.Xmax - pStats.Xmin, "##0.000").ToString.PadLeft(7) + vbCrLf
        Output = Output + "  Stan. Deviation :" + Format(pStats.Xdev, "##0.000").ToString.PadLeft(7) + vbCrLf

        Output = Output + vbCrLf
        Output = Output + pName + " Values      " + vbCrLf
        Output = Output + "  Mean            :" + Format(pStats.Ymean, "##0.000").ToString.PadLeft(7) + vbCrLf
        Output = Output + "  Min             :" + Format(pStats.Ymin, "##0.000").ToString.PadLeft(7) + vbCrLf
        Output = Output + "  Max             :" + Format(pStats.Ymax, "##0.000").ToString.PadLeft(7) + vbCrLf
        Output = Output + "  Range           :" + Format(pStats.Ymax - pStats.Ymin, "##0.000").ToString.PadLeft(7) + vbCrLf
        Output = Output + "  Stan. Deviation :" + Format(pStats.Ydev, "##0.000").ToString.PadLeft(7) + vbCrLf


        Output = Output + vbCrLf
        Output = Output + vbCrLf

        Return Output
    End Function

    'prints the residual section
    Private Function Residuals() As String

        Dim output As String
        Dim i As Integer
        Dim c As Integer


        Output = "ID"
        'Write the heading for the residual section
        For i = 1 To (maxID + 1)
            Output = output + " " 'maxID+1 is for padding.
        Next
        output = Output + "Lab       " + pName 'figure no of spaces needed

        ' Pads the name to 10 characters so it lines up with the PadRight(10) value columns.
        ' "Veldevex" is 8 characters, so it gets 2 spaces.
        For i = pName.Length To 9
            output = output + " "
        Next

        output = Output + "Residual  SBC       SBC Residual" + vbCrLf

        For i = 1 To pStats.Number
            Output = Output + pID(i)
            ' Pads each ID to maxID + 3 characters, the same width as the "ID" heading plus its
            ' maxID + 1 spaces. For example, with maxID 5, the ID "AB1" gets 5 spaces and fills 8
            ' columns.
            For c = pID(i).Length To (maxID + 2) 'maxID+2 is for padding. (+1 padding under ID)
                Output = Output + " "
            Next
            output = output + Format(PLab(i), "##0.000").ToString.PadRight(10)
            output = output + Format(PResults(i), "##0.000").ToString.PadRight(10)
            Output = Output + Format(PResults(i) - PLab(i), "##0.000").ToString.PadRight(10)
            ' SBC is the prediction times the slope plus the slope bias. For example, 10 × 0.98 +
            ' 0.2 gives 10.000.
            output = output + Format(PResults(i) * pStats.slope + pStats.slopebias, "##0.000").ToString.PadRight(10)
            Output = Output + Format(PResults(i) * pStats.slope + pStats.slopebias - PLab(i), "##0.000").ToString.PadRight(10)

            Output = Output + vbCrLf
        Next
        Return output
    End Function

    Public Sub Print()
        'prints the prediciton

        'Give the final user the option to show or hide the residuals and Select Print
        If FormPredictionPrint.ShowDialog() = DialogResult.Cancel Then
            'Pressing cancel
            Exit Sub
        End If

        ' The report is rebuilt on every print so it reflects the current statistics. Residuals
        ' are added only when that option was chosen.
        printOut = PrintStats() 'Print where on this text

        If PPrintResiduals = True Then
            PrintOut = printOut + Residuals()
        End If

        'Now get to printing

        currentpage = 0                       'Set the page from the start

        'Reroute the printing to the current print document
        Chart.Printing.PrintDocument = PrintDocument

        'Reroute the print dialog to the current PrintDocument
        PrintDialog.Document = PrintDocument

        'Show the PrintDialog
        If PrintDialog.ShowDialog = DialogResult.Cancel Then
            Exit Sub
        End If

        ' Raises PrintPage once for each page until HasMorePages is false.
        PrintDocument.Print()                  'Print the document

    End Sub

    Private Sub PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument.PrintPage

        'End of drawing the printing document
        currentpage = currentpage + 1

        ' Static, so the character offset carries over from one PrintPage call to the next. It is
        ' reset only after the last page, so the next print job starts at the beginning.
        Static j As Integer

        Dim HeadingText As String
        Dim printFont As Font
        Dim printFont2 As Font
        Dim linesPerPage As Integer
        Dim areaWidth As Integer
        Dim areaHeight As Integer
        Dim areaLeft As Integer
        Dim areaTop As Integer

        Dim charactersOnPage As Integer               'Number of characters printed on this page
        Dim linesFilled As Integer                    'Number of lines printed on this page

        Dim printArea As RectangleF                   'Area that characters are printed in
        Dim stringFormatting As StringFormat

        Dim tmp As Integer

        'Set the heading text
        HeadingText = "Veldevex Prediction Analysis : "

        'Add the file to the heading if it is defined
        If Len(FileManager(predPointer).Name) <> 0 Then
            HeadingText = HeadingText & FileManager(predPointer).Name
        End If

        'Set up fonts and determine the number of lines that can be printed per page
        printFont = New Font("Courier New", 10, FontStyle.Regular)
        printFont2 = New Font("Courier New", 14, FontStyle.Bold)


        'Calculate page Height, Width and margin
        ' The page is laid out in points, as Mono's printer graphics place and measure text in
        ' points whatever the page unit; the page settings are in hundredths of an inch.
        e.Graphics.PageUnit = GraphicsUnit.Point
        With PrintDocument.DefaultPageSettings
            ' The print area is 80 units larger and shifted 40 up and left, so each margin shrinks
            ' by 40 hundredths of an inch.
            areaHeight = (.PaperSize.Height - .Margins.Top - .Margins.Bottom + 80) * 0.72

            areaWidth = (.PaperSize.Width - .Margins.Left - .Margins.Right + 80) * 0.72
            areaLeft = (.Margins.Left - 40) * 0.72
            areaTop = (.Margins.Top - 40) * 0.72


        End With

        ' PaperSize is given in portrait orientation, so height and width are swapped for
        ' landscape.
        If PrintDocument.DefaultPageSettings.Landscape = True Then
            'Swap the Height and Width around
            tmp = areaHeight
            areaHeight = areaWidth
            areaWidth = tmp
        End If

        'Determine the number of lines that can fit on the page
        linesPerPage = areaHeight / printFont.Height


        'Work out how many characters fit on a page
        'Determine the area that the string will be drawn on
        printArea = New RectangleF(areaLeft, areaTop, areaWidth, areaHeight)

        'Use the print area and font to work out how many characters will fit in the area


        stringFormatting = New StringFormat(StringFormatFlags.LineLimit)
        ' The three blank lines push the body below the heading. The same prefixed string is
        ' measured and drawn, so the count matches what is actually printed.
        e.Graphics.MeasureString(vbCrLf + vbCrLf + vbCrLf + Mid(PrintOut, j + 1),
                                 printFont, New SizeF(areaWidth, areaHeight),
                                 stringFormatting, charactersOnPage, linesFilled)


        'draw the heading on the page
        e.Graphics.DrawString(HeadingText, printFont2, Brushes.Black, printArea, stringFormatting)
        e.Graphics.DrawLine(Pens.Black, areaLeft, areaTop + 20 * 0.72!, areaLeft + areaWidth, areaTop + 20 * 0.72!)
        'Draw the remainder of the page
        e.Graphics.DrawString(vbCrLf + vbCrLf + vbCrLf + Mid(PrintOut, j + 1),
                                       printFont, Brushes.Black, printArea, stringFormatting)
        printFont.Dispose()
        printFont2.Dispose()
        stringFormatting.Dispose()

        ' The plot is drawn only on the first page, at a fixed spot beside the text, its hundredths
        ' of an inch given in points. PrintPlot sizes Chart1 to a 375 square.
        If currentpage = 1 And PPrintPlot Then
            If PrintPlot() Then
                Chart1.Printing.PrintPaint(e.Graphics, New Rectangle(375 * 0.72, 135 * 0.72, 375 * 0.72, 375 * 0.72))
            End If
        End If
        'Increment the charCount
        j = j + (charactersOnPage - 6)

        ' Further pages are requested until the offset passes the end of the text.
        If j < PrintOut.Length() Then
            e.HasMorePages = True
        Else
            e.HasMorePages = False
            j = 0
        End If


    End Sub


    'Add a plot to the graph for printing
    Private Function PrintPlot() As Boolean
        Dim i As Integer
        Dim maxx As Double = -500
        Dim minx As Double = 500
        Dim maxy As Double = -500
        Dim miny As Double = 500


        Dim success As Boolean

        'clear the charts
        Chart1.Series("Series1").Points.Clear()
        Chart1.Series("Series2").Points.Clear()
        Chart1.Series("Series3").Points.Clear()
        Chart1.Series("Series4").Points.Clear()

        Focussed = -1
        numBad = 0
        For i = 1 To pStats.Number              'for each non excluded result.
            If Math.Abs(PResults(i) - PLab(i)) > pStats.Erms * 2 Then
                Chart1.Series("Series2").Points.AddXY(PLab(i), PResults(i))
            End If

            Chart1.Series("Series1").Points.AddXY(PLab(i), PResults(i))

            If PLab(i) > maxx Then maxx = PLab(i)
            If PLab(i) < minx Then minx = PLab(i)

            If PResults(i) > maxy Then maxy = PResults(i)
            If PResults(i) < miny Then miny = PResults(i)
        Next

        Chart1.ChartAreas("ChartArea").AxisX.Maximum = CInt(maxx) + 1
        Chart1.ChartAreas("ChartArea").AxisX.Minimum = CInt(minx) - 1
        Chart1.ChartAreas("ChartArea").AxisY.Maximum = CInt(maxy) + 1
        Chart1.ChartAreas("ChartArea").AxisY.Minimum = CInt(miny) - 1
        Chart1.ChartAreas("ChartArea").AxisX.Interval = 1.0
        Chart1.ChartAreas("ChartArea").AxisX.IntervalOffset = 1.0
        Chart1.ChartAreas("ChartArea").AxisY.Interval = 1.0
        Chart1.ChartAreas("ChartArea").AxisY.IntervalOffset = 1.0

        Chart1.Series("Series3").Points.AddXY(minx - 200, ((minx - 200) - pStats.slopebias) / pStats.slope)
        Chart1.Series("Series3").Points.AddXY(maxx + 200, ((maxx + 200) - pStats.slopebias) / pStats.slope)

        Chart1.Series("Series5").Points.AddXY(minx - 200, minx - 200)
        Chart1.Series("Series5").Points.AddXY(maxx + 200, maxx + 200)

        success = True

        'size the chart to print correctly
        Chart1.Width = 375
        Chart1.Height = 375
        Return success
    End Function

    Public Sub Search()
        Dim index As Integer
        If FormEnterID.ShowDialog() <> DialogResult.OK Then Exit Sub
        'search for IDSearch among the predicted (not excluded) samples
        index = Array.IndexOf(pID, IDSearch)

        ' The found index is a Series1 position in pID, PResults and PLab.
        If index > 0 Then
            SetFooter(index, 1)
        Else
            MsgBox("Sample " + IDSearch + " is not present in the file.", MsgBoxStyle.Information, "Not found")
        End If

    End Sub

End Class
