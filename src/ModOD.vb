Module ModOD

    ''' <summary>
    ''' SampleArray is used from index 1. Slot 0 stays empty, and numSamples is the index of the
    ''' last sample.
    ''' </summary>
    Public Structure OneSampleFile
        Dim SampleArray() As Sample
        Dim numSamples As Integer
        Dim inUse As Boolean
    End Structure

    ''' <summary>
    ''' OD, Temp, Con and Pred are filled from index 1: OD up to numWavelengths, Temp up to
    ''' numTemps, Con up to 12 and Pred up to 4.
    ''' </summary>
    Public Structure Sample
        Dim ID As String
        Dim OD() As Double
        Dim Temp() As Double
        Dim Con() As Double
        Dim Pred() As Double
        Dim Lat As Double
        Dim NS As String
        Dim Lon As Double
        Dim EW As String
        Dim SampleTime As String
    End Structure


    Public numWavelengths As Integer    'Points to the highest wavelength number (array position) so not wavelengths.count
    Public numTemps As Integer
    Public numKs As Integer
    Public numDarks As Integer  'Number of temperatures averaged for dark

    Public SampleFiles() As OneSampleFile
    Public Wavelength(40) As Integer
    ''' <summary>
    ''' Reverse lookup from a wavelength in nm to its index in Wavelength and in the OD arrays.
    ''' LoadODSettings only writes the entries for the current model.
    ''' </summary>
    Public WaveNumber(2000) As Integer  'point to array position in arrays, with wavelength as key
    Public cProds101(10) As ModInstrumentSettings.Product101XLUSB
    Public cProds50(10) As ModInstrumentSettings.Product50USB
    Public cProdsAH(10) As ModInstrumentSettings.ProductAccuHarvest
    Public isCollecting As Integer 'which array (index) is being used for sample collection
    Public IDList() As Integer      'Compiled list of sample IDs
    Public IDListPointer As Integer 'Pointer to how many sample IDs are currently in the IDList
    Public IDSearch As String 'For looking through IDList, used in Grid
    Public cPredicting As Integer ' Constituent being predicted; used for Chart
    Public cpProd As String 'Used to inform prediction step which product to use for temp correction
    Public cpAvg As Boolean         'Used to prompt averaging of products
    Public cpResults(4) As Double   'Holds the results (predictions) of spectral data from file
    Public cpKs(4, 32) As Double    'Holds the K values of spectral data from file
    Public cpKvals(4) As Boolean    'Identifies if valid k values return from Get.  True if good K, False if bad.
    Public CollectingDocChart As FormODChart
    Public CollectingDocGrid As FormODGrid
    Public DoTake5 As Boolean       'Is samples being taken using the F6 function?  Needs to know after FindandReadOnePred sub is finished, so as to repeat if more iterations are requested.  Also takes out display and log outputs.
    Public predPointer As Integer 'Pointer to how many predictions are to be made
    Public predCon As Integer 'Indicates which constituents to predict
    Public PKFile As KSFile
    Public PPrintPlot As Boolean
    Public PPrintResiduals As Boolean
    Public mlrPointer As Integer 'Counter for MLR Spectral Hopper
    Public mlrCancelled       'Have they cancelled out of the collection of OD samples in sub MLRCollectionAddNextSample

    Public numMergeCons As Integer  'number of constituents to merge, used for chart and prompting order
    Public mergeCons(12, 1) As String    'Holds ready and waiting constituent readings and temperatures
    Public mergeConFile As String   'Indicate the name of the constituent file to match the readings to
    Public enterCon(12) As String    'Holds the constituent values as they are entered
    Public conPointer As Integer    'Pointer to which constituent is being collected
    Public AHPChange As Boolean		'Indicates a choice has changed on 101AHP calibration page to prompt calibration reload
    Public AHPlist(10) As String

    ''' <summary>
    ''' Must run before any sample is added, pasted or written, because those routines size and
    ''' index every array from numWavelengths and numTemps. An unlisted ProductCode only shows a
    ''' message and leaves the earlier counts and tables in place.
    ''' </summary>
    Sub LoadODSettings()


        Dim g As String
        Dim k, i As Integer

        WaveNumber(0) = 0

        Select Case ModInstrumentSettings.ProductCode
            Case "101"
                numWavelengths = 14
                numTemps = 2
                numDarks = 2
                Wavelength(1) = 893
                Wavelength(2) = 910
                Wavelength(3) = 920
                Wavelength(4) = 932
                Wavelength(5) = 944
                Wavelength(6) = 953
                Wavelength(7) = 962
                Wavelength(8) = 976
                Wavelength(9) = 990
                Wavelength(10) = 1000
                Wavelength(11) = 1010
                Wavelength(12) = 1023
                Wavelength(13) = 1037
                Wavelength(14) = 1045
                '"Dark" 15
                '"Temp620" 16
                '"Temp660" 17

                WaveNumber(893) = 1
                WaveNumber(910) = 2
                WaveNumber(920) = 3
                WaveNumber(932) = 4
                WaveNumber(944) = 5
                WaveNumber(953) = 6
                WaveNumber(962) = 7
                WaveNumber(976) = 8
                WaveNumber(990) = 9
                WaveNumber(1000) = 10
                WaveNumber(1010) = 11
                WaveNumber(1023) = 12
                WaveNumber(1037) = 13
                WaveNumber(1045) = 14
            Case "50"
                numWavelengths = 14
                numTemps = 2
                numDarks = 2
                Wavelength(1) = 893
                Wavelength(2) = 910
                Wavelength(3) = 920
                Wavelength(4) = 932
                Wavelength(5) = 944
                Wavelength(6) = 953
                Wavelength(7) = 962
                Wavelength(8) = 976
                Wavelength(9) = 990
                Wavelength(10) = 1000
                Wavelength(11) = 1010
                Wavelength(12) = 1023
                Wavelength(13) = 1037
                Wavelength(14) = 1045
                'Dark = 15
                'TM620 = 16
                'TM660 = 17

                WaveNumber(893) = 1
                WaveNumber(910) = 2
                WaveNumber(920) = 3
                WaveNumber(932) = 4
                WaveNumber(944) = 5
                WaveNumber(953) = 6
                WaveNumber(962) = 7
                WaveNumber(976) = 8
                WaveNumber(990) = 9
                WaveNumber(1000) = 10
                WaveNumber(1010) = 11
                WaveNumber(1023) = 12
                WaveNumber(1037) = 13
                WaveNumber(1045) = 14

            ' numDarks is not set here or for "AH", so it keeps the value from an earlier load, or
            ' 0 if there was none.
            Case "440"
                numWavelengths = 32
                numTemps = 1
                Wavelength(1) = 604
                Wavelength(2) = 612
                Wavelength(3) = 630
                Wavelength(4) = 649
                Wavelength(5) = 669
                Wavelength(6) = 680
                Wavelength(7) = 691
                Wavelength(8) = 702
                Wavelength(9) = 723
                Wavelength(10) = 735
                Wavelength(11) = 746
                Wavelength(12) = 786
                Wavelength(13) = 810
                Wavelength(14) = 822
                Wavelength(15) = 833
                Wavelength(16) = 844
                Wavelength(17) = 860
                Wavelength(18) = 877
                Wavelength(19) = 893
                Wavelength(20) = 910
                Wavelength(21) = 920
                Wavelength(22) = 932
                Wavelength(23) = 944
                Wavelength(24) = 953
                Wavelength(25) = 962
                Wavelength(26) = 976
                Wavelength(27) = 990
                Wavelength(28) = 1000
                Wavelength(29) = 1010
                Wavelength(30) = 1023
                Wavelength(31) = 1037
                Wavelength(32) = 1045
                'Unused 33
                'Unused1 34
                'Temp1 35
                'Dark 36

                WaveNumber(604) = 1
                WaveNumber(612) = 2
                WaveNumber(630) = 3
                WaveNumber(649) = 4
                WaveNumber(669) = 5
                WaveNumber(680) = 6
                WaveNumber(691) = 7
                WaveNumber(702) = 8
                WaveNumber(723) = 9
                WaveNumber(735) = 10
                WaveNumber(746) = 11
                WaveNumber(786) = 12
                WaveNumber(810) = 13
                WaveNumber(822) = 14
                WaveNumber(833) = 15
                WaveNumber(844) = 16
                WaveNumber(860) = 17
                WaveNumber(877) = 18
                WaveNumber(893) = 19
                WaveNumber(910) = 20
                WaveNumber(920) = 21
                WaveNumber(932) = 22
                WaveNumber(944) = 23
                WaveNumber(953) = 24
                WaveNumber(962) = 25
                WaveNumber(976) = 26
                WaveNumber(990) = 27
                WaveNumber(1000) = 28
                WaveNumber(1010) = 29
                WaveNumber(1023) = 30
                WaveNumber(1037) = 31
                WaveNumber(1045) = 32

            Case "AH"
                numWavelengths = 14
                numTemps = 2
                Wavelength(1) = 893
                Wavelength(2) = 910
                Wavelength(3) = 920
                Wavelength(4) = 932
                Wavelength(5) = 944
                Wavelength(6) = 953
                Wavelength(7) = 962
                Wavelength(8) = 976
                Wavelength(9) = 990
                Wavelength(10) = 1000
                Wavelength(11) = 1010
                Wavelength(12) = 1023
                Wavelength(13) = 1037
                Wavelength(14) = 1045
                'Temp2 = 15
                '  temp20 =16
                'Temp1 = 17
                '  temp10 = 18

                WaveNumber(893) = 1
                WaveNumber(910) = 2
                WaveNumber(920) = 3
                WaveNumber(932) = 4
                WaveNumber(944) = 5
                WaveNumber(953) = 6
                WaveNumber(962) = 7
                WaveNumber(976) = 8
                WaveNumber(990) = 9
                WaveNumber(1000) = 10
                WaveNumber(1010) = 11
                WaveNumber(1023) = 12
                WaveNumber(1037) = 13
                WaveNumber(1045) = 14

            Case "44"
                numWavelengths = 16
                numTemps = 2
                numDarks = 2
                Wavelength(1) = 810
                Wavelength(2) = 860
                Wavelength(3) = 893
                Wavelength(4) = 910
                Wavelength(5) = 920
                Wavelength(6) = 932
                Wavelength(7) = 944
                Wavelength(8) = 953
                Wavelength(9) = 962
                Wavelength(10) = 976
                Wavelength(11) = 990
                Wavelength(12) = 1000
                Wavelength(13) = 1010
                Wavelength(14) = 1023
                Wavelength(15) = 1037
                Wavelength(16) = 1045
                'Unused 17
                'Unused1 18
                'TM20/Temp2 19
                ' 2nd = 20
                'Dark 21
                'TM10/Temp1 22
                ' 2nd 23
                'Dark 24

                WaveNumber(810) = 1
                WaveNumber(860) = 2
                WaveNumber(893) = 3
                WaveNumber(910) = 4
                WaveNumber(920) = 5
                WaveNumber(932) = 6
                WaveNumber(944) = 7
                WaveNumber(953) = 8
                WaveNumber(962) = 9
                WaveNumber(976) = 10
                WaveNumber(990) = 11
                WaveNumber(1000) = 12
                WaveNumber(1010) = 13
                WaveNumber(1023) = 14
                WaveNumber(1037) = 15
                WaveNumber(1045) = 16

            Case Else
                MsgBox("Undefined Instrument", MsgBoxStyle.Critical, "Error")

        End Select

        ' For model 101 this gives 1 + 14 + 2 = 17, and for 440 it gives 1 + 32 + 1 = 34.
        numKs = 1 + numWavelengths + numTemps 'Adds 1 to include analog input1 placeholder

    End Sub

    'Writes the size of the data in the OD file to simplify READING THE FILE and readability of the spreadsheet also
    Public Function ODFileSize() As Integer


        ' Number of columns in one saved sample: ID, OD values, temperatures, 12 Con, 4 Pred and
        ' SampleTime, in the order SampleToString writes them. For model 101 this is 14 + 2 + 12 +
        ' 4 + 1 + 1 = 34. An unlisted ProductCode returns 0.
        Select Case ModInstrumentSettings.ProductCode
            Case "101"
                ODFileSize = numWavelengths + numTemps + 12 + 4 + 1 + 1 '1 wavelengths 2 temps 12 cons 4 preds sampleID

            Case "50"
                ODFileSize = numWavelengths + numTemps + 12 + 4 + 1 + 1

            Case "44"
                ODFileSize = numWavelengths + numTemps + 12 + 4 + 1 + 1

            Case "440"
                ODFileSize = numWavelengths + numTemps + 12 + 4 + 1 + 1

            Case "AH"
                ODFileSize = numWavelengths + numTemps + 12 + 4 + 1 + 1 + 4 'Adds Lat/Lon

        End Select

    End Function

    ''' <summary>
    ''' s is read from index 1: OD values first, then temperatures, then latitude and longitude
    ''' right after them. It needs at least numWavelengths + numTemps + 2 entries. p needs indexes 1
    ''' to 4.
    ''' </summary>
    Public Sub AddSample(index As Integer, s As Double(), id As String, p() As Double, Optional GPSNS As String = "N/A", Optional GPSEW As String = "N/A")

        Dim i As Integer
        Dim a As String

        With SampleFiles(index)
            .numSamples = .numSamples + 1

            ' Resizes to exactly numSamples, which drops any spare slots PasteSample reserved.
            ReDim Preserve .SampleArray(.numSamples)
            .SampleArray(.numSamples).ID = id
            ReDim Preserve .SampleArray(.numSamples).OD(numWavelengths)
            For i = 1 To numWavelengths
                .SampleArray(.numSamples).OD(i) = s(i)
            Next i
            ReDim Preserve .SampleArray(.numSamples).Temp(numTemps)
            For i = 1 To numTemps
                .SampleArray(.numSamples).Temp(i) = s(numWavelengths + i)
            Next

            'Con is for Entry of Spectra, Pred is for prediction after spectra entered

            ReDim Preserve .SampleArray(.numSamples).Con(12) ' Holds Lab Data
            For i = 1 To 12 'For BRARORIA, i know this is the max product being used, later products should use 18
                .SampleArray(.numSamples).Con(i) = 0
            Next

            ReDim Preserve .SampleArray(.numSamples).Pred(4) ' Holds returned prediciton analysis
            For i = 1 To 4
                .SampleArray(.numSamples).Pred(i) = p(i)
            Next

            If True Then ' Latitude and Longitude are included in saved data
                .SampleArray(.numSamples).Lat = s(numWavelengths + numTemps + 1)
                .SampleArray(.numSamples).NS = GPSNS
                .SampleArray(.numSamples).Lon = s(numWavelengths + numTemps + 2)
                .SampleArray(.numSamples).EW = GPSEW
            Else
                .SampleArray(.numSamples).Lat = 0
                .SampleArray(.numSamples).NS = "N/A"
                .SampleArray(.numSamples).Lon = 0
                .SampleArray(.numSamples).EW = "N/A"
            End If

            ' Stored as text in the current culture's date format, not as a Date.
            .SampleArray(.numSamples).SampleTime = "" & Now() '"Coverted from Tecator instrument enough answered the recorded time is lost.

            If False And UBound(p) > 4 Then
                Debug.WriteLine(.SampleArray(.numSamples).SampleTime)
                a = "AM"
                If p(8) > 12 Then
                    p(8) = p(8) - 12 : a = "PM"
                End If
                .SampleArray(.numSamples).SampleTime = p(5) & "/" & p(6) & "/" & p(7) + 2000 & " " & p(8) & ":" & p(9) & ":" & p(10) & " " & a
                Debug.WriteLine(.SampleArray(.numSamples).SampleTime)
            End If

        End With
    End Sub

    Public Function PasteSample(samp As String, index As Integer) As Boolean
        ' Any runtime error while parsing jumps to value and returns False.
        On Error GoTo value
        Dim i As Integer
        Dim success As Boolean = False
        Dim temp() As String
        temp = samp.Split(vbTab)
        ' A line needs the ID plus every OD and temperature column. A blank first column, or one
        ' holding a single control character, marks the end of the pasted data and returns False
        ' without adding a sample.
        If UBound(temp) < numWavelengths + numTemps _
            Or (temp(0).Length = 0 Or (temp(0).Length = 1 And Asc(temp(0).Substring(0, 1)) < 32)) Then 'May or may not still work correctly.  
            temp = Nothing 'Check for termination of file  =32 may not still work with extra blanks on ends of lines
            Return success
        End If
        ' Any line whose column count differs from ODFileSize is widened to ODFileSize() + 21
        ' elements so the indexed reads below stay in range. The added entries are Nothing, read as
        ' empty text.
        If UBound(temp) <> ODFileSize() - 1 Then 'Larger tolerance for errors originating from previous calibration data.
            ReDim Preserve temp(ODFileSize() + 20)
        End If
        'Convert commas to periods in numbers
        For i = 1 To numWavelengths + numTemps + 12 + 4
            ' Val reads only a period as the decimal point and stops at a comma, so "0,52" would
            ' give 0. SampleToString writes numbers in the current culture, which may use commas.
            temp(i) = (temp(i) & "").Replace(",", ".")
        Next

        With SampleFiles(index)
            .numSamples = .numSamples + 1
            'Increase sample size if out of room
            If UBound(.SampleArray) < .numSamples + 1 Then
                ReDim Preserve .SampleArray(UBound(.SampleArray) + 100)
            End If
            .SampleArray(.numSamples).ID = temp(0)
            ReDim Preserve .SampleArray(.numSamples).OD(numWavelengths)
            For i = 1 To numWavelengths
                .SampleArray(.numSamples).OD(i) = Val(temp(i))
            Next i
            ReDim Preserve .SampleArray(.numSamples).Temp(numTemps)
            For i = 1 To numTemps
                .SampleArray(.numSamples).Temp(i) = Val(temp(numWavelengths + i))
            Next


            ReDim Preserve .SampleArray(.numSamples).Con(12)
            For i = 1 To 12
                If UBound(temp) < numWavelengths + numTemps + i Then
                    .SampleArray(.numSamples).Con(i) = 0
                Else
                    .SampleArray(.numSamples).Con(i) = Val(temp(numWavelengths + numTemps + i))
                End If
            Next

            ReDim Preserve .SampleArray(.numSamples).Pred(4) ' Holds returned prediciton analysis
            For i = 1 To 4
                If UBound(temp) < numWavelengths + numTemps + 12 + i Then ' No preds in file, set to 0
                    .SampleArray(.numSamples).Pred(i) = 0
                Else
                    .SampleArray(.numSamples).Pred(i) = Val(temp(numWavelengths + numTemps + 12 + i))
                End If
            Next

            ' Index of the column after the predictions, which is the SampleTime column
            ' SampleToString writes last. For model 101 it is 14 + 2 + 12 + 4 + 1 = 33.
            i = numWavelengths + numTemps + 12 + 4 + 1
            If False And UBound(temp) >= i + 3 Then 'Older versions of stored data calibration software have this data, ignore otherwise
                .SampleArray(.numSamples).Lat = Val(temp(i))
                .SampleArray(.numSamples).NS = temp(i + 1)
                .SampleArray(.numSamples).Lon = Val(temp(i + 2))
                .SampleArray(.numSamples).EW = temp(i + 3)
                i = i + 4
            Else
                .SampleArray(.numSamples).Lat = 0
                .SampleArray(.numSamples).NS = "N/A"
                .SampleArray(.numSamples).Lon = 0
                .SampleArray(.numSamples).EW = "N/A"
            End If

            .SampleArray(.numSamples).SampleTime = "N/A"
            ' A padded column holds Nothing, which leaves SampleTime as "N/A".
            If UBound(temp) >= i Then
                If temp(i) Is Nothing Then
                    .SampleArray(.numSamples).SampleTime = "N/A"
                Else
                    .SampleArray(.numSamples).SampleTime = temp(i)
                End If
            End If

            success = True

        End With
        temp = Nothing
        Return success
value:
        Return False
    End Function

    ''' <summary>
    ''' Builds the tab-separated line that PasteSample reads back: ID first, SampleTime last with no
    ''' trailing tab. Numbers follow the current culture.
    ''' </summary>
    Public Function SampleToString(index As Integer, samp As Integer) As String

        Dim i As Integer

        With SampleFiles(index)
            SampleToString = .SampleArray(samp).ID & vbTab
            For i = 1 To numWavelengths
                SampleToString = SampleToString & .SampleArray(samp).OD(i) & vbTab
            Next
            For i = 1 To numTemps
                SampleToString = SampleToString & .SampleArray(samp).Temp(i) & vbTab
            Next
            For i = 1 To 12
                SampleToString = SampleToString & .SampleArray(samp).Con(i) & vbTab
            Next
            For i = 1 To 4
                SampleToString = SampleToString & .SampleArray(samp).Pred(i) & vbTab
            Next

            ' Lat, NS, Lon and EW are not written, so when this line is pasted back those fields
            ' get 0 and "N/A".
            If False Then 'Latitude and Longitude are included in saved data
                SampleToString = SampleToString & .SampleArray(samp).Lat & vbTab
                SampleToString = SampleToString & .SampleArray(samp).NS & vbTab
                SampleToString = SampleToString & .SampleArray(samp).Lon & vbTab
                SampleToString = SampleToString & .SampleArray(samp).EW & vbTab
            End If
            SampleToString = SampleToString & .SampleArray(samp).SampleTime & ""

        End With

    End Function

    ''' <summary>
    ''' Pastes clipboard text into sample file index through PasteSample, one sample per line, for
    ''' the grid and the chart views. Returns True when any line was handed to PasteSample.
    ''' </summary>
    Public Function PasteSamples(text As String, index As Integer) As Boolean
        Dim data() As String
        Dim line() As String
        Dim i, j As Integer
        PasteSamples = False
        ' Splitting on CR then LF accepts CRLF, LF and CR line ends. With CRLF every piece
        ' after the first starts with LF and goes through the inner split.
        data = text.Split(vbCr)
        For i = 0 To UBound(data)
            ' Lets the window repaint during long pastes.
            Application.DoEvents()
            If InStr(data(i), vbLf) > 0 Then
                line = data(i).Split(vbLf)
                For j = 0 To UBound(line)
                    ' Pieces of ten characters or fewer, including the empty ones the split
                    ' leaves, are skipped.
                    If line(j).Length > 10 Then
                        Application.DoEvents()
                        PasteSample(line(j), index)
                        PasteSamples = True
                    End If
                Next
            Else
                PasteSample(data(i), index)
                PasteSamples = True
            End If
        Next
    End Function

    ''' <summary>
    ''' Shifts every later sample down one slot and lowers the count. The old last slot keeps a
    ''' stale copy beyond numSamples. samp must be between 1 and numSamples.
    ''' </summary>
    Public Sub DeleteSample(index As Integer, samp As Integer)

        Dim i As Integer

        'Trying actual deletion since there is so much concern v 2.2.3
        For i = samp To SampleFiles(index).numSamples - 1
            CopySample(index, i + 1, i)
        Next
        SampleFiles(index).numSamples = SampleFiles(index).numSamples - 1

    End Sub

    'WariningDoes NOT change numsamples in destination file
    Public Sub CopySample(index As Integer, src As Integer, dest As Integer)

        Dim i As Integer

        ' Copies element by element into dest's existing arrays instead of assigning the whole
        ' Sample, because copying the structure would leave both slots sharing the same OD, Temp,
        ' Con and Pred arrays. dest must already have those arrays dimensioned.
        With SampleFiles(index)
            .SampleArray(dest).ID = .SampleArray(src).ID
            For i = 1 To numWavelengths
                .SampleArray(dest).OD(i) = .SampleArray(src).OD(i)
            Next
            For i = 1 To numTemps
                .SampleArray(dest).Temp(i) = .SampleArray(src).Temp(i)
            Next
            For i = 1 To 12
                .SampleArray(dest).Con(i) = .SampleArray(src).Con(i)
            Next
            For i = 1 To 4
                .SampleArray(dest).Pred(i) = .SampleArray(src).Pred(i)
            Next
            .SampleArray(dest).Lat = .SampleArray(src).Lat
            .SampleArray(dest).NS = .SampleArray(src).NS
            .SampleArray(dest).Lon = .SampleArray(src).Lon
            .SampleArray(dest).EW = .SampleArray(src).EW
            .SampleArray(dest).SampleTime = .SampleArray(src).SampleTime

        End With

    End Sub

    ''' <summary>
    ''' Returns the index of the first sample with exactly this ID, or 0 if there is none.
    ''' </summary>
    Public Function IsSampleInFile(id As String, s As Integer) As Integer

        Dim i As Integer

        IsSampleInFile = 0
        With ModOD.SampleFiles(s)
            For i = 1 To .numSamples
                If .SampleArray(i).ID = id Then
                    IsSampleInFile = i
                    Exit For
                End If
            Next
        End With

    End Function

    'Taken from OpenMergeFile(), used to collect the Cons for merging.  Defines the Con and adds lines of constituents as an array to the parameter
    'Takes filename (full path) and the string array for the constituents
    'Returns number of constituent readings
    Public Function OpenConFile(fileName As String, ByRef cons As String(,)) As Integer
        ' No header: FormConFile writes none. If the first line has fewer than two tab-separated
        ' fields, the function returns 0. Each data line becomes column i of cons, starting at 1,
        ' with 13 fields: the ID, then 12 values. Reading stops at the first blank line. Any read
        ' error shows a message and returns 0.
        On Error GoTo err
        Dim i, j As Integer
        Dim myline As String
        Dim lline() As String

        Dim sr As New IO.StreamReader(fileName)
        myline = sr.ReadLine()
        lline = myline.Split(vbTab)
        If UBound(lline) < 1 Then
            'Out of Data typically from an empty line
        Else
            i = 0 'i is a pointer to the constituent we are shifting data to ... The number of constituents to be merged
            While Not myline Is Nothing
                lline = myline.Split(vbTab)
                If UBound(lline) < 1 _
                        Or (lline(0).Length = 0 Or (lline(0).Length = 1 And Asc(lline(0).Substring(0, 1)) < 32)) Then '  ReadLine is not null but return 0 length string after last line
                    Exit While
                Else
                    If UBound(lline) <> 12 Then 'Resize for 13 constituents: ID, oil, prot, fat, fiber, ash, Carb
                        ' Short lines are padded with Nothing, and longer ones are cut to 13
                        ' fields.
                        ReDim Preserve lline(12)
                    End If
                    i = i + 1 'First No is 1
                    ' ReDim Preserve can only change the last dimension, so cons gains one column
                    ' per line while the 13 field rows stay fixed.
                    ReDim Preserve cons(12, i)
                    For j = 0 To 12 'Loads all constituents
                        cons(j, i) = lline(j)
                    Next
                End If
                myline = sr.ReadLine()
            End While
            Return i
        End If

        Exit Function
err:
        MsgBox("File format is incorrect for this instrument.", MsgBoxStyle.Exclamation, "Read Error.")
        Return 0
    End Function

    ' Sort idlist
    Public Sub IDListSort()

        ' Selection sort in ascending order over IDList(1) to IDList(UBound). Slot 0 is left
        ' alone.
        Dim i, j, k, t As Integer

        ' The last slot needs no pass of its own, since it holds the largest value once the others
        ' are placed.
        For i = 1 To UBound(IDList) - 1
            t = IDList(i)
            k = i
            For j = i To UBound(IDList)
                If IDList(j) < t Then
                    t = IDList(j)
                    k = j
                End If
            Next j
            IDList(k) = IDList(i)
            IDList(i) = t
        Next
    End Sub

    ''' <summary>
    ''' Str puts a leading space before a non-negative number, so the inserted space falls after the
    ''' first two digits: 4512.5 gives " 45 12.5", and 12030.5 gives " 120 30.5". Zero or a negative
    ''' value means no position was recorded.
    ''' </summary>
    Public Function ConvertLat2String(lat As Double) As String
        If lat <= 0 Then Return "N/A" 'No latitude recorded from this sample 0 or -1
        If lat >= 10000 Then
            Return Str(lat).Insert(4, " ") 'Format for lat from SampleArray
        Else
            Return Str(lat).Insert(3, " ") 'Format for lat from SampleArray
        End If
    End Function

    ''' <summary>
    ''' Same layout as ConvertLat2String: 9830.25 gives " 98 30.25".
    ''' </summary>
    Public Function ConvertLon2String(lon As Double) As String
        If lon <= 0 Then Return "N/A" 'No longitude recorded from this sample
        If lon >= 10000 Then
            Return Str(lon).Insert(4, " ") 'Format for lon from SampleArray
        Else
            Return Str(lon).Insert(3, " ") 'Format for lon from SampleArray
        End If
    End Function

End Module
