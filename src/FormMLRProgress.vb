Public Class FormMLRProgress
    Dim sIndex As Integer
    ''' <summary>
    ''' Only sets flags; the loops see them at their next Application.DoEvents check, so the current
    ''' regression finishes first.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        mlrCancelled = True
        mlrSuccess = False
    End Sub

    ''' <summary>
    ''' All the work runs on the UI thread once the dialog is shown (under Mono a dialog does not
    ''' appear until its Load returns), so it paints while DoMLR works. totalMLRs must exist
    ''' before LoadData adjusts it.
    ''' </summary>
    Private Sub FormMLRProgress_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        sIndex = FileManager(mlrPointer).sIndex
        Debug.WriteLine("Starting MLR:")
        InitDialog()
        Debug.WriteLine("   Initilized Dialog")
        ComputeTotalMLRs()
        Debug.WriteLine("   Computed number of MLRS: " & totalMLRs)
        SetupResults()
        Debug.WriteLine("   Setup Results")
        AllocMemory()
        Debug.WriteLine("   Allocated Memory")
        Me.Show()
        Debug.WriteLine("   Starting the MLR")
        DoMLR()
        Debug.WriteLine("   Finished the MLR")
        Return
    End Sub

    ''' <summary>
    ''' Slot i of cResults(mCon).tr holds the fit after i removals; its tumbleID is the sample
    ''' number removed just before it, -1 for the full fit.
    ''' </summary>
    Public Sub DoMLR()
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        ' DoMLR does a MLR for 1 constituent - called from CONOPT.FRM using both the
        ' Peleg Option and the Modified Peleg to find the best MLR.
        ' Peleg tumbles one at a time to find the best Fit
        ' Modified Peleg tumbles the batch finding the best R2
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        Dim con, i As Integer
        mlrSuccess = False
        For con = 1 To 12

            mCon = con
            Debug.WriteLine("      MLR for CON " & mCon & "   Option set to " & ConOptions(mCon))
            If ConOptions(mCon) = False Then  ' No need to Analyze
                Continue For
            End If

            lblCon.Text = "Constituent : " & mCon
            ' False means the user cancelled a question or there were too few samples; both close
            ' the dialog with mlrSuccess False.
            If LoadData() = False Then  'No need for analyze this saves the in memory data
                mlrCancelled = True
                GoTo CloseDialog
            End If
            Dim TumbleID As Integer = -1
            mlrCancel = False
            ' numTumbles + 1 fits per constituent; no removal follows the last one.
            For i = 0 To numTumbles  'Tumbleone removes 1 at a time
                'while the message queues are not empty
                ' get them off the queue and process them
                Application.DoEvents()
                If mlrCancelled = True Then
                    Exit For
                End If
                cResults(mCon).tr(i).tumbleID = TumbleID
                lblTask.Text = "Reducing"
                'Perform the Linear Regression

                If (LinearRegression() = False) Then
                    GoTo CloseDialog
                End If
                'Compute the fit statistics for this MLR
                If (ComputeResults(i) = False) Then
                    GoTo CloseDialog
                End If
                'Write MLR data to KS FILE
                PrintKsFile(i)

                If i < numTumbles Then
                    TumbleID = TumbleOne(i)
                    ' Every LinearRegression call advances currentMLR, including those inside
                    ' a full-mode TumbleOne; there one step is taken back here.
                    If MLRFast = False Then currentMLR -= 1  ' Decrement this extra MLR we did
                    ' Negative means a cancel or a failed regression inside TumbleOne.
                    If TumbleID < 0 Then
                        GoTo CloseDialog
                    End If
                End If
            Next
            If mlrCancelled = True Then
                GoTo CloseDialog
            End If
        Next
        mlrSuccess = True
CloseDialog:
        Me.Close()
    End Sub
    Private Sub InitDialog()
        barPercent.Value = 0
        barPercent.Maximum = 100
        lblTumbles.Text = ""
        lblTask.Text = "Initializing"
        Dim dirs As String() = FileManager(mlrPointer).Name.Split(IO.Path.DirectorySeparatorChar)
        ' Keeps the last path segment; a name with no separator is shown whole.
        lblFileName.Text = dirs(UBound(dirs))
        lblCon.Text = ""
        lblSE.Text = ""
        lblCorr.Text = ""
        lblFM.Text = ""
        totalMLRs = 0
    End Sub

    Private Sub ComputeTotalMLRs()
        Dim MLRsPerTum As Integer
        Dim numEff As Integer
        Dim tum As Integer  'Tum of 1 is the intial MLR 1 & 2 are sample tumbles
        Dim i

        numEff = SampleFiles(sIndex).numSamples
        tum = 0
        MLRsPerTum = 0
        currentMLR = 0
        ' Full mode counts the initial fit plus one fit per remaining sample per tumble: 20
        ' samples and 3 tumbles give 1 + 20 + 19 + 18 = 58, or 116 with two constituents selected.
        If MLRFast = False Then
            totalMLRs = 1
            Do While (tum < numTumbles)
                totalMLRs = totalMLRs + numEff
                numEff = numEff - 1
                tum = tum + 1
            Loop
        Else
            totalMLRs = numTumbles + 1
        End If
        For i = 1 To 12
            If ConOptions(i) = True Then
                MLRsPerTum = MLRsPerTum + 1
            End If
        Next
        totalMLRs = totalMLRs * MLRsPerTum
    End Sub

    Private Sub SetupResults()
        '**************************************************************************
        'Resize the con array in the results structure
        '**************************************************************************
        Dim i As Integer
        ' Rebuilt on every load, so earlier results are discarded.
        ReDim cResults(12)
        For i = 1 To 12
            ' 0 to numTumbles for kept fits, numTumbles + 2 for TumbleOne's scratch fits.
            ReDim cResults(i).tr(numTumbles + 2)
            cResults(i).reduced = False
            If ConOptions(i) = True Then
                cResults(i).reduced = True
            End If

        Next
    End Sub
    Private Function AllocMemory() As Boolean
        '************************************************************************
        ' Dimension the Arrays to be used for the multiple linear regression
        '  m_indeps(),m_ids(), m_yvalues(), m_coefs(), m_residys() this will save a lot of redim
        ' Arrays and allow easier rmRow functions
        '***********************************************************************
        Dim filters As Integer
        AllocMemory = False

        mNumFilters = 0  'Now count the filters
        ' Wavelength filters come first, then temperatures; LoadData and PrintKsFile rely on the
        ' same order.
        For filters = 1 To (numWavelengths + numTemps)
            If FilterOptions(filters) = True Then
                mNumFilters += 1
            End If
        Next

        ' With no filter selected the arrays are not allocated and False is returned.
        If mNumFilters = 0 Then
            Exit Function
        End If
        ' Sized for every sample so exclusions and RemoveSample swaps never need a ReDim.
        ReDim m_indeps(SampleFiles(sIndex).numSamples * mNumFilters)
        ReDim m_ids(SampleFiles(sIndex).numSamples)
        ReDim m_yvalues(SampleFiles(sIndex).numSamples)
        ReDim m_coefs(mNumFilters + 1)
        ReDim m_residuals(SampleFiles(sIndex).numSamples)
        AllocMemory = True
    End Function

    Private Function LoadData() As Boolean

        '==========================================================================================
        ' This subroutine loads the data into the Linear Regression Method's arrays.
        '==========================================================================================
        Dim sampleNumber As Integer
        Dim indepIndex As Integer
        Dim i As Integer
        Dim noCon As Boolean
        Dim result As MsgBoxResult
        LoadData = False

        lblTask.Text = "Loading Data"
        numObserves = 0
        ' Leaves slot 0 unused so exclusions recorded below start at index 1.
        ReDim cResults(mCon).ZeroCon(0)
        Debug.WriteLine("Loading Data for con " & mCon & " to the MLR.  Number of samples:" & SampleFiles(sIndex).numSamples)
        For sampleNumber = 1 To SampleFiles(sIndex).numSamples
            ' noCon ends True for a sample that goes into the regression; sample numbers in IDList
            ' from index 1 up are kept out.
            noCon = True
            For i = 1 To UBound(IDList)
                If IDList(i) = sampleNumber Then
                    noCon = False
                End If
            Next

            ' Asked per constituent, only for samples not already kept out. Yes excludes and
            ' records the sample, No keeps the zero value, Cancel aborts the load.
            If (SampleFiles(sIndex).SampleArray(sampleNumber).Con(mCon) = 0.0# And noCon = True) Then
                Debug.WriteLine("No con for Sample " & SampleFiles(sIndex).SampleArray(sampleNumber).ID)
                Debug.WriteLine("     sIndex =  " & sIndex & "     Con" & mCon & " = " & SampleFiles(sIndex).SampleArray(sampleNumber).Con(mCon))

                result = MsgBox("Sample " + SampleFiles(sIndex).SampleArray(sampleNumber).ID + _
                 " has a constituent value of 0. Do you wish to" + vbCrLf + "exclude this sample?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.ApplicationModal + MsgBoxStyle.Question, "Question")
                If (result = MsgBoxResult.Yes) Then
                    noCon = False

                    'add sample number to conresults.ZeroCon, to flag in report later on.
                    ReDim Preserve cResults(mCon).ZeroCon(UBound(cResults(mCon).ZeroCon) + 1)
                    cResults(mCon).ZeroCon(UBound(cResults(mCon).ZeroCon)) = sampleNumber

                ElseIf (result = MsgBoxResult.No) Then
                    noCon = True
                Else
                    Exit Function
                End If

            End If

            If noCon = True Then
                ' Observation k starts at k * mNumFilters, the layout RemoveSample and
                ' ComputeResults assume.
                indepIndex = numObserves * mNumFilters
                For i = 1 To (numWavelengths + numTemps)
                    If FilterOptions(i) = True Then
                        ' Indexes past numWavelengths are temperatures: numWavelengths + 2 reads
                        ' Temp(2).
                        If (i > numWavelengths) Then
                            m_indeps(indepIndex) = SampleFiles(sIndex).SampleArray(sampleNumber).Temp(i - numWavelengths)
                        Else
                            m_indeps(indepIndex) = SampleFiles(sIndex).SampleArray(sampleNumber).OD(i)
                        End If
                        indepIndex += 1
                    End If
                Next
                m_ids(numObserves) = CDbl(sampleNumber)
                m_yvalues(numObserves) = SampleFiles(sIndex).SampleArray(sampleNumber).Con(mCon)
                numObserves += 1
            ElseIf MLRFast = False Then
                ' An excluded sample is one fewer candidate in each of numTumbles tumbles, so the
                ' full-mode total drops by numTumbles.
                totalMLRs = totalMLRs - numTumbles
            End If
        Next sampleNumber

        ' Needs more observations than filters: 4 filters need at least 5 samples.
        If (mNumFilters >= numObserves) Then
            MsgBox("There are not enough samples for the analysis.", MsgBoxStyle.Exclamation, "")
            Exit Function
        End If

        LoadData = True
        Return LoadData
    End Function
    Private Function LinearRegression() As Boolean

        '**************************************************************************
        '* LinearRegression is the routine that interfaces with the MLR dll to 
        '* solve a set of constantants.
        '* N and p are dimensions of matrices
        '**************************************************************************

        Select Case MLR(m_indeps, numObserves, mNumFilters, m_yvalues, m_coefs)
            Case 0
                LinearRegression = True
            Case 1
                MsgBox("The MLR ran out of memory.", MsgBoxStyle.Exclamation, "Error")
                LinearRegression = False
            Case 2
                MsgBox("No unique solution exists.", MsgBoxStyle.Exclamation, "Error")
                LinearRegression = False
            Case Else
                MsgBox("There was an error running the MLR.", MsgBoxStyle.Exclamation, "Error")
                LinearRegression = False
        End Select

        ' Progress advances even when the regression fails.
        UpdatePercentage()

    End Function
    Private Sub UpdatePercentage()
        currentMLR += 1
        Dim Percent As Double = CDbl(currentMLR) / totalMLRs
        ' currentMLR must not pass totalMLRs: a value over 100 makes ProgressBar throw, and a zero
        ' total makes CInt overflow.
        barPercent.Value = CInt(Percent * 100)
        Application.DoEvents()
    End Sub
    Private Function ComputeResults(ByVal t As Integer) As Boolean

        Dim i, degFree, j As Integer
        Dim b, x, max, min, sum As Double
        Dim SSres, SStocal As Double      ' residual sum of squares and sum of squares raw total  
        Dim index As Integer
        '***************************************************************************************
        ' Compute the Fit Criteria for the non theoretic constituents
        '***************************************************************************************

        ComputeResults = False
        If (numObserves < 2) Then
            Exit Function
        End If
        min = m_yvalues(0)
        max = m_yvalues(0)
        sum = 0.0#
        SStocal = 0.0#
        For i = 0 To numObserves - 1
            If (min > m_yvalues(i)) Then
                min = m_yvalues(i)
            End If
            If (max < m_yvalues(i)) Then
                max = m_yvalues(i)
            End If

            sum = sum + m_yvalues(i)
            SStocal = SStocal + m_yvalues(i) * m_yvalues(i)
        Next i

        x = max - min ' range of concentrations
        ' sum now holds the mean, which the second pass below also uses.
        sum = sum / numObserves
        b = SStocal - numObserves * sum * sum
        b = b / (numObserves - 1)
        b = Math.Abs(b)
        If (b > 0.0#) Then
            b = Math.Sqrt(b)     'std dev of total ys from mean
        End If

        cResults(mCon).tr(t).tMin = min
        cResults(mCon).tr(t).tMax = max
        cResults(mCon).tr(t).numSamples = numObserves 'This Number Will Be Decremented As Samples get rmrow'd
        ' Sized numObserves + 1 and filled from index 1; slot 0 stays empty.
        ReDim cResults(mCon).tr(t).id(numObserves)
        ReDim cResults(mCon).tr(t).pred(numObserves)    ' these are the predicted absorbances 
        ReDim cResults(mCon).tr(t).lab(numObserves)     ' these are the input con
        ReDim cResults(mCon).tr(t).sigma2(numObserves)  ' this holds the sigma

        For i = 0 To numObserves - 1
            ' Prediction is the intercept plus each coefficient times that observation's filter
            ' value.
            x = m_coefs(0)
            index = i * mNumFilters
            For j = 1 To mNumFilters
                x = x + m_coefs(j) * m_indeps(index + j - 1)
            Next j

            'solve points and store in the results arrays structure

            m_residuals(i) = m_yvalues(i) - x
            cResults(mCon).tr(t).pred(i + 1) = x
            cResults(mCon).tr(t).lab(i + 1) = m_yvalues(i)
            cResults(mCon).tr(t).id(i + 1) = CInt(m_ids(i))
        Next i

        SSres = 0.0#  ' sum of squares of the residuals
        ' Reused as the total sum of squares about the mean.
        SStocal = 0.0#

        cResults(mCon).tr(t).tSD = 0.0
        cResults(mCon).tr(t).tCorr = 0.0
        cResults(mCon).tr(t).tFM = 0.0

        For i = 0 To numObserves - 1
            SSres = SSres + m_residuals(i) * m_residuals(i)
            SStocal = SStocal + (m_yvalues(i) - sum) * (m_yvalues(i) - sum)
        Next i

        ' SE = sqrt(SSres / (n - p)): SSres 0.8 with 10 samples and 2 filters gives sqrt(0.1) =
        ' 0.316.
        degFree = numObserves - mNumFilters
        If degFree > 0 Then
            'this value is used in eq (3-7)
            If (SSres / degFree > 0.0#) Then
                cResults(mCon).tr(t).tSD = Math.Sqrt(SSres / degFree)
            End If
        End If
        ' If all y values are equal, SStocal is 0, the division gives infinity or NaN, the test
        ' fails and Corr stays 0.
        If (1.0 - SSres / SStocal > 0.0) Then
            'this value is used in eq (3-6)
            cResults(mCon).tr(t).tCorr = Math.Sqrt(1.0 - SSres / SStocal)
        End If
        'this value is used in eq (3-8)
        If (cResults(mCon).tr(t).tSD > 0.0) Then
            ' FM = range / (2 * SE): range 10 and SE 0.5 give 10. An SE of 0 leaves FM at 0.
            cResults(mCon).tr(t).tFM = (cResults(mCon).tr(t).tMax - cResults(mCon).tr(t).tMin) / (2.0 * cResults(mCon).tr(t).tSD)
        End If

        ComputeResults = True
    End Function

    ''' <summary>
    ''' Removes one sample from the active rows and returns its sample number, or -1 on cancel or a
    ''' failed regression.
    ''' </summary>
    Function TumbleOne(ByVal m_iteration As Integer) As Integer

        '**************************************************************************
        ' TumbleOne starts with the regression array already populated. It will
        ' reduce each complete tumble from #samples to 1 sample, only returning
        ' the sample that created the best FM. The index of the best FM is 
        '**************************************************************************
        Dim index As Integer
        Dim i, re As Integer
        Dim maxDev As Double
        Dim best_SD
        Dim maxDevIndex, SDindex As Integer
        TumbleOne = -1

        '**************************************************************************
        ' re is the result index.  That is the space in the structures for the results
        ' of tumble's and the best tumble result.  That result will be at re. 
        ' The original MLR fit will be at t, while tumble results will be at [1,numtumbles]
        '**************************************************************************
        re = numTumbles + 2

        lblTask.Text = "Tumble " & m_iteration + 1 & " of " & numTumbles

        If MLRFast = True Then

            '****************************************************************
            ' MLRFast runs ONE MLR and then zeros out all the data after the
            ' first sample that was had the largest residual.
            ' thus just 1 extra MLR is run and the array is effectively
            ' reduced to 1 observation. 
            '****************************************************************
            maxDevIndex = 0
            ' Drops the row with the largest absolute residual from the last fit; ties keep the
            ' first. If every residual is 0, row 0 goes and 0 is returned.
            maxDev = 0.0
            For i = 0 To numObserves - 1
                If Math.Abs(m_residuals(i)) > maxDev Then
                    maxDevIndex = i
                    index = CInt(m_ids(i))
                    maxDev = Math.Abs(m_residuals(i))
                End If
            Next

            'get rid of this bad point.
            RemoveSample(maxDevIndex)

        Else

            '****************************************************************
            ' Full Peleg will find the best fit of using all of the observes
            ' but leaving nth one out. It will find the best fit by testing
            ' all of the samples in turn and reducing then MLRing. It will
            ' do this until the st dev does not go down enough.
            '****************************************************************

            best_SD = 999999999
            ' Each candidate is swapped out, refitted into scratch slot re, then swapped back into
            ' its row; slots 0 to numTumbles are untouched.
            For i = 0 To numObserves - 1

                Application.DoEvents()
                If mlrCancelled Then
                    Exit Function
                End If

                RemoveSample(i)
                If LinearRegression() = False Then
                    Exit Function
                End If
                ComputeResults(re)

                ' Strict comparison keeps the first of equal SEs; only improvements are shown.
                If cResults(mCon).tr(re).tSD < best_SD Then
                    best_SD = cResults(mCon).tr(re).tSD
                    ' After RemoveSample the left-out row sits at index numObserves, so its id is
                    ' read there before the count is restored.
                    index = CInt(m_ids(numObserves))
                    PostResults(re)
                End If
                numObserves = numObserves + 1 'Number is artificially high at the moment.
                RemoveSample(i)
                numObserves = numObserves + 1

                If (i + 1) Mod 5 = 0 Then
                    lblTumbles.Text = CStr(i + 1) & " of " & numObserves
                End If
            Next

            ' The chosen sample is found again by its number.
            For SDindex = 0 To numObserves - 1
                If m_ids(SDindex) = index Then
                    Exit For
                End If
            Next
            ' The count drops for good, so the next fit in DoMLR excludes it.
            RemoveSample(SDindex)
        End If
        lblTumbles.Text = ""
        TumbleOne = index
    End Function

    ''' <summary>
    ''' Swaps row index with the last active row instead of shifting, so row order changes. The
    ''' removed row stays just past numObserves, and raising numObserves brings it back. index must
    ''' lie in 0 to numObserves - 1.
    ''' </summary>
    Public Sub RemoveSample(ByVal index As Integer)
        '**************************************************************************
        'This rmrow the data at the point requested in each of the global X & Y
        '(m_indeps() & m_yvalues()) arrays and the id & residuals using a speed func
        '**************************************************************************
        Dim i As Integer
        Dim cutindex, lastindex As Integer
        Dim temp2 As Double
        cutindex = (index * mNumFilters)
        lastindex = (numObserves - 1) * mNumFilters
        For i = 0 To mNumFilters - 1
            temp2 = m_indeps(cutindex)
            m_indeps(cutindex) = m_indeps(lastindex)
            m_indeps(lastindex) = temp2
            cutindex += 1
            lastindex += 1
        Next

        temp2 = m_yvalues(index)
        m_yvalues(index) = m_yvalues(numObserves - 1)
        m_yvalues(numObserves - 1) = temp2

        temp2 = m_residuals(index)
        m_residuals(index) = m_residuals(numObserves - 1)
        m_residuals(numObserves - 1) = temp2

        temp2 = m_ids(index)
        m_ids(index) = m_ids(numObserves - 1)
        m_ids(numObserves - 1) = temp2

        numObserves = numObserves - 1
        Return
    End Sub
    Private Sub PostResults(ByVal t As Integer)
        lblSE.Text = "SE   : " + Format(cResults(mCon).tr(t).tSD, "###0.0000")
        lblCorr.Text = "Corr : " + Format(cResults(mCon).tr(t).tCorr, "###0.0000")
        lblFM.Text = "FM   : " + Format(cResults(mCon).tr(t).tFM, "###0.0000")
        Application.DoEvents()
    End Sub
    Private Sub PrintKsFile(ByVal tum As Integer)

        '******************************************************************************
        ' printKsFile
        ' This routine creates the ks file from the MLR coeficients.
        ' and saves the ksFile in the ConResults structure for later
        ' saving if the user so desires.
        '****************************************************************************** 
        Dim Temp As String
        Dim fileName As String
        Dim i, filterCount As Integer


        ' Fresh elements are 0, so unselected filters keep a coefficient of 0.
        ReDim cResults(mCon).tr(tum).KFile.Ks(numKs)
        '***********************************
        cResults(mCon).tr(tum).KFile.Ks(0) = m_coefs(0)
        ' Coefficients are taken in the same ascending filter order LoadData used to build the
        ' rows.
        filterCount = 1
        For i = 1 To numKs - 1
            If FilterOptions(i) = True Then
                cResults(mCon).tr(tum).KFile.Ks(i) = m_coefs(filterCount)
                filterCount = filterCount + 1
            End If
        Next i

        Temp = FileManager(mlrPointer).Name
        ' .zod in any case is stripped and the path keeps its case: run.zod, con 3, tum 2 gives
        ' run-Con3Tum2.ks1, then -1, -2 and so on if that exists.
        fileName = Replace(Temp, ".ZOD", "", Compare:=CompareMethod.Text) + "-Con" + CStr(mCon) + "Tum" + CStr(tum)
        Temp = ""
        filterCount = 0
        Do While IO.File.Exists(fileName + Temp + ".ks1")
            filterCount = filterCount + 1
            Temp = "-" + CStr(filterCount)
        Loop
        fileName = fileName + Temp + ".ks1"
        cResults(mCon).tr(tum).KFile.FileName = fileName

        'fileName is the file name you want this code to write
        Dim wr As IO.StreamWriter
        Dim K As Integer
        Dim buffer

        ' First line is numKs - 1; five lines per wavelength and per temperature follow before the
        ' coefficients.
        K = numKs - 1               'This one is required on the first line
        buffer = "" & K & vbCrLf    'This is the first line
        For K = 1 To numWavelengths
            buffer = buffer & "1" & vbCrLf
            buffer = buffer & Wavelength(K) & vbCrLf
            buffer = buffer & "0" & vbCrLf
            buffer = buffer & "0" & vbCrLf
            buffer = buffer & "0" & vbCrLf
        Next K
        For K = 1 To numTemps                       ' 6 Ks are made here and no Log used 
            buffer = buffer & "6" & vbCrLf
            buffer = buffer & (Wavelength(numWavelengths) + K) & vbCrLf       ' First variable is base 325, then add 1 thru 6 for each set
            buffer = buffer & "0" & vbCrLf
            buffer = buffer & "0" & vbCrLf
            buffer = buffer & "0" & vbCrLf
        Next K
        ' Following section writes each K on a new line in K file - this is what is done in the real GMS
        For K = 1 To numKs
            ' Four decimals, no leading zero, no grouping: 0.5 is written .5000.
            buffer = buffer & FormatNumber(cResults(mCon).tr(tum).KFile.Ks(K - 1), 4, TriState.False, TriState.False, TriState.False) & vbCrLf
        Next K
        ' Add in 30 zeros
        For K = 1 To 30
            buffer = buffer & "0" & vbCrLf
        Next

        buffer = buffer & "N" & vbCrLf
        ' A file is written for every fit, including those of a run cancelled later.
        wr = New IO.StreamWriter(fileName, False)
        wr.Write(buffer)
        wr.Close()

    End Sub
End Class
