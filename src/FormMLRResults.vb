''' <summary>
''' Shows the regression results for each reduced constituent (1 to 12) on its own tab, and lets the
''' user step through the tumbling steps 0 to numTumbles with a dropdown. On load, WriteStats builds
''' the report text for every step of every reduced constituent and picks a recommended step into
''' displayedTumble. LoadStats and UpdateChart then render the step held there for the selected tab,
''' and the tab and dropdown handlers keep displayedTumble and both controls in step. Clicking a
''' plotted point highlights it and puts its ID and values in a chart subtitle. Print sets a
''' constituent/step cursor that PrintPage advances one page at a time, drawing the report text and
''' a hidden second chart filled by PrintPlot.
''' </summary>
Public Class FormMLRResults


    ''' <summary>
    ''' Indexed by constituent number 1 to 12, with element 0 unused. Holds the tumble step shown
    ''' for each constituent: WriteStats sets it to the recommended step, and the dropdown
    ''' overwrites it.
    ''' </summary>
    Private displayedTumble(12) As Integer
    ''' <summary>
    ''' Index of the highlighted point within the series it was clicked in, or -1 when Series4 holds
    ''' no highlight point. UpdateChart resets it because it clears Series4.
    ''' </summary>
    Private Focussed As Integer


    ''' <summary>
    ''' Cursor for PrintPage: the constituent and step of the next page to print, advanced after
    ''' each page.
    ''' </summary>
    Private ConToPrint As Integer
    Private TumToPrint As Integer

    '   Chart Data Arrays
    Private RResults() As Double
    ''' <summary>
    ''' Lab value, predicted value and sample index of each Series2 point, 1-based in Series2 order,
    ''' so a click on Series2 point n maps to element n.
    ''' </summary>
    Private RLab() As Double
    Private RID() As String
    Private numBad As Integer
    ''' <summary>
    ''' Index into SampleFiles of the sample file behind the current FileManager entry, copied once
    ''' at load.
    ''' </summary>
    Private sIndex As Integer

    Private Sub FormMLRResults_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        Me.Text = "Veldevex Regression Analysis"
        ' sIndex must be set before WriteStats, which reads the sample count through it.
        sIndex = FileManager(mlrPointer).sIndex

        Focussed = -1

        ' Order matters: SetControls creates the dropdown entries and tabs, and WriteStats fills
        ' displayedTumble before LoadStats and UpdateChart read it. A tab's Name is its
        ' constituent number, so the first tab's Name selects the constituent; LoadStats receives
        ' it as a string converted to Integer.
        Call SetControls()
        Call WriteStats()
        Call LoadStats(TabCtrl.TabPages(0).Name)
        Call UpdateChart(TabCtrl.TabPages(0).Name)

        ' Setting the index can raise cmbTumbles_SelectedIndexChanged, which writes the same step
        ' back and redraws.
        cmbTumbles.SelectedIndex = displayedTumble(CInt(TabCtrl.TabPages(0).Name))

        ' Sized relative to the main form: three quarters of its width and half its height.
        Me.Width = Math.Floor(FormMain.Width * 0.75)
        Me.Height = Math.Floor(FormMain.Height * 0.5)


    End Sub

    ''' <summary>
    ''' Each activation calls UpdateMenus, so the main form's menus are reset for this window
    ''' whenever it comes to the front.
    ''' </summary>
    Private Sub FormActivated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Call UpdateMenus()
    End Sub

    Private Sub UpdateMenus()

        Call FormMain.EnableMenus("mlr", False, False)

    End Sub

    ''' <summary>
    ''' The dropdown gets numTumbles + 1 entries, "Tumble 0" upward, so its SelectedIndex equals the
    ''' step number k.
    ''' </summary>
    Public Sub SetControls()

        Dim i As Integer
        ' The entries come before the tabs: Mono raises SelectedIndexChanged as the first tab is
        ' added, and its handler selects an entry.
        Call cmbTumbles.Items.Clear()
        For i = 0 To numTumbles

            Call cmbTumbles.Items.Add("Tumble " & i)

        Next i
        Call TabCtrl.TabPages.Clear()
        ' Tabs exist only for reduced constituents. If constituents 2 and 5 are reduced, tab
        ' indexes 0 and 1 carry the Names "2" and "5", so handlers read the constituent from Name,
        ' not from the tab index.
        For i = 1 To 12

            If cResults(i).reduced = True Then
                Call TabCtrl.TabPages.Add(CStr(i), "Con " & CStr(i))
            End If
        Next i
        Chart.Titles("Title1").Text = "Veldevex"

    End Sub

    Private Sub TabCtrl_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabCtrl.SelectedIndexChanged

        Debug.WriteLine("Tab selected for con " & TabCtrl.SelectedIndex)

        ' SelectedIndex is -1 while the tab collection is empty, for example right after Clear.
        If TabCtrl.SelectedIndex >= 0 Then

            ' Setting the dropdown may redraw through its own handler. The explicit calls that
            ' follow still redraw when the index is unchanged and no event fires.
            cmbTumbles.SelectedIndex = displayedTumble(CInt(TabCtrl.TabPages(TabCtrl.SelectedIndex).Name))
            Call LoadStats(CInt(TabCtrl.TabPages(TabCtrl.SelectedIndex).Name))
            Call UpdateChart(CInt(TabCtrl.TabPages(TabCtrl.SelectedIndex).Name))

        End If


    End Sub

    ''' <summary>
    ''' For every reduced constituent and every step k, builds the Header, Results and Chosen
    ''' strings and selects the recommended step.
    ''' </summary>
    Private Sub WriteStats()
        Dim maxSigCount As Double
        Dim sigmaMax As Double
        Dim sigmaLimit As Double

        ' Allowed count of samples at 3 sigma or more: 0.3% of the sample count, floored. With 700
        ' samples this gives floor(2.1) = 2; below 334 samples it is 0.
        maxSigCount = Math.Floor(3 * SampleFiles(sIndex).numSamples / 1000)

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer


        Dim MaxTumble As Integer

        Dim Diff As Double
        Dim Sigma As Integer


        Dim LastStop As Boolean
        Dim SigmaStop As Boolean

        Dim sigCount As Integer

        ' Minimum drop in standard deviation that makes a further tumble worthwhile, tightening as
        ' the sample count grows. For example, 200 samples gives 0.008.
        If SampleFiles(sIndex).numSamples < 120 Then
            sigmaMax = 0.014
        ElseIf SampleFiles(sIndex).numSamples < 150 Then
            sigmaMax = 0.01
        ElseIf SampleFiles(sIndex).numSamples < 250 Then
            sigmaMax = 0.008
        Else
            sigmaMax = 0.007
        End If

        For i = 1 To 12

            ' -1 marks "no step chosen yet" for this constituent.
            displayedTumble(i) = -1

            If cResults(i).reduced = False Then

            Else

                MaxTumble = 0
                LastStop = False

                sigmaLimit = sigmaMax

                ' The limit is widened by the step-0 SD. With an SD of 0.7 and sigmaMax 0.008, the
                ' limit becomes 0.012; with an SD of 1.0 or more it becomes 1.8 times sigmaMax.
                If cResults(i).tr(0).tSD >= 0.5 And cResults(i).tr(0).tSD < 1 Then
                    sigmaLimit = sigmaMax * 1.5
                End If

                If cResults(i).tr(0).tSD >= 1 Then
                    sigmaLimit = sigmaMax * 1.8
                End If


                For k = 0 To numTumbles

                    With cResults(i).tr(k)

                        .Results = ""
                        .Header = ""
                        .Chosen = ""
                        ' MaxTumble counts, cumulatively, the steps whose figure of merit fell
                        ' below the previous step's. Every step after the first drop carries the
                        ' first warning, every step after a second drop carries the stronger one,
                        ' and after more drops neither is shown.
                        If k > 0 Then
                            If .tFM < cResults(i).tr(k - 1).tFM Then
                                MaxTumble = MaxTumble + 1
                            End If
                        End If

                        .Header = "KS saved to : " & .KFile.FileName & vbCrLf & vbCrLf
                        .Results = .Results & KsToString(.KFile.Ks, False) & vbCrLf
                        .Results = .Results & "Standard Deviation : " & Format(.tSD, "##0.000").ToString.PadLeft(7) & vbCrLf
                        .Results = .Results & "Correlation        : " & Format(.tCorr, "##0.000").ToString.PadLeft(7) & vbCrLf
                        .Results = .Results & "Figure Of Merit    : " & Format(.tFM, "##0.000").ToString.PadLeft(7) & vbCrLf
                        .Results = .Results & "Lab Minimum        : " & Format(.tMin, "##0.000").ToString.PadLeft(7) & vbCrLf
                        .Results = .Results & "Lab Maximum        : " & Format(.tMax, "##0.000").ToString.PadLeft(7) & vbCrLf
                        .Results = .Results & "Range              : " & Format(.tMax - .tMin, "##0.000").ToString.PadLeft(7) & vbCrLf
                        ' One sample is removed per step, and the excluded IDs (1-based, so UBound
                        ' is their count) and ZeroCon entries are subtracted. For example, 100
                        ' samples at step 2 with UBound(IDList) = 3 and no ZeroCon gives 95.
                        If (cResults(i).ZeroCon Is Nothing) Then
                            .Results = .Results & "Samples            : " & Format(SampleFiles(sIndex).numSamples - k - UBound(IDList), "####").ToString.PadLeft(7) & vbCrLf & vbCrLf
                        Else
                            .Results = .Results & "Samples            : " & Format(SampleFiles(sIndex).numSamples - k - UBound(IDList) - UBound(cResults(i).ZeroCon), "####").ToString.PadLeft(7) & vbCrLf & vbCrLf
                        End If

                        If MaxTumble = 1 Then
                            .Results = .Results & "Warning: Figure of Merit has dropped due to tumbling of highest or lowest result." & vbCrLf
                            .Results = .Results & "These constants do not represent the full range of the calibration." & vbCrLf & vbCrLf
                        ElseIf MaxTumble = 2 Then
                            .Results = .Results & "WARNING: Figure of Merit has dropped again due to tumbling of highest or lowest result." & vbCrLf
                            .Results = .Results & "Please confirm that the data is correct.  Contact " & CompanyName & " as necessary." & vbCrLf & vbCrLf
                        End If

                        sigCount = 0
                        SigmaStop = False

                        For j = 1 To .numSamples

                            Diff = .lab(j) - .pred(j)

                            ' Whole number of SDs by which the residual misses, floored. For lab
                            ' 10.4, prediction 10.0 and SD 0.15, 0.4 / 0.15 = 2.67 gives 2: the
                            ' sample is flagged and listed but not counted. A residual of 3 SD or
                            ' more is counted, and 4 SD or more sets SigmaStop.
                            Sigma = Math.Floor(Math.Abs(Diff / .tSD))

                            If Sigma >= 2 Then
                                If Sigma > 2 Then
                                    sigCount = sigCount + 1
                                End If
                                .sigma2(j) = True
                                ' For a positive residual the extra space takes the place of the
                                ' minus sign, so listed values line up.
                                If Diff < 0 Then
                                    .Results = .Results & "Sample " & SampleFiles(sIndex).SampleArray(.id(j)).ID & " is " & Sigma & " sigma (" & FormatNumber(Diff, 3) & ")" & vbCrLf
                                Else
                                    .Results = .Results & "Sample " & SampleFiles(sIndex).SampleArray(.id(j)).ID & " is " & Sigma & " sigma ( " & FormatNumber(Diff, 3) & ")" & vbCrLf
                                End If
                                If Sigma > 3 Then
                                    SigmaStop = True
                                End If
                            Else
                                .sigma2(j) = False
                            End If

                        Next j

                        ' A step is eligible when no sample is beyond 3 sigma and no more than
                        ' maxSigCount samples are beyond 2 sigma. The last step is always
                        ' eligible, so some step is always recommended once the loop reaches
                        ' numTumbles.
                        If (SigmaStop = False And sigCount <= maxSigCount) Or (k = numTumbles) Then

                            ' Only the first accepted step is marked. A step other than the last
                            ' is accepted when the next step lowers the SD by less than
                            ' sigmaLimit. For example, step 1 SD 0.120 and step 2 SD 0.115 with a
                            ' limit of 0.008 give 0.005, so step 1 is chosen.
                            If Not (LastStop) Then
                                If k < numTumbles Then

                                    ' Reads step k + 1, which is why this branch is limited to k <
                                    ' numTumbles.
                                    If .tSD - cResults(i).tr(k + 1).tSD < sigmaLimit Then
                                        LastStop = True
                                        displayedTumble(i) = k
                                        .Chosen = "Veldevex recommends these constants." & vbCrLf & vbCrLf
                                    End If
                                Else
                                    LastStop = True
                                    displayedTumble(i) = k
                                    .Chosen = "Veldevex recommends these constants." & vbCrLf & vbCrLf
                                End If
                            End If

                        End If


                        .Results = .Results & vbCrLf
                        ' A tumbleID of -1 means no sample was removed at this step, so no line is
                        ' written.
                        If .tumbleID > -1 Then
                            .Results = .Results & "Sample " & SampleFiles(sIndex).SampleArray(.tumbleID).ID & " was tumbled" & vbCrLf & vbCrLf
                        End If
                        'excluded results

                        For j = 1 To UBound(IDList)
                            .Results = .Results & "Sample " & SampleFiles(sIndex).SampleArray(IDList(j)).ID & " was excluded" & vbCrLf
                        Next j

                        If Not IsNothing(cResults(i).ZeroCon) Then
                            For j = 1 To UBound(cResults(i).ZeroCon)
                                .Results = .Results & "Sample " & SampleFiles(sIndex).SampleArray(cResults(i).ZeroCon(j)).ID & " was excluded" & vbCrLf
                            Next j
                        End If

                    End With
                Next k
                ' Ensures every reduced constituent has a valid step to display.
                If displayedTumble(i) < 0 Then displayedTumble(i) = numTumbles

            End If
        Next i
    End Sub

    Private Sub LoadStats(ByVal con As Integer)

        ' The Chosen text is empty unless this step was recommended, so the recommendation line
        ' appears only on that step.
        txtStats.Text = vbCrLf & vbCrLf & cResults(con).tr(displayedTumble(con)).Header & cResults(con).tr(displayedTumble(con)).Chosen & cResults(con).tr(displayedTumble(con)).Results

    End Sub


    ''' <summary>
    ''' Series1 takes every sample of the displayed step, and Series2 overlays those flagged at 2
    ''' sigma or more. Series3 is a reference line, and clearing Series4 removes any highlight, so
    ''' Focussed is reset with it. The R arrays are rebuilt in Series2 order for ChartClick.
    ''' </summary>
    Private Sub UpdateChart(ByVal con As Integer)
        Dim i As Integer

        Dim XMin As Double
        Dim XMax As Double
        Dim YMin As Double
        Dim Ymax As Double

        Dim numBad As Integer


        ' Seeds for the min/max search, replaced by the first sample's values.
        XMin = 500
        XMax = -500
        Ymax = -500
        YMin = 500

        Chart.Series("Series1").Points.Clear()
        Chart.Series("Series2").Points.Clear()
        Chart.Series("Series3").Points.Clear()
        Chart.Series("Series4").Points.Clear()

        Focussed = -1
        numBad = 0

        For i = 1 To cResults(con).tr(displayedTumble(con)).numSamples
            If cResults(con).tr(displayedTumble(con)).sigma2(i) = True Then
                Chart.Series("Series2").Points.AddXY(cResults(con).tr(displayedTumble(con)).lab(i), cResults(con).tr(displayedTumble(con)).pred(i))
                numBad = numBad + 1

                ' Grows the arrays by one for each flagged point, keeping earlier entries, so
                ' element numBad matches Series2 point numBad.
                ReDim Preserve RLab(numBad)
                ReDim Preserve RResults(numBad)
                ReDim Preserve RID(numBad)

                RLab(numBad) = cResults(con).tr(displayedTumble(con)).lab(i)
                RResults(numBad) = cResults(con).tr(displayedTumble(con)).pred(i)
                RID(numBad) = cResults(con).tr(displayedTumble(con)).id(i)
            End If

            Chart.Series("Series1").Points.AddXY(cResults(con).tr(displayedTumble(con)).lab(i), cResults(con).tr(displayedTumble(con)).pred(i))

            If cResults(con).tr(displayedTumble(con)).lab(i) > XMax Then XMax = cResults(con).tr(displayedTumble(con)).lab(i)
            If cResults(con).tr(displayedTumble(con)).lab(i) < XMin Then XMin = cResults(con).tr(displayedTumble(con)).lab(i)
            If cResults(con).tr(displayedTumble(con)).pred(i) > Ymax Then Ymax = cResults(con).tr(displayedTumble(con)).pred(i)
            If cResults(con).tr(displayedTumble(con)).pred(i) < YMin Then YMin = cResults(con).tr(displayedTumble(con)).pred(i)
        Next i

        ' CInt rounds to the nearest integer and one unit of margin is added each side. Lab values
        ' from 3.6 to 12.2 give an X axis from 3 to 13.
        Chart.ChartAreas("ChartArea").AxisX.Maximum = CInt(XMax) + 1
        Chart.ChartAreas("ChartArea").AxisX.Minimum = CInt(XMin) - 1
        Chart.ChartAreas("ChartArea").AxisY.Maximum = CInt(Ymax) + 1
        Chart.ChartAreas("ChartArea").AxisY.Minimum = CInt(YMin) - 1

        Chart.ChartAreas("ChartArea").AxisX.Interval = 1
        Chart.ChartAreas("ChartArea").AxisX.IntervalOffset = 1

        Chart.ChartAreas("ChartArea").AxisY.Interval = 1
        Chart.ChartAreas("ChartArea").AxisY.IntervalOffset = 1

        ' Two points far outside the axes draw the line y = x; the axis limits crop it to the
        ' plot.
        Chart.Series("Series3").Points.AddXY(-200, -200)
        Chart.Series("Series3").Points.AddXY(200, 200)

    End Sub

    Private Sub cmbTumbles_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTumbles.SelectedIndexChanged

        Debug.WriteLine("Dropdown selected for con " & cmbTumbles.SelectedIndex)

        ' Needs a selected tab; the ordering in SetControls keeps one selected while the dropdown
        ' is in use.
        displayedTumble(CInt(TabCtrl.TabPages(TabCtrl.SelectedIndex).Name)) = cmbTumbles.SelectedIndex
        Call LoadStats(CInt(TabCtrl.TabPages(TabCtrl.SelectedIndex).Name))
        Call UpdateChart(CInt(TabCtrl.TabPages(TabCtrl.SelectedIndex).Name))

    End Sub

    Private Sub ChartClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Chart.MouseClick

        Dim htResult As System.Windows.Forms.DataVisualization.Charting.HitTestResult
        Dim dpPoint As System.Windows.Forms.DataVisualization.Charting.DataPoint = Nothing

        htResult = Chart.HitTest(e.X, e.Y)

        Debug.WriteLine("Clicked: " & e.X & "," & e.Y)


        ' Only clicks on a data point are handled. Hits on Series3 or Series4 points match neither
        ' branch below and are ignored.
        If (htResult.ChartElementType = System.Windows.Forms.DataVisualization.Charting.ChartElementType.DataPoint) Then
            dpPoint = htResult.Object
            Debug.WriteLine("Closest pint: " & dpPoint.XValue.ToString + "," + dpPoint.YValues(0).ToString)
            Debug.WriteLine("Index: " + htResult.PointIndex.ToString + ",   Series:" + htResult.Series.Name)

            ' Get the point index and con
            Dim index As Integer
            Dim con As Integer

            ' PointIndex is 0-based, while the sample and R arrays are 1-based.
            index = htResult.PointIndex + 1
            con = CInt(TabCtrl.TabPages(TabCtrl.SelectedIndex).Name)


            If htResult.Series.Name = "Series1" Then  'All vals
                SetFooter(index, 1, con, displayedTumble(con))

            ElseIf htResult.Series.Name = "Series2" Then    'Bad Sigmas
                SetFooter(index, 2, con, displayedTumble(con))

            End If

        End If


    End Sub

    Private Sub SetFooter(ByVal index As Integer, ByVal series As Integer, ByVal con As Integer, ByVal tum As Integer)

        ' The first highlight adds the single Series4 point; later clicks only move it. The -1
        ' test ties in with UpdateChart clearing Series4 and resetting Focussed.
        If Focussed = -1 Then
            Chart.Series("Series4").Points.AddXY(0, 0)
        End If

        Focussed = index

        Debug.WriteLine("  Focussed ID: " + SampleFiles(sIndex).SampleArray(cResults(con).tr(tum).id(index)).ID + "    Index: " + index.ToString)

        ' A Series1 index is the sample index of the step. A Series2 index counts flagged points
        ' only, so it goes through the R arrays. For example, if samples 4 and 9 are flagged,
        ' Series2 point 2 gives RID(2), the id of sample 9.
        If series = 1 Then
            Chart.Titles("Title2").Text = "ID: " + SampleFiles(sIndex).SampleArray(cResults(con).tr(tum).id(index)).ID + "   P: " + FormatNumber(cResults(con).tr(tum).pred(index), 2) & "   L: " + FormatNumber(cResults(con).tr(tum).lab(index), 2)
            Chart.Series("Series4").Points(0).XValue = cResults(con).tr(tum).lab(Focussed)
            Chart.Series("Series4").Points(0).YValues(0) = cResults(con).tr(tum).pred(Focussed)
        Else
            Chart.Titles("Title2").Text = "ID: " + SampleFiles(sIndex).SampleArray(CInt(RID(Focussed))).ID + "   P: " + FormatNumber(RResults(Focussed), 2) & "   L: " + FormatNumber(RLab(Focussed), 2)
            Chart.Series("Series4").Points(0).XValue = RLab(Focussed)
            Chart.Series("Series4").Points(0).YValues(0) = RResults(Focussed)
        End If

        Chart.Titles("Title2").Visible = True

    End Sub

    Public Sub Print()
        Dim result As DialogResult
        If FormMLRPrintOptions.ShowDialog() = Windows.Forms.DialogResult.OK Then

            If Not System.IO.Directory.Exists(SaveDirectory) Then
                System.IO.Directory.CreateDirectory(SaveDirectory)
            End If


            ' With PrintOptions 1 the printout is the current tab's constituent and the dropdown's
            ' step. Values 2 and 3 start at step 0, and 3 also starts at the first reduced
            ' constituent.
            ConToPrint = TabCtrl.TabPages(TabCtrl.SelectedIndex).Name
            TumToPrint = cmbTumbles.SelectedIndex

            If PrintOptions > 1 Then TumToPrint = 0

            If PrintOptions = 3 Then
                ConToPrint = 1
                ' Stops at the first reduced constituent; a selected tab implies one exists.
                Do While cResults(ConToPrint).reduced = False
                    ConToPrint = ConToPrint + 1
                Loop

            End If



            PrintDialog.Document = PrintDocument
            result = PrintDialog.ShowDialog()

            ' Cancel returns before printing. PrintDocument.Print raises PrintPage repeatedly
            ' until a page sets HasMorePages to False.
            If result = DialogResult.Cancel Then Exit Sub

            PrintDocument.Print()

        End If
    End Sub

    Private Sub PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument.PrintPage

        ' Get the correct size for printing

        Dim settings As System.Drawing.Printing.PageSettings = Me.PrintDocument.DefaultPageSettings
        Dim printHeight As Integer
        Dim printWidth As Integer
        Dim leftMargin As Integer
        Dim topMargin As Integer

        ' The page is laid out in points, as Mono's printer graphics place and measure text in
        ' points whatever the page unit; the page settings are in hundredths of an inch.
        e.Graphics.PageUnit = GraphicsUnit.Point
        ' Settings are in hundredths of an inch and 0.72 converts to points. The +80 and -40
        ' extend the area 40 hundredths past each margin. Letter width 850 with margins of 100
        ' gives (850 - 200 + 80) * 0.72 = 525.6, stored as 526.
        printHeight = (settings.PaperSize.Height - settings.Margins.Top - settings.Margins.Bottom + 80) * 0.72
        printWidth = (settings.PaperSize.Width - settings.Margins.Left - settings.Margins.Right + 80) * 0.72
        leftMargin = (settings.Margins.Left - 40) * 0.72
        topMargin = (settings.Margins.Top - 40) * 0.72

        settings = Nothing
        Dim tempSize As Integer
        ' Only the two extents are swapped for landscape; the margins are left as they are.
        If PrintDocument.DefaultPageSettings.Landscape Then             '   Landscape
            tempSize = printHeight
            printHeight = printWidth
            printWidth = tempSize
        End If


        Dim printRectf As New RectangleF(leftMargin, topMargin, printWidth, printHeight)
        Dim sf As New Drawing.StringFormat(Drawing.StringFormatFlags.LineLimit)


        Dim t As String = Me.Text & " : " & FileManager(mlrPointer).Name & vbCrLf & Now.Date
        Dim f As New Font("Courier New", 14, FontStyle.Bold)

        e.Graphics.DrawString(t, f, Brushes.Black, printRectf, sf)
        ' The rule sits 40 hundredths of an inch below the top of the text area, under the bold
        ' title.
        e.Graphics.DrawLine(Pens.Black, leftMargin, topMargin + 40 * 0.72!, leftMargin + printWidth, topMargin + 40 * 0.72!)
        f.Dispose()
        f = New Font("Courier New", 10)

        ' Four leading blank lines push the report below the title inside the same rectangle. With
        ' LineLimit, only whole lines that fit are drawn, so text past the bottom edge is dropped.
        e.Graphics.DrawString(vbCrLf & vbCrLf & vbCrLf & vbCrLf & "Constituent : " & ConToPrint & vbCrLf & cResults(ConToPrint).tr(TumToPrint).Header & cResults(ConToPrint).tr(TumToPrint).Chosen & cResults(ConToPrint).tr(TumToPrint).Results, f, Brushes.Black, printRectf, sf)
        f.Dispose()
        sf.Dispose()

        If PrintChart Then
            ' If PrintPlot returns False, chart printing is switched off for later pages as well.
            If Not PrintPlot(ConToPrint, TumToPrint) Then
                PrintChart = False
            End If

            ' Chart2 stays hidden and is drawn only here, so printing leaves the on-screen chart
            ' and its highlight point untouched. Its position is fixed (in hundredths of an inch,
            ' given in points) and not scaled to the paper size.
            Chart2.Printing.PrintPaint(e.Graphics, New Rectangle(375 * 0.72, 150 * 0.72, 400 * 0.72, 400 * 0.72))

        End If

        ' Option 1 prints one page. Option 2 prints steps 0 to numTumbles of one constituent.
        ' Option 3 does that for each reduced constituent in turn: with constituents 2 and 5
        ' reduced and numTumbles 3, that is pages (2,0) to (2,3), then (5,0) to (5,3), eight in
        ' all.
        If PrintOptions = 1 Then
            e.HasMorePages = False
            Exit Sub

        Else    '   2 and 3

            TumToPrint = TumToPrint + 1

            If PrintOptions = 2 Then
                If TumToPrint > numTumbles Then
                    e.HasMorePages = False
                    Exit Sub
                End If
            End If

            If PrintOptions = 3 Then
                If TumToPrint > numTumbles Then

                    ' Constituent 12 is the last, so after its final step the job ends.
                    If ConToPrint = 12 Then
                        e.HasMorePages = False
                        Exit Sub
                    Else
                        TumToPrint = 0
                        ConToPrint = ConToPrint + 1
                        ' Skips constituents that are not reduced, and ends the job if none
                        ' remains up to 12.
                        Do While cResults(ConToPrint).reduced = False
                            ConToPrint = ConToPrint + 1
                            If ConToPrint > 12 Then
                                e.HasMorePages = False
                                Exit Sub
                            End If
                        Loop
                    End If
                End If
            End If

            e.HasMorePages = True


        End If


    End Sub

    ''' <summary>
    ''' Fills the hidden Chart2 for the given constituent and step the same way UpdateChart fills
    ''' the screen chart. It leaves Series4 empty, so no highlight is printed, and leaves the R
    ''' arrays alone, so clicks on the screen chart still map correctly.
    ''' </summary>
    Private Function PrintPlot(ByVal con As Integer, ByVal tum As Integer) As Boolean

        Dim i As Integer

        Dim XMin As Double
        Dim XMax As Double
        Dim YMin As Double
        Dim Ymax As Double

        Dim NoOutliers As Integer


        PrintPlot = True


        XMin = 500
        XMax = -500
        Ymax = -500
        YMin = 500

        Chart2.Series("Series1").Points.Clear()
        Chart2.Series("Series2").Points.Clear()
        Chart2.Series("Series3").Points.Clear()
        Chart2.Series("Series4").Points.Clear()

        NoOutliers = 0

        For i = 1 To cResults(con).tr(tum).numSamples
            If cResults(con).tr(tum).sigma2(i) Then
                Chart2.Series("Series2").Points.AddXY(cResults(con).tr(tum).lab(i), cResults(con).tr(tum).pred(i))
                NoOutliers = NoOutliers + 1
            End If

            Chart2.Series("Series1").Points.AddXY(cResults(con).tr(tum).lab(i), cResults(con).tr(tum).pred(i))
            If cResults(con).tr(tum).lab(i) > XMax Then XMax = cResults(con).tr(tum).lab(i)
            If cResults(con).tr(tum).lab(i) < XMin Then XMin = cResults(con).tr(tum).lab(i)
            If cResults(con).tr(tum).pred(i) > Ymax Then Ymax = cResults(con).tr(tum).pred(i)
            If cResults(con).tr(tum).pred(i) < YMin Then YMin = cResults(con).tr(tum).pred(i)
        Next i

        Chart2.ChartAreas("ChartArea").AxisX.Maximum = CInt(XMax) + 1
        Chart2.ChartAreas("ChartArea").AxisX.Minimum = CInt(XMin) - 1
        Chart2.ChartAreas("ChartArea").AxisY.Maximum = CInt(Ymax) + 1
        Chart2.ChartAreas("ChartArea").AxisY.Minimum = CInt(YMin) - 1

        Chart2.ChartAreas("ChartArea").AxisX.Interval = 1
        Chart2.ChartAreas("ChartArea").AxisX.IntervalOffset = 1

        Chart2.ChartAreas("ChartArea").AxisY.Interval = 1
        Chart2.ChartAreas("ChartArea").AxisY.IntervalOffset = 1

        Chart2.Series("Series3").Points.AddXY(-200, -200)
        Chart2.Series("Series3").Points.AddXY(200, 200)


    End Function


End Class
