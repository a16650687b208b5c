' Runs an optimum wavelength search. Each allowed combination of filters (the wavelengths plus two
' temperature channels) is fitted by multiple linear regression against one constituent of the
' calibration samples, and each fit is then scored on a separate accuracy file and a repeats file.
' The icon on each list entry decides whether that filter is excluded, optional or forced, and the
' two spin boxes bound how many filters a combination may have. btnStart_Click drives the loop:
' NextCombo advances FilterOptions, LoadData and LinearRegression build the fit, ComputeResults
' scores calibration, CalcOwls scores both test files, and CompareResults keeps the ten lowest
' scores per category and filter count. PrintResults then orders those slots with SortResults into
' owlText for the results form, and because FilterOptions, the m_ arrays, mlrResults and the
' result tables are shared state, these calls must run in that order for each combination.
Imports System.IO

Public Class FormOWLS
    ''' <summary>
    ''' Per-filter icon state copied from the list view at start, indexed from 1: a filter marked 0
    ''' may never be in a combination, one marked 2 must be, and one marked 1 may be either (see
    ''' FilterMatch).
    ''' </summary>
    Private Selected(20) As Integer
    ''' <summary>
    ''' Sample-file slot holding the calibration data, taken from the file entry at OWLIndex on
    ''' load; LoadData reads its samples.
    ''' </summary>
    Dim sIndex As Integer
    Dim filterCount As Integer

    ''' <summary>
    ''' FileManager slot of the accuracy file, set by FileManagerOpen in btnStart_Click and passed
    ''' to CalcOwls.
    ''' </summary>
    Dim aIndex As Integer   'AccuracyIndex
    ''' <summary>
    ''' FileManager slot of the repeats file, set the same way as aIndex.
    ''' </summary>
    Dim rIndex As Integer   'RepeatsIndex
    ''' <summary>
    ''' Scores of the current fit on the accuracy file (and rResults on the repeats file), filled by
    ''' CalcOwls through Analyze and copied into the tables by CompareResults.
    ''' </summary>
    Dim aResults As Stats
    Dim rResults As Stats

    ''' <summary>
    ''' First index into owlResults, aStats and rStats, selecting which ranking a slot belongs to;
    ''' the three are set to 1, 2 and 3 on load and also serve as the Select Case labels in
    ''' SortResults.
    ''' </summary>
    Dim oCAL As Integer
    Dim oACC As Integer
    Dim oREP As Integer

    Private Sub FormOWLS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If FileManager(OWLIndex).Name = "" Then
            txtDataFile.Text = ""
        Else
            txtDataFile.Text = FileManager(OWLIndex).Name
        End If

        txtPredFile.Text = ""
        txtRepeatFile.Text = ""
        sIndex = FileManager(OWLIndex).sIndex

        oCAL = 1
        oACC = 2
        oREP = 3

        ' list all the constituents in the combobox
        cmbCons.Items.Clear()
        Dim i As Integer
        ' Constituents are offered as 1 to 12; Str puts a leading space on each, and the code
        ' reads the choice as SelectedIndex + 1 rather than from the text.
        For i = 1 To 12
            cmbCons.Items.Add(Str(i))
        Next i

        cmbCons.SelectedIndex = 0

        '
        ' Add  the filters
        '
        Dim lvi As ListViewItem
        Dim lvi2 As ListViewItem
        listWV.Items.Clear()
        ' Each wavelength starts as optional (icon 1), and the two temperature entries added after
        ' them start as forced (icon 2). Item order here must match the 1-based filter numbering
        ' that btnStart_Click reads back.
        For i = 1 To numWavelengths
            lvi = listWV.Items.Add(Wavelength(i))
            lvi.ImageIndex = 1          ' OPEN CIRCLE FOR CALIBRATION
        Next
        lvi = listWV.Items.Add("SampT")
        lvi.ImageIndex = 2
        lvi2 = listWV.Items.Add("AmbT")
        lvi2.ImageIndex = 2

        ' Both limits run from 1 up to the total count of wavelengths and temperatures; the lower
        ' limit starts at 10 and the upper at the full count.
        minFilters.Minimum = 1
        minFilters.Maximum = numWavelengths + numTemps
        minFilters.Increment = 1
        minFilters.Value = 10

        maxFilters.Minimum = 1
        maxFilters.Maximum = numWavelengths + numTemps
        maxFilters.Increment = 1
        maxFilters.Value = numWavelengths + numTemps

    End Sub

    ''' <summary>
    ''' Cycles the selected filter's state from 0 to 1, 1 to 2 and 2 back to 0 on each double-click;
    ''' only the first selected item changes.
    ''' </summary>
    Private Sub listWV_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles listWV.DoubleClick
        Dim lvi As ListViewItem
        If listWV.SelectedItems.Count > 0 Then
            lvi = listWV.SelectedItems.Item(0)
            Select Case lvi.ImageIndex
                Case 0              ' REMOVE
                    lvi.ImageIndex = 1
                Case 1              ' CALIBRATION
                    lvi.ImageIndex = 2
                Case 2              ' ACCURACY
                    lvi.ImageIndex = 0
            End Select
        End If

    End Sub

    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click
        Dim i, j As Integer
        '
        ' First find out which button is chosen in the list
        '
        Dim lvi As ListViewItem
        ' Reads back the icon state of every wavelength plus the two temperature entries; list
        ' item i - 1 is filter i.
        For i = 1 To numWavelengths + 2
            lvi = listWV.Items.Item(i - 1)
            Selected(i) = lvi.ImageIndex
        Next i


        ' set all the constituents to false
        For i = 1 To 12
            ' Only the chosen constituent is switched on later, inside the search loop, so
            ' DoOwlsMLR fits just that one.
            ConOptions(i) = False
        Next i

        ' Set all filteroptions false
        For i = 1 To numWavelengths + 2
            ' Every filter starts excluded before NextCombo first advances the pattern.
            FilterOptions(i) = False
        Next i

        aIndex = -1
        rIndex = -1
        ' Each test file gets a FileManager slot and is loaded by OwlsOpen; if either load fails
        ' the search does not start.
        aIndex = FileManagerOpen(txtPredFile.Text, "zod")
        If Not OwlsOpen(aIndex, txtPredFile.Text) Then Exit Sub
        rIndex = FileManagerOpen(txtRepeatFile.Text, "zod")
        If Not OwlsOpen(rIndex, txtRepeatFile.Text) Then Exit Sub

        '
        ' initialize the best results file
        '
        For i = 1 To 3
            For j = 1 To 10
                For m = 1 To 16
                    ' Every slot of the three tables (category 1 to 3, rank slot 1 to 10, filter
                    ' count 1 to 16) starts at the 999.999 sentinel. CompareResults picks the
                    ' largest stored value to replace, so sentinel slots are filled first, and
                    ' PrintResults skips any slot whose SE is still above 900.
                    owlResults(i, j, m).tSD = 999.999        ' THIS ELEMENT ALWAYS CONTAINS THE BEST OF CALIBRATION...
                    owlResults(i, j, m).tMax = 999.999      ' AND ALL THE ASSOCIATED RESULTS
                    owlResults(i, j, m).tMin = -999.999
                    aStats(i, j, m).Ebias = 999.999         ' THE ACCURACY TEST RESULTS
                    rStats(i, j, m).Ebias = 999.999         ' THE REPEATS TEST RESULTS
                    ' Filters is sized so it can be indexed 1 to numWavelengths + numTemps by
                    ' CompareResults and PrintResults.
                    ReDim owlResults(i, j, m).Filters(ModOD.numWavelengths + 3)     ' INDICATES FILTERS USED
                Next
            Next
        Next

        '
        ' Display a message while we work
        '
        FormMessage.Message.Text = "Please wait while OWLS processes..."
        FormMessage.Show()

        ' FIND ALL THE COMBOS
        While NextCombo(FilterOptions) > 0
            ' The selected constituent is the only one ever flagged, and it is set again on each
            ' pass.
            ConOptions(cmbCons.SelectedIndex + 1) = True
            filterCount = GetCount(FilterOptions)
            ' A combination is fitted only when it respects every forced and excluded state and
            ' its size lies within the spin box limits. Example: with limits 3 to 5, a pattern of
            ' 6 included filters is skipped even though it matches.
            If FilterMatch(Selected, FilterOptions) And filterCount >= minFilters.Value And _
                filterCount <= maxFilters.Value Then
                '
                ' This combination will be included in the OWLS test set
                '
                mlrPointer = sIndex
                MLRFast = True
                ' numTumbles = 0 makes the regression loop in DoOwlsMLR run once, for r = 0 only.
                numTumbles = 0
                totalMLRs = 1
                mNumFilters = 0
                ' mNumFilters counts over all wavelengths and temperatures, while filterCount
                ' above counts only the first numWavelengths + 2 entries.
                For i = 1 To numWavelengths + numTemps
                    If FilterOptions(i) Then mNumFilters = mNumFilters + 1
                Next
                '
                ' Return if there are no filters selected
                '
                If mNumFilters = 0 Then
                    Exit Sub
                End If
                ' m_indeps holds one row of mNumFilters values per sample, laid end to end; the
                ' other arrays hold one entry per sample, and m_coefs holds the intercept plus one
                ' coefficient per filter.
                ReDim m_indeps(SampleFiles(sIndex).numSamples * mNumFilters)

                ReDim m_ids(SampleFiles(sIndex).numSamples)
                ReDim m_yvalues(SampleFiles(sIndex).numSamples)
                ReDim m_coefs(mNumFilters + 1)
                ReDim m_residuals(SampleFiles(sIndex).numSamples)
                Call DoOwlsMLR()
                ' A combination whose fit failed is not ranked.
                If Not mlrSuccess Then Continue While
                ' Both test files are scored with the m_coefs just fitted, so these calls must
                ' follow DoOwlsMLR and precede CompareResults, which reads mlrResults, aResults
                ' and rResults.
                Call CalcOwls(aIndex, aResults)
                Call CalcOwls(rIndex, rResults)
                CompareResults()
            End If
        End While
        ' Runs once, after every combination has been tried, turning the kept slots into owlText.
        PrintResults()

        FormMessage.Hide()
        ' make the results an mdi child of the main form before it is shown, such that it always
        ' is displayed within the boundaries of the main form and also moves with the main form
        FormOWLSResults.MdiParent = FormMain
        FormOWLSResults.Show()
        Me.Close()
    End Sub
    ''' <summary>
    ''' Fits each constituent flagged in ConOptions, setting mCon so LoadData reads that
    ''' constituent's lab values. mlrSuccess ends True only if every flagged constituent loads and
    ''' fits; a failed load also sets mlrCancelled. m_coefs and mlrResults keep the last fit for the
    ''' callers that follow.
    ''' </summary>
    Public Sub DoOwlsMLR()
        Dim r, i As Integer

        mlrSuccess = False

        For i = 1 To 12
            mCon = i
            If Not ConOptions(mCon) Then Continue For

            If Not LoadData() Then
                mlrCancelled = True
                Exit Sub
            End If

            Dim bestIndex As Integer = -1

            mlrCancel = False
            For r = 0 To numTumbles
                ' DoEvents lets the form repaint and handle input during long searches.
                Application.DoEvents()
                ' Any regression or scoring failure returns at once with mlrSuccess still False.
                If Not LinearRegression() Then Exit Sub
                If Not ComputeResults(r) Then Exit Sub
            Next r

        Next
        mlrSuccess = True
    End Sub
    ''' <summary>
    ''' Copies the calibration samples into the regression arrays for constituent mCon. For sample n
    ''' (counted from 0), its selected filter values go to m_indeps(n * mNumFilters) onward,
    ''' wavelengths first in ascending order and then temperatures; m_ids records the 1-based sample
    ''' number and m_yvalues the lab value. Returns False, after a message, when there are not more
    ''' samples than filters.
    ''' </summary>
    Private Function LoadData() As Boolean
        Dim cont As Boolean

        Dim i, j, k As Integer
        Dim s As String

        LoadData = False
        numObserves = 0

        For i = 1 To SampleFiles(sIndex).numSamples     ' loop through all the samples
            ' cont is set True for every sample, so every sample in the file is loaded.
            cont = True             '   top of each sample
            If cont Then
                k = numObserves * mNumFilters         ' now find out where to start putting things
                For j = 1 To numWavelengths + numTemps
                    If FilterOptions(j) Then
                        ' Positions above numWavelengths are temperature channels, and j -
                        ' numWavelengths gives the temperature number; with 10 wavelengths,
                        ' position 12 reads Temp(2).
                        If j > numWavelengths Then
                            m_indeps(k) = SampleFiles(sIndex).SampleArray(i).Temp(j - numWavelengths)
                        Else
                            m_indeps(k) = SampleFiles(sIndex).SampleArray(i).OD(j)
                        End If
                        k = k + 1
                    End If
                Next
                m_ids(numObserves) = i     ' record the absolute address
                m_yvalues(numObserves) = SampleFiles(sIndex).SampleArray(i).Con(mCon)
                numObserves = numObserves + 1        ' bump the number of observations
            Else
                If Not MLRFast Then
                    totalMLRs = totalMLRs - numTumbles
                End If
            End If
        Next

        ' Example: 5 filters need at least 6 samples; with exactly 5 samples the fit is refused.
        If mNumFilters >= numObserves Then
            MsgBox("There are not enough samples for the analysis.", MsgBoxStyle.Exclamation, "")
        Else
            LoadData = True
        End If
    End Function
    ''' <summary>
    ''' Maps the return code of MLR to a message: 0 is success, 1 out of memory, 2 no unique
    ''' solution, and any other value a general error. Every error returns False so DoOwlsMLR stops.
    ''' </summary>
    Private Function LinearRegression() As Boolean
        Select Case MLR(m_indeps, numObserves, mNumFilters, m_yvalues, m_coefs)
            Case 0
                ' Success
                LinearRegression = True
            Case 1
                ' Out of Memory
                MsgBox("The MLR ran out of memory.", MsgBoxStyle.Exclamation, "Error")
                Return False
            Case 2
                ' No unique solution
                MsgBox("No unique solution exists.", MsgBoxStyle.Exclamation, "Error")
                Return False
            Case Else
                MsgBox("There was an error running the MLR.", MsgBoxStyle.Exclamation, "Error")
                Return False
        End Select
    End Function
    ''' <summary>
    ''' Scores the current fit on the calibration samples into mlrResults: lab minimum and maximum,
    ''' per-sample predictions, SE, correlation and FM. Needs at least two observations, otherwise
    ''' it returns False.
    ''' </summary>
    Private Function ComputeResults(ByVal t As Integer) As Boolean
        Dim c, i, j, k As Integer
        Dim p, s, v As Double
        Dim rangema, rangem, range As Double
        Dim totalabs, totalmean, sumofsquares As Double
        Dim avgabs, avgmean, sumsquares As Double
        Dim dof As Integer
        ComputeResults = False

        If numObserves < 2 Then Exit Function
        ' Minimum and maximum start from the first lab value so the loop only has to narrow them.
        rangem = m_yvalues(0)
        rangema = m_yvalues(0)

        sumofsquares = 0
        totalabs = 0
        sumsquares = 0
        totalmean = 0
        '
        ' CALCULATE THE TRUE VALUE MINIMUM, MAXIMUM AND RANGE AS WELL AS THE
        ' MEAN OF THE TRUE VALUES
        '
        For i = 0 To numObserves - 1
            If rangem > m_yvalues(i) Then rangem = m_yvalues(i)
            If rangema < m_yvalues(i) Then rangema = m_yvalues(i)
            totalmean = totalmean + m_yvalues(i)            ' K'm
            sumofsquares = sumofsquares + m_yvalues(i) * m_yvalues(i)           ' stdev+Ave^2
        Next i
        range = rangema - rangem       ' range
        totalmean = totalmean / numObserves         ' Average K'
        '
        ' CALCULATE THE SIGMA(K'i)2
        '
        sumsquares = sumofsquares - numObserves * totalmean * totalmean
        sumsquares = sumsquares / (numObserves - 1)
        sumsquares = Math.Abs(sumsquares)
        If sumsquares > 0 Then sumsquares = Math.Sqrt(sumsquares)
        '
        ' SET THE TRUTH FILE INFORMATION
        '
        mlrResults.tMin = rangem
        mlrResults.tMax = rangema
        mlrResults.numSamples = numObserves
        ' The result arrays are used from index 1 (i + 1 below), so each is sized to numObserves.
        ReDim mlrResults.id(numObserves)
        ReDim mlrResults.pred(numObserves)
        ReDim mlrResults.lab(numObserves)
        ReDim mlrResults.sigma2(numObserves)
        '
        ' FILL IN THE PREDICTION AND ABSOLUTE ERROR ARRAYS
        '
        For i = 0 To numObserves - 1
            ' Prediction is the intercept m_coefs(0) plus each coefficient times the matching
            ' value in that sample's row of m_indeps. Example: coefficients 1, 2, 3 and row 4, 5
            ' give 1 + 8 + 15 = 24.
            p = m_coefs(0)
            j = i * mNumFilters
            For k = 1 To mNumFilters
                p = p + m_coefs(k) * m_indeps(j + (k - 1))
            Next k
            m_residuals(i) = m_yvalues(i) - p
            mlrResults.pred(i + 1) = p
            mlrResults.lab(i + 1) = m_yvalues(i)
            mlrResults.id(i + 1) = CInt(m_ids(i))
        Next i
        '
        ' CALCULATE THE RESULTS
        '
        v = 0
        s = 0
        mlrResults.tSD = 0
        mlrResults.tCorr = 0
        mlrResults.tFM = 0
        ' v is the residual sum of squares and s the total sum of squares about the lab mean.
        For i = 0 To numObserves - 1
            v = v + m_residuals(i) * m_residuals(i)
            s = s + (m_yvalues(i) - totalmean) * (m_yvalues(i) - totalmean)
        Next
        ' The divisor is samples minus filters, with no separate term for the intercept. Example:
        ' 12 samples, 3 filters and v = 18 give sqrt(18 / 9), about 1.414. If c or v / c is not
        ' positive, tSD stays 0.
        c = numObserves - mNumFilters       ' THE degree OF FREEDOM
        If c > 0 Then
            If (v / c) > 0 Then mlrResults.tSD = Math.Sqrt(v / c)
        End If
        ' Correlation is sqrt(1 - v / s). When all lab values are equal, s is 0, so v / s is
        ' infinite or NaN, the test fails and tCorr stays 0.
        If (1 - v / s) > 0 Then mlrResults.tCorr = Math.Sqrt(1 - v / s)
        ' FM is the lab range over twice the SE; a range of 10 to 20 with SE 0.5 gives 10. A zero
        ' SE leaves FM at 0.
        If mlrResults.tSD > 0 Then mlrResults.tFM = (mlrResults.tMax - mlrResults.tMin) / (2 * mlrResults.tSD)
        Return True
    End Function

    ''' <summary>
    ''' Applies the fitted coefficients to every sample of the file at thisIndex and compares the
    ''' estimates with that file's lab values for the selected constituent, letting Analyze fill
    ''' results. ccount walks m_coefs in the order LoadData built each row, selected wavelengths
    ''' first and then selected temperatures; changing that order would pair coefficients with the
    ''' wrong filters. Index 0 of both arrays stays zero, and samples occupy 1 to numSamples.
    ''' </summary>
    Private Sub CalcOwls(ByVal thisIndex As Integer, ByRef results As Stats)
        Dim estCon(0 To SampleFiles(FileManager(thisIndex).sIndex).numSamples) As Double
        Dim trueCon(0 To SampleFiles(FileManager(thisIndex).sIndex).numSamples) As Double
        Dim i, j, ccount As Integer

        For i = 1 To SampleFiles(FileManager(thisIndex).sIndex).numSamples
            ccount = 1
            estCon(i) = m_coefs(0)

            For j = 1 To numWavelengths
                If ModMLR.FilterOptions(j) Then
                    estCon(i) += m_coefs(ccount) * SampleFiles(FileManager(thisIndex).sIndex).SampleArray(i).OD(j)
                    ccount += 1
                End If
            Next


            For j = 1 To numTemps
                If ModMLR.FilterOptions(numWavelengths + j) Then
                    estCon(i) += m_coefs(ccount) * SampleFiles(FileManager(thisIndex).sIndex).SampleArray(i).Temp(j)
                    ccount += 1
                End If
            Next

            trueCon(i) = SampleFiles(FileManager(thisIndex).sIndex).SampleArray(i).Con(cmbCons.SelectedIndex + 1)
            ' Debug trace of each estimate against its lab value.
            Debug.WriteLine(cmbCons.SelectedIndex & ":    " & estCon(i) & "  < - >  " & trueCon(i))
        Next


        Analyze(trueCon, estCon, results)
        Debug.WriteLine("The ebias is : " & results.Ebias & "   Range : " & results.Xmax - results.Xmin & _
                        "  or  " & results.Ymax - results.Ymin)

    End Sub
    ''' <summary>
    ''' Checks a filter pattern b against the states a: it fails as soon as a filter marked 0 is
    ''' included or a filter marked 2 is left out, and state 1 accepts either. Example: states 1, 2,
    ''' 0 match True, True, False but not True, False, False. Only the first numWavelengths + 2
    ''' positions are checked.
    ''' </summary>
    Function FilterMatch(ByVal a, ByVal b) As Boolean
        FilterMatch = False
        For i = 1 To numWavelengths + 2
            If (b(i) = True And a(i) = 0) Or (b(i) = False And a(i) = 2) Then
                Exit Function
            End If
        Next
        FilterMatch = True
    End Function
    ''' <summary>
    ''' Counts True entries in the first numWavelengths + 2 positions; the result is returned as
    ''' Object and compared numerically by the caller.
    ''' </summary>
    Function GetCount(a) As Object
        GetCount = 0
        For i = 1 To numWavelengths + 2
            If a(i) = True Then GetCount = GetCount + 1
        Next
    End Function
    ''' <summary>
    ''' Lets the user pick the accuracy file; the path is stored only if the chosen file exists, and
    ''' a cancelled dialog leaves the box as it was.
    ''' </summary>
    Private Sub btnPred_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPred.Click
        With Me.OpenFileDialog

            .AddExtension = True
            .FileName = ""
            .Filter = "Optical Data Files (*.zod)|*.zod"
            .FilterIndex = 1
            .InitialDirectory = ModGlobals.SaveDirectory
            .Multiselect = False ' Only one file can be opened
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                If Not System.IO.File.Exists(.FileName) Then
                    ' Error! invalid file path selected.
                    MsgBox("File not found.", MsgBoxStyle.Critical, "Error")
                    Exit Sub
                Else
                    txtPredFile.Text = .FileName
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Same as btnPred_Click, for the repeats file.
    ''' </summary>
    Private Sub btnRep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRep.Click
        With Me.OpenFileDialog
            .AddExtension = True
            .FileName = ""
            .Filter = "Optical Data Files (*.zod)|*.zod"
            .FilterIndex = 1
            .InitialDirectory = ModGlobals.SaveDirectory
            .Multiselect = False ' Only one file can be opened
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                If Not System.IO.File.Exists(.FileName) Then
                    ' Error! invalid file path selected.
                    MsgBox("File not found.", MsgBoxStyle.Critical, "Error")
                    Exit Sub
                Else
                    txtRepeatFile.Text = .FileName
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Each category keeps ten slots per filter count, indexed by mNumFilters. It finds the slot
    ''' with the largest stored score and replaces it only if the new score is lower, so the ten
    ''' lowest seen so far survive in no particular order. A replaced slot gets the full set of
    ''' calibration, accuracy and repeats figures so the report can print them together.
    ''' </summary>
    Private Sub CompareResults()
        '
        ' compares the current owlsResults with the best results for
        ' each filter combination
        Dim bestf As Double
        Dim bestfi As Integer
        Dim i, j As Integer

        '
        ' COMPARE THE CALIBRATION
        '
        i = mNumFilters
        ' bestf starts at -1 so any slot with a nonnegative score is a candidate, and ties keep
        ' the earlier slot. Example: SE values 0.5, 0.8, 999.999, 999.999 pick slot 3, and a new
        ' SE of 0.7 replaces it; once all ten hold 0.5 to 0.9, only a new SE below 0.9 gets in.
        bestf = -1
        bestfi = 0
        For j = 1 To 10                         ' COMPARE THE 10 LOWEST CALIBRATION'S
            If owlResults(oCAL, j, i).tSD > bestf Then
                bestfi = j
                bestf = owlResults(oCAL, j, i).tSD
            End If
        Next
        If mlrResults.tSD < owlResults(oCAL, bestfi, i).tSD Then        ' IF WE HAVE A BETTER CALIBRATION
            '
            ' SAVE ALL THE NEEDED RESULTS
            '
            owlResults(oCAL, bestfi, i).tSD = mlrResults.tSD
            owlResults(oCAL, bestfi, i).tCorr = mlrResults.tCorr
            owlResults(oCAL, bestfi, i).tFM = mlrResults.tFM
            For j = 1 To numWavelengths + numTemps
                owlResults(oCAL, bestfi, i).Filters(j) = FilterOptions(j)
            Next
            aStats(oCAL, bestfi, i).Bias = aResults.Bias
            aStats(oCAL, bestfi, i).Slope = aResults.Slope
            aStats(oCAL, bestfi, i).Ebias = aResults.Ebias
            aStats(oCAL, bestfi, i).Correlation = aResults.Correlation
            rStats(oCAL, bestfi, i).Ebias = rResults.Ebias
            rStats(oCAL, bestfi, i).Ymax = rResults.Ymax
            rStats(oCAL, bestfi, i).Ymin = rResults.Ymin
        End If

        '
        ' COMPARE THE ACCURACY
        '
        bestf = -1
        bestfi = 0
        For j = 1 To 10                         ' COMPARE THE 10 LOWEST ACCURACY'S
            If aStats(oACC, j, i).Ebias > bestf Then
                bestfi = j
                bestf = aStats(oACC, j, i).Ebias
            End If
        Next
        If aResults.Ebias < aStats(oACC, bestfi, i).Ebias Then        ' IF WE HAVE A BETTER ACCURACY
            '
            ' SAVE ALL THE NEEDED RESULTS
            '
            owlResults(oACC, bestfi, i).tSD = mlrResults.tSD
            owlResults(oACC, bestfi, i).tCorr = mlrResults.tCorr
            owlResults(oACC, bestfi, i).tFM = mlrResults.tFM
            For j = 1 To numWavelengths + numTemps
                owlResults(oACC, bestfi, i).Filters(j) = FilterOptions(j)
            Next
            aStats(oACC, bestfi, i).Bias = aResults.Bias
            aStats(oACC, bestfi, i).Slope = aResults.Slope
            aStats(oACC, bestfi, i).Ebias = aResults.Ebias
            aStats(oACC, bestfi, i).Correlation = aResults.Correlation
            rStats(oACC, bestfi, i).Ebias = rResults.Ebias
            rStats(oACC, bestfi, i).Ymax = rResults.Ymax
            rStats(oACC, bestfi, i).Ymin = rResults.Ymin
        End If
        '
        ' COMPARE THE REPEATS
        '
        bestf = -1
        bestfi = 0
        For j = 1 To 10                         ' COMPARE THE 10 LOWEST REPEATS
            If rStats(oREP, j, i).Ebias > bestf Then
                bestfi = j
                bestf = rStats(oREP, j, i).Ebias
            End If
        Next
        If rResults.Ebias < rStats(oREP, bestfi, i).Ebias Then        ' IF WE HAVE A BETTER REPEATS
            '
            ' SAVE ALL THE NEEDED RESULTS
            '
            owlResults(oREP, bestfi, i).tSD = mlrResults.tSD
            owlResults(oREP, bestfi, i).tCorr = mlrResults.tCorr
            owlResults(oREP, bestfi, i).tFM = mlrResults.tFM
            For j = 1 To numWavelengths + numTemps
                owlResults(oREP, bestfi, i).Filters(j) = FilterOptions(j)
            Next
            aStats(oREP, bestfi, i).Bias = aResults.Bias
            aStats(oREP, bestfi, i).Slope = aResults.Slope
            aStats(oREP, bestfi, i).Ebias = aResults.Ebias
            aStats(oREP, bestfi, i).Correlation = aResults.Correlation
            rStats(oREP, bestfi, i).Ebias = rResults.Ebias
            rStats(oREP, bestfi, i).Ymax = rResults.Ymax
            rStats(oREP, bestfi, i).Ymin = rResults.Ymin
        End If

    End Sub

    ''' <summary>
    ''' Builds owlText in three sections, one per category, and within each one block per filter
    ''' count from the lower to the upper spin box value. Each block lists its kept slots in
    ''' ascending order from SortResults and prints the 1-based numbers of the filters used plus all
    ''' three sets of figures.
    ''' </summary>
    Private Sub PrintResults()
        Dim bestFilterindex(0 To 12) As Integer
        Dim i, j, k As Integer


        owlText = "Veldevex Optimum Wavelengtch Search" & vbCrLf & vbCrLf
        owlText = owlText & "Calibration File: " & txtDataFile.Text & vbCrLf
        owlText = owlText & "Accuracy File" & txtPredFile.Text & vbCrLf
        owlText = owlText & "Repeats File" & txtRepeatFile.Text & vbCrLf
        owlText = owlText & vbCrLf


        owlText = owlText & "Constituent to Analyze: " & cmbCons.SelectedIndex + 1 & vbCrLf
        owlText = owlText & vbCrLf & vbCrLf & vbCrLf
        '
        ' First print the top 10 (calibration) for each filter length
        '
        owlText &= " ------ BEST CALIBRATION RESULTS ------" & vbCrLf
        owlText &= vbCrLf
        For k = minFilters.Value To maxFilters.Value
            owlText = owlText & "Best " & k & " Filter Calibration Results:" & vbCrLf
            SortResults(oCAL, k, bestFilterindex)      ' sorts the calibration results
            For j = 1 To 10
                ' An SE below 900 marks a slot that CompareResults has filled; sentinel slots are
                ' skipped.
                If owlResults(oCAL, bestFilterindex(j), k).tSD < 900 Then
                    owlText = owlText & " " & k & " Filters: "
                    For i = 1 To numWavelengths + numTemps
                        If owlResults(oCAL, bestFilterindex(j), k).Filters(i) = True Then
                            owlText = owlText & i & " "
                        End If
                    Next
                    owlText = owlText & vbCrLf
                    owlText = owlText & "CALIBRATION   SE: " & FormatNumber(owlResults(oCAL, bestFilterindex(j), k).tSD, 4) & _
                        "   CORR: " & FormatNumber(owlResults(oCAL, bestFilterindex(j), k).tCorr, 4) & _
                        "   FM: " & FormatNumber(owlResults(oCAL, bestFilterindex(j), k).tFM, 4) & vbCrLf
                    owlText = owlText & "ACCURACY   SEBC: " & FormatNumber(aStats(oCAL, bestFilterindex(j), k).Ebias, 4) & _
                        "   CORR: " & FormatNumber(aStats(oCAL, bestFilterindex(j), k).Correlation, 4) & _
                        "   SL: " & FormatNumber(aStats(oCAL, bestFilterindex(j), k).Slope, 4) & _
                        "   BI: " & FormatNumber(aStats(oCAL, bestFilterindex(j), k).Bias, 4) & vbCrLf
                    owlText = owlText & "REPEATS   SE: " & FormatNumber(rStats(oCAL, bestFilterindex(j), k).Ebias, 4) & _
                        "   RANGE: " & FormatNumber(rStats(oCAL, bestFilterindex(j), k).Ymax - rStats(oCAL, bestFilterindex(j), k).Ymin, 4) & vbCrLf
                    owlText = owlText & vbCrLf
                    ' Setting j to 20 ends the loop at the next increment, so for 16 filters only
                    ' the first filled entry is printed.
                    If k = 16 Then j = 20
                End If
            Next
            owlText = owlText & vbCrLf
        Next
        '
        ' NOW DISPLAY THE BEST ACCURACY RESULTS
        '
        owlText &= " ------ BEST ACCURACY RESULTS ------" & vbCrLf
        owlText &= vbCrLf
        For k = minFilters.Value To maxFilters.Value
            owlText = owlText & "Best " & k & " Filter Accuracy Results:" & vbCrLf
            SortResults(oACC, k, bestFilterindex)      ' sorts the accuracy results
            For j = 1 To 10
                ' Here too, a slot counts as filled by the calibration SE stored with it, even
                ' though the ranking is by accuracy.
                If owlResults(oACC, bestFilterindex(j), k).tSD < 900 Then
                    owlText = owlText & " " & k & " Filters: "
                    For i = 1 To numWavelengths + numTemps
                        If owlResults(oACC, bestFilterindex(j), k).Filters(i) = True Then
                            owlText = owlText & i & " "
                        End If
                    Next
                    owlText = owlText & vbCrLf
                    owlText = owlText & "CALIBRATION   SE: " & FormatNumber(owlResults(oACC, bestFilterindex(j), k).tSD, 4) & _
                        "   CORR: " & FormatNumber(owlResults(oACC, bestFilterindex(j), k).tCorr, 4) & _
                        "   FM: " & FormatNumber(owlResults(oACC, bestFilterindex(j), k).tFM, 4) & vbCrLf
                    owlText = owlText & "ACCURACY   SEBC: " & FormatNumber(aStats(oACC, bestFilterindex(j), k).Ebias, 4) & _
                        "   CORR: " & FormatNumber(aStats(oACC, bestFilterindex(j), k).Correlation, 4) & _
                        "   SL: " & FormatNumber(aStats(oACC, bestFilterindex(j), k).Slope, 4) & _
                        "   BI: " & FormatNumber(aStats(oACC, bestFilterindex(j), k).Bias, 4) & vbCrLf
                    owlText = owlText & "REPEATS   SE: " & FormatNumber(rStats(oACC, bestFilterindex(j), k).Ebias, 4) & _
                        "   RANGE: " & FormatNumber(rStats(oACC, bestFilterindex(j), k).Ymax - rStats(oACC, bestFilterindex(j), k).Ymin, 4) & vbCrLf
                    owlText = owlText & vbCrLf
                    If k = 16 Then j = 20
                End If
            Next
            owlText = owlText & vbCrLf
        Next
        '
        ' NOW DISPLAY THE BEST REPEATS RESULTS
        '
        owlText &= " ------ BEST REPEATS RESULTS ------" & vbCrLf
        owlText &= vbCrLf
        For k = minFilters.Value To maxFilters.Value
            owlText = owlText & "Best " & k & " Filter Repeats Results:" & vbCrLf
            SortResults(oREP, k, bestFilterindex)      ' sorts the repeats results
            For j = 1 To 10
                ' Same fill test and single-entry rule for 16 filters as the sections above.
                If owlResults(oREP, bestFilterindex(j), k).tSD < 900 Then
                    owlText = owlText & " " & k & " Filters: "
                    For i = 1 To numWavelengths + numTemps
                        If owlResults(oREP, bestFilterindex(j), k).Filters(i) = True Then
                            owlText = owlText & i & " "
                        End If
                    Next
                    owlText = owlText & vbCrLf
                    owlText = owlText & "CALIBRATION   SE: " & FormatNumber(owlResults(oREP, bestFilterindex(j), k).tSD, 4) & _
                        "   CORR: " & FormatNumber(owlResults(oREP, bestFilterindex(j), k).tCorr, 4) & _
                        "   FM: " & FormatNumber(owlResults(oREP, bestFilterindex(j), k).tFM, 4) & vbCrLf
                    owlText = owlText & "ACCURACY   SEBC: " & FormatNumber(aStats(oREP, bestFilterindex(j), k).Ebias, 4) & _
                        "   CORR: " & FormatNumber(aStats(oREP, bestFilterindex(j), k).Correlation, 4) & _
                        "   SL: " & FormatNumber(aStats(oREP, bestFilterindex(j), k).Slope, 4) & _
                        "   BI: " & FormatNumber(aStats(oREP, bestFilterindex(j), k).Bias, 4) & vbCrLf
                    owlText = owlText & "REPEATS   SE: " & FormatNumber(rStats(oREP, bestFilterindex(j), k).Ebias, 4) & _
                        "   RANGE: " & FormatNumber(rStats(oREP, bestFilterindex(j), k).Ymax - rStats(oREP, bestFilterindex(j), k).Ymin, 4) & vbCrLf
                    owlText = owlText & vbCrLf
                    If k = 16 Then j = 20
                End If
            Next
            owlText = owlText & vbCrLf
        Next
    End Sub

    ''' <summary>
    ''' Selection sort of the ten slot numbers for one category and filter count: each pass picks
    ''' the unpicked slot with the smallest score and writes it to sort(1) through sort(10). The
    ''' array is passed ByVal, but an array is a reference type, so the caller's array receives the
    ''' order. Example: calibration SEs 0.9, 0.3, 0.5 in slots 1 to 3 with the rest at 999.999 give
    ''' 2, 3, 1, 4, 5 and so on.
    ''' </summary>
    Private Sub SortResults(ByVal kind As Integer, ByVal num As Integer, ByVal sort As Integer())
        Dim i, j, best As Integer
        Dim bestnum As Double
        Dim picked(0 To 12) As Boolean

        bestnum = 999.999
        best = 1

        Select Case kind
            ' CALIBRATION
            Case oCAL
                For i = 1 To 10
                    picked(i) = False
                Next
                For j = 1 To 10
                    ' Starting from Double.MaxValue lets any stored score, including the 999.999
                    ' sentinel, be chosen.
                    bestnum = Double.MaxValue
                    best = 1
                    For i = 1 To 10
                        If owlResults(oCAL, i, num).tSD < bestnum And (Not picked(i)) Then
                            best = i
                            bestnum = owlResults(oCAL, i, num).tSD
                        End If
                    Next
                    sort(j) = best
                    picked(best) = True
                Next
                ' ACCURACY
            Case oACC
                For i = 1 To 10
                    picked(i) = False
                Next
                For j = 1 To 10
                    bestnum = Double.MaxValue
                    best = 1
                    For i = 1 To 10
                        If aStats(oACC, i, num).Ebias < bestnum And (Not picked(i)) Then
                            best = i
                            bestnum = aStats(oACC, i, num).Ebias
                        End If
                    Next
                    sort(j) = best
                    picked(best) = True
                Next
                ' REPEATS
            Case oREP
                For i = 1 To 10
                    picked(i) = False
                Next
                For j = 1 To 10
                    bestnum = Double.MaxValue
                    best = 1
                    For i = 1 To 10
                        If rStats(oREP, i, num).Ebias < bestnum And (Not picked(i)) Then
                            best = i
                            bestnum = rStats(oREP, i, num).Ebias
                        End If
                    Next
                    sort(j) = best
                    picked(best) = True
                Next
        End Select


    End Sub
    ''' <summary>
    ''' Loads a tab-separated optical data file into the sample slot of FileManager(fileIndex). The
    ''' first line must have exactly ODFileSize() fields, otherwise the function returns False
    ''' without a message. Lines, including that first one, go to PasteSample until end of file or
    ''' until it refuses a line. On success the entry is marked not dirty and given the path.
    ''' </summary>
    Private Function OwlsOpen(ByVal fileIndex As Integer, ByVal filename As String) As Boolean
        Dim buffer As String
        Dim i As Integer
        Dim mytFile As StreamReader
        Dim words As String()
        OwlsOpen = False


        ' A missing file hides and closes this form after the message, so the search cannot
        ' continue.
        If Not System.IO.File.Exists(filename) Then
            ' Error! invalid file path selected.
            Me.Hide()
            MsgBox("File not found.", MsgBoxStyle.Critical, "Error")
            Me.Close()
        Else
            words = filename.Split(IO.Path.DirectorySeparatorChar)
            ' The form caption becomes the file name, the last segment of the path.
            Text = words(UBound(words))

            mytFile = New StreamReader(filename)
            buffer = mytFile.ReadLine
            '
            ' count the number of tabs
            '
            words = buffer.Split(vbTab)
            ' UBound is the field count minus one, so a line with 8 tabs passes only when
            ' ODFileSize() returns 9.
            If UBound(words) <> ODFileSize() - 1 Then
                mytFile.Close()
                Exit Function
            End If

            ' ReadLine returns Nothing at end of file, which ends the loop.
            While Not buffer Is Nothing
                If Not PasteSample(buffer, FileManager(fileIndex).sIndex) Then Exit While
                buffer = mytFile.ReadLine
            End While

            mytFile.Close()
            mytFile.Dispose()

            FileManager(fileIndex).Dirty = False
            FileManager(fileIndex).Name = filename

            OwlsOpen = True
        End If

    End Function


End Class
