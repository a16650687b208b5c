Module ModFileManager
    Structure FileManagerStruct
        Dim InUse As Boolean        ' in use
        Dim Type As String          ' type of file (ks, aik, od,...)
        Dim Name As String          ' name of file as entered by user
        Dim PlotView As Boolean     ' true if in plotview
        Dim GridView As Boolean     ' true if in gridview
        Dim Dirty As Boolean        ' if collect screen is still collecting this file
        ''' <summary>
        ''' -1 when the entry has no sample file. Only "zod" entries get one.
        ''' </summary>
        Dim sIndex As Integer       ' index for sample file
    End Structure
    Public FileManager() As FileManagerStruct
    Public FileIndexCount As Integer
    Public FileToOpen
    ' 1. find an available FileManager Index and set 
    '    its environment
    ' 2. for OD file types set sampleFile environment
    '    and set the fileManagers sampleFile pointer
    '    (sIndex)
    Function FileManagerOpen(name As String, type As String)
        Dim i As Integer
        Dim j As Integer
        Dim inx As Integer

        ' FileIndexCount of 0 means the table has not been built. Slots 0 to 100 are created, and
        ' when all are taken the array grows by 100 and keeps existing entries.
        If FileIndexCount = 0 Then
            ' initialize file manager
            FileIndexCount = 100
            ReDim FileManager(FileIndexCount)
            For i = 0 To FileIndexCount
                FileManager(i).InUse = False
            Next
        End If
        ' find an unused slot in the FileManager
        i = 0
        Do While FileManager(i).InUse
            i = i + 1
            If i > FileIndexCount Then
                FileIndexCount = FileIndexCount + 100
                ReDim Preserve FileManager(FileIndexCount)
                For j = i To FileIndexCount
                    FileManager(j).InUse = False
                Next
            End If
        Loop
        Debug.WriteLine("Using File Index " & i)
        ' set up the file manager environment
        FileManager(i).InUse = True
        FileManager(i).Name = name
        FileManager(i).Type = type
        ' if od file handle correct sampleFile environment 
        If type = "zod" Then
            ' We are using the sample files, so the PlotView and GridView states will need to be
            ' checked before closing any sample files
            ' handle sampleFile      
            FileManager(i).PlotView = True
            FileManager(i).sIndex = -1
            ' Scans slots 1 up without stopping, so the last free sample file wins, and slot 0 is
            ' never handed out. If none is free the array grows by one.
            For inx = 1 To UBound(SampleFiles)
                If SampleFiles(inx).inUse = False Then
                    FileManager(i).sIndex = inx
                End If
            Next inx
            If FileManager(i).sIndex = -1 Then
                ' no current free sampleFile
                ReDim Preserve SampleFiles(UBound(SampleFiles) + 1)
                FileManager(i).sIndex = UBound(SampleFiles)
            End If
            SampleFiles(FileManager(i).sIndex).inUse = True
            SampleFiles(FileManager(i).sIndex).numSamples = 0
            ' Each opened sample file starts empty with room for SampleArray(0) to
            ' SampleArray(500).
            ReDim SampleFiles(FileManager(i).sIndex).SampleArray(500)
        Else
            FileManager(i).sIndex = -1
            FileManager(i).PlotView = False
        End If
        FileManager(i).GridView = False
        FileManager(i).Dirty = False
        Debug.WriteLine("Returning File Index " & i)
        FileManagerOpen = i
    End Function
    Sub FileManagerClose(Index As Integer)
        With FileManager(Index)
            If .Type = "zod" Then
                ' A file still shown in plot or grid view is left open, so both flags must be
                ' cleared before closing.
                If (.PlotView Or .GridView) Then Exit Sub
                SampleFiles(.sIndex).inUse = False
                SampleFiles(.sIndex).numSamples = 0
                ' If this file is the one being collected, collection is stopped and its form
                ' closed.
                If isCollecting = .sIndex Then
                    isCollecting = -1
                    FormCollect.Close()
                End If
            End If
            .Dirty = False
            .Name = ""
            .Type = ""
            .InUse = False
        End With
    End Sub
    ''' <summary>
    ''' Returns the FileManager index of the open document whose sample file is sIndex, or -1.
    ''' </summary>
    Function FileManagerFind(sIndex As Integer) As Integer
        For i As Integer = 0 To FileIndexCount
            If FileManager(i).InUse And FileManager(i).sIndex = sIndex Then Return i
        Next
        Return -1
    End Function
End Module
Module ModGlobals
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
    Public showOK As Boolean = False
    Public SaveDirectory As String = "C:\Data"
    Public ComPort As String = "Com1"
    ''' <summary>
    ''' Waits on the wall clock while pumping the message queue, so forms stay responsive and their
    ''' event handlers can run during the wait.
    ''' </summary>
    Sub Delay(ByVal dblSecs As Double)
        Const conSECS_PER_DAY As Double = 60 * 60 * 24
        Dim dblWaitTil As Date
        Now.AddSeconds(1 / conSECS_PER_DAY)
        dblWaitTil = Now.AddSeconds(1 / conSECS_PER_DAY).AddSeconds(dblSecs)
        Do Until Now > dblWaitTil
            Application.DoEvents()
        Loop
    End Sub
    ''' <summary>
    ''' Right shifts use integer division, so 13 shifted right by 2 gives 3. A left shift that
    ''' pushes a set bit past bit 7 makes CByte throw OverflowException, for example 128 * 2 = 256.
    ''' Any RightorLeft other than 0 or 1 returns 0.
    ''' </summary>
    Function shiftRight(ByVal i As Byte, ByVal bits As Integer, ByVal RightorLeft As Integer) As Long
        ' Shift bytes Right or left depending on the value of RightorLeft
        ' call with i = byte to shift, bits = number of bits to shift by
        '            RightorLeft = 1 for to the Right and 0 for shift to Left,
        '            will return the value of i shift to the Right or left
        Dim j As Integer ' counter
        shiftRight = 0
        If RightorLeft = 1 Then
            ' shifting to the Right
            For j = 1 To bits Step 1
                i = CByte(i \ 2)
            Next j
            shiftRight = i
        End If
        If RightorLeft = 0 Then
            ' shifting to the Left
            For j = 1 To bits Step 1
                i = CByte(i * 2)
            Next j
            shiftRight = i
        End If
    End Function
    ''' <summary>
    ''' Decodes a 4-byte Microsoft Binary Format single. Bytes 0-2 are the mantissa, low byte first,
    ''' and byte 3 is the exponent biased by &amp;H80. For example 00 00 00 81 gives 2^(129 - 128 -
    ''' 24) * &amp;H800000 = 2^-23 * 2^23 = 1.0. Reads ms(offset) to ms(offset + 3), so the array
    ''' must reach offset + 3.
    ''' </summary>
    Function MBF_to_IEEE(ms() As Byte, offset As Integer) As Single
        Dim exponent As Double
        Dim j As Long
        Dim dec_real As Double
        Dim ieee(4) As Byte
        Dim sign As Double

        ieee(0) = ms(offset)
        ieee(1) = ms(offset + 1)
        ieee(2) = ms(offset + 2)
        ieee(3) = ms(offset + 3)
        exponent = ieee(3)
        ' MBF writes zero as an exponent byte of 0, whatever the mantissa.
        If exponent = 0 Then Return 0
        ' The 24 accounts for reading the mantissa as a 24-bit integer instead of a fraction below
        ' 1.
        exponent = exponent - &H80 - 24
        exponent = 2 ^ exponent
        ' The top bit of byte 2 carries the sign and also sits where the implied leading mantissa
        ' bit goes. A negative value already has it set, and a positive one has it forced on here
        ' before the mantissa is built.
        If (ieee(2) And &H80) Then
            sign = -1
        Else
            sign = 1
            ieee(2) = ieee(2) Or &H80
        End If
        For j = 2 To 0 Step -1
            dec_real = 256 * dec_real + ieee(j)
        Next j
        MBF_to_IEEE = CSng(sign * exponent * dec_real)
    End Function
    ''' <summary>
    ''' Same layout as MBF_to_IEEE stretched to 8 bytes: a 56-bit mantissa in bytes 0-6 and the
    ''' exponent in byte 7, so 00 00 00 00 00 00 80 81 gives 1.0. The result is narrowed to Single,
    ''' so most of the extra precision is dropped.
    ''' </summary>
    Function MBFD_to_IEEE(ms() As Byte, offset As Integer) As Single
        Dim exponent As Double
        Dim j As Long
        Dim dec_real As Double
        Dim ieee(7) As Byte
        Dim sign As Double

        ieee(0) = ms(offset)
        ieee(1) = ms(offset + 1)
        ieee(2) = ms(offset + 2)
        ieee(3) = ms(offset + 3)
        ieee(4) = ms(offset + 4)
        ieee(5) = ms(offset + 5)
        ieee(6) = ms(offset + 6)
        ieee(7) = ms(offset + 7)
        exponent = ieee(7)
        If exponent = 0 Then Return 0
        exponent = exponent - &H80 - 56
        exponent = 2 ^ exponent
        If (ieee(6) And &H80) Then
            sign = -1
        Else
            sign = 1
            ieee(6) = ieee(6) Or &H80
        End If
        For j = 6 To 0 Step -1
            dec_real = 256 * dec_real + ieee(j)
        Next j
        MBFD_to_IEEE = CSng(sign * exponent * dec_real)
    End Function
    ''' <summary>
    ''' ks(0) is the intercept. ks(1) to ks(numWavelengths) weight ods(1) onward, and the next
    ''' numTemps entries weight temps(1) onward. Slope and bias are applied last. For example ks =
    ''' {10, 2}, ods(1) = 0.5, no temps, slope 1.1 and bias -0.2 give (10 + 1) * 1.1 - 0.2 = 11.9.
    ''' </summary>
    Function Calculate(ods() As Double, temps() As Double, ks() As Double, Optional slope As Double = 1, Optional bias As Double = 0) As Double
        Dim val As Double = ks(0)
        For i As Integer = 1 To numWavelengths
            val += ks(i) * ods(i)
        Next
        For i As Integer = 1 To numTemps
            val += ks(numWavelengths + i) * temps(i)
        Next
        val = (val * slope) + bias
        Return val
    End Function
    ''' <summary>
    ''' Removes only leading whitespace from the string.
    ''' </summary>
    ''' <param name="txt">string to trim</param>
    ''' <returns>trimmed string</returns>
    ''' <remarks></remarks>
    Private Function LTrimWhitespace(ByVal txt As String) As String
        'define as any char less than ASC 32 (space) -- including crlf, tabs, etc
        Return txt.TrimStart(NonprintingChars)
    End Function
    ''' <summary>
    ''' Removes only trailing whitespace from the string.
    ''' </summary>
    ''' <param name="txt">string to trim</param>
    ''' <returns>trimmed string</returns>
    ''' <remarks></remarks>
    Private Function RTrimWhitespace(ByVal txt As String) As String
        Return txt.TrimEnd(NonprintingChars)
    End Function
    ''' <summary>
    ''' Removes both leading and trailing whitespace from the string.
    ''' </summary>
    ''' <param name="txt">string to trim</param>
    ''' <returns>trimmed string</returns>
    ''' <remarks></remarks>
    Public Function TrimWhitespace(ByVal txt As String) As String
        Return txt.Trim(NonprintingChars)
    End Function
    ''' <summary>
    ''' Array of non printing characters, typically used in Trim methods.  Declared as Static to assure its initialized
    ''' only once and only when needed.
    ''' </summary>
    ''' <returns>char array of non printing chars</returns>
    ''' <remarks></remarks>
    Private Function NonprintingChars() As Char()
        Static mAry() As Char
        If mAry Is Nothing Then
            ReDim mAry(160)
            Dim i As Integer
            For i = 0 To 31
                mAry(i) = Chr(i)
            Next
            'jump to 127 since it is part of the non-printing set and leave the rest up to 160
            Dim j As Integer = 32
            i = 127
            Do While i <= 255
                mAry(j) = Chr(i)
                j += 1
                i += 1
            Loop
        End If
        Return mAry
    End Function
    ''' <summary>
    ''' A Nothing array gives an empty string. Otherwise b must hold start + length bytes.
    ''' </summary>
    Function ByteToString(b() As Byte, start As Integer, length As Integer) As String
        Dim v As String

        v = ""
        If (b Is Nothing) Then
            v = v
        Else
            Dim j As Integer
            For j = 0 To length - 1
                v = v & Chr(b(start + j))
            Next j
        End If
        ByteToString = v
    End Function
    ''' <summary>
    ''' Always returns 13 bytes, indexes 0 to 12, zero-padded after the string. A string longer than
    ''' 13 characters runs past the end of the array.
    ''' </summary>
    Function StrToByteArray(inString As String) As Byte()
        Dim out() As Byte
        ReDim out(12)

        Dim I As Integer
        For I = 0 To 12
            out(I) = 0
        Next I
        For I = 0 To Len(inString) - 1
            out(I) = Asc(Mid(inString, I + 1, 1))
        Next I
        StrToByteArray = out
    End Function
    ''' <summary>
    ''' Emits two uppercase hex digits for each of the first length bytes. Lengths beyond 13 are
    ''' padded with zero bytes, so Data_Hex_Asc("AB", 3) gives "414200".
    ''' </summary>
    Function Data_Hex_Asc(Data As String, length As Integer) As String
        Dim temp_byte() As Byte
        Dim temp_string As String
        Dim InString As String
        Dim x As Integer
        InString = ""
        temp_byte = StrToByteArray(Data)
        ReDim Preserve temp_byte(length)
        For x = 0 To length - 1
            temp_string = Hex(temp_byte(x))
            If (temp_string.Length < 2) Then
                temp_string = "0" & temp_string
            End If
            InString = InString & temp_string
        Next x
        Data_Hex_Asc = InString
    End Function
    ''' <summary>
    ''' std and smp are arrays, so although passed ByVal their elements are changed in place, and
    ''' the caller sees the scaled, subtracted and logged values. s receives ODs from s(1) up,
    ''' matching the 1-based ods that Calculate reads.
    ''' </summary>
    Sub CalculateODs(ByVal std() As Double, ByVal smp() As Double, ByVal s() As Double)
        Dim cnt As Integer
        Dim x As Integer
        For cnt = 0 To (numWavelengths + 1)
            std(cnt) = std(cnt) / 1536
            smp(cnt) = smp(cnt) / 1536
        Next cnt
        ' The loop covers indexes below numWavelengths, so element 17 stays a fixed reference for
        ' the subtraction only while numWavelengths is at most 17.
        x = 17
        For cnt = 0 To (numWavelengths - 1)
            std(cnt) = std(cnt) - std(x)
            smp(cnt) = smp(cnt) - smp(x)
        Next
        'convert to log
        For cnt = 0 To (numWavelengths - 1)
            std(cnt) = Math.Log10(std(cnt))
            ' Log10 of a negative difference is NaN and is set to 0 here. A difference of exactly
            ' zero gives negative infinity, which this check does not catch.
            If Double.IsNaN(std(cnt)) Then
                std(cnt) = 0
            End If
            smp(cnt) = Math.Log10(smp(cnt))
            If Double.IsNaN(smp(cnt)) Then
                smp(cnt) = 0
            End If
        Next
        ' calculate OD values
        For cnt = 0 To (numWavelengths - 1)
            s(cnt + 1) = std(cnt) - smp(cnt)
        Next
        ' Written after the OD loop, so with 17 or more wavelengths these overwrite the ODs in
        ' s(17) and s(18).
        s(17) = 0
        ' Uses smp(16) after its scaling. For example smp(16) = 0 gives (0 + 155.206) / 100 =
        ' 1.55206.
        s(18) = ((smp(16) * -0.00273) + 155.206) / 100
    End Sub
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
End Module
Module ModInstrumentSettings
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
    Public InstrumentTypeAck As Integer
    Public InstrumentSize As Integer
    Public SwitchSize As Integer
    Public NumFilters As Integer
    Public ScansPerRead As Integer
    Public ReadCycles As Integer
    Public SumsPerScan As Integer
    Public Const ProductCode As String = InstrumentType  'model code the OD settings are chosen by
    Public Const FW211Advaned As Boolean = False          'firmware 2.11 Standard field, off in this build

    Structure AHSetup       ' Accuharvest Setup
        Dim current_product As Byte
        Dim fill_time As Byte
        Dim empty_time As Byte
        Dim boxcar As Byte
        Dim samp_per_stand As Byte
        Dim curve_check As Byte
        Dim fill As Byte
        Dim empty As Byte
        Dim pname() As String
    End Structure
    Structure Con101XL      ' 101XL Con structure
        Dim cname As String
        Dim kval() As Single
        Dim slope As Single
        Dim bias As Single
        Dim lo_range As Single
        Dim hi_range As Single
        Dim variance As Single
        Dim Standard As Single
    End Structure
    Structure Con44XL       ' 44XL Con structure
        Dim cname As String
        Dim kval() As Single
        Dim slope As Single
        Dim bias As Single
        Dim lo_range As Single
        Dim hi_range As Single
        Dim variance As Single
        Dim Standard As Single
    End Structure
    Structure Con50         ' 101XLUSB Con structure
        Dim cname As String
        Dim kval() As Single
        Dim slope As Single
        Dim bias As Single
        Dim hi_range As Single
        Dim lo_range As Single
        Dim variance As Single
        Dim standard As Single
    End Structure
    Structure ConAH         ' Accuharvest Con structure
        Dim cname As String
        Dim kval() As Single
    End Structure
    Structure Product101XL  ' 101XL Product structure
        Dim enable_flags As Byte
        Dim pname As String
        Dim kval(,) As Single
        Dim cname() As String
        Dim slope() As Single
        Dim bias() As Single
        Dim variance() As Single
        Dim lo_range() As Single
        Dim hi_range() As Single
        Dim curve_order() As Short
        Dim hi_atemp As Single
        Dim lo_atemp As Single
    End Structure
    Structure Product101XLUSB
        Dim pname As String
        Dim currents(,) As Byte
        Dim enable_flags As Byte
        Dim hi_atemp As Single       ' high ambient temp
        Dim lo_atemp As Single       ' low ambient temp
        Dim curve_order() As Short
        Dim con() As Con101XL
    End Structure
    Structure Product44
        Dim pname As String
        Dim currents(,) As Byte
        Dim enable_flags As Byte
        Dim hi_atemp As Single       ' high ambient temp
        Dim lo_atemp As Single       ' low ambient temp
        Dim curve_order() As Short
        Dim con() As Con44XL
    End Structure
    Structure Product50USB
        Dim pname As String
        Dim enable_flags As Byte
        Dim currents(,) As Byte
        Dim hi_atemp As Single       ' high ambient temp
        Dim lo_atemp As Single       ' low ambient temp
        Dim hi_stemp As Single       ' high sample temp
        Dim lo_stemp As Single       ' low sample temp
        Dim cm_basis As Single       ' cm or moisture basis
        Dim curve_order() As Short
        Dim num_cycles As Byte
        Dim con() As Con50
    End Structure
    Structure ProductAccuHarvest
        Dim currents_u() As Byte     ' 16 upper currents
        Dim currents_l() As Byte     ' 16 lower currents
        Dim pname As String
        Dim con() As ConAH           ' 10 cons
        Dim curve_check1() As Single
        Dim curve_check2() As Single
        Dim quick As Byte
        Dim tmp() As Byte
        Dim temp As Single ' temp temp allocation
    End Structure
    Structure Switch101XL
        Dim enable_flags As Byte
        Dim kval() As Single
        Dim slope As Single
        Dim bias As Single
        Dim upper_level As Single
        Dim lower_level As Single
    End Structure
    Public Const ZX101XLSize As Integer = 427
    Public Const ZX101XLSwitchSize As Integer = 85
    Public Const ZX101XLUSBSize As Integer = 456
    Public Const ZX44Size As Integer = 492
    Public Const ZX101XLUSBSizeAB As Integer = 472
    Public Const ZX50USBSize As Integer = 445

    ''' <summary>
    ''' Each value is a single bit of an enable_flags byte, and bits combine. For example 128 + 1 +
    ''' 4 = 133 marks the product enabled with CON1 and CON3 set.
    ''' </summary>
    Public Const PRODUCT_ENABLED As Integer = 128
    Public Const CON1_ENABLED As Integer = 1
    Public Const CON2_ENABLED As Integer = 2
    Public Const CON3_ENABLED As Integer = 4
    Public Const CON4_ENABLED As Integer = 8
    Public Const AVERAGE_ENABLED As Integer = 64
    Public Const LOGAIN_SAMP_FLAG As Integer = 32
    Public Const HIGAIN_STAN_FLAG As Integer = 16

    ''' <summary>
    ''' Bit masks for the four sensors. For example 8 + 2 = 10 selects north and east.
    ''' </summary>
    Public Const GPSN As Integer = 8 ' North Sensor
    Public Const GPSS As Integer = 4 ' South Sensor
    Public Const GPSE As Integer = 2 ' East Sensor
    Public Const GPSW As Integer = 1 ' West Sensor


    ' ===================================================
    '-----------------------Accu-Harvest Constant Variables for Edit window
    '====================================================
    Public ProdToEdit As Integer
    Public TheProdName As String
    Public ConToEdit As Integer
    Public NameToEdit As String
    Public KsToEdit() As Double
    Public SlopeToEdit As Double
    Public BiasToEdit As Double
    Public VarianceToEdit As Double
    Public HiToEdit As Double
    Public LoToEdit As Double
    Public StdToEdit As Double
    Public HighATempToEdit As Double
    Public LowATempToEdit As Double
    Public HighSTempToEdit As Double
    Public LowSTempToEdit As Double
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
End Module
Module ModKS
    Structure KSFile
        Dim FileName As String
        Dim Ks() As Double
        Dim isDirty As Boolean
    End Structure
    ''' <summary>
    ''' With Print set, lines start with a tab and end with the literal marker "&lt;crlf&gt;"
    ''' instead of a line break. ks needs numWavelengths + 1 + numTemps entries.
    ''' </summary>
    Function KsToString(ByVal ks() As Double, Optional Print As Boolean = False) As String
        Dim CrLf As String = vbCrLf
        Dim str As String = ""
        If Print = True Then
            str = vbTab
            CrLf = "<crlf>"
        End If
        Dim I As Integer
        Dim result As String = ""
        For I = 1 To numWavelengths + 1
            result = result & str
            result = result & "K "
            ' Pads indexes under 10 and wavelengths under 1000 with a space so the colons line up.
            If (I - 1) < 10 Then
                result = result & " "
            End If
            result = result & (I - 1) & " "
            If I = 1 Then
                result = result & "       : "
            Else
                If (Wavelength(I - 1) < 1000) Then
                    result = result & "( " & Wavelength(I - 1) & ") : "
                Else
                    result = result & "(" & Wavelength(I - 1) & ") : "
                End If
            End If
            ' Two decimals without digit grouping, right-aligned in 9 characters, e.g. "
            ' 12.35".
            result = result & FormatNumber(ks(I - 1), 2, TriState.UseDefault, TriState.UseDefault, TriState.False).ToString.PadLeft(9) & CrLf
        Next I
        If (numTemps = 1) Then
            result = result & str & "K " & (I - 1) & " (AmbT) : " & FormatNumber(ks(I - 1), 2, TriState.UseDefault, TriState.UseDefault, TriState.False).ToString.PadLeft(9) & CrLf
        ElseIf (numTemps = 2) Then
            result = result & str & "K " & (I - 1) & " (SmpT) : " & FormatNumber(ks(I - 1), 2, TriState.UseDefault, TriState.UseDefault, TriState.False).ToString.PadLeft(9) & CrLf
            result = result & str & "K " & I & " (AmbT) : " & FormatNumber(ks(I), 2, TriState.UseDefault, TriState.UseDefault, TriState.False).ToString.PadLeft(9) & CrLf
        End If
        KsToString = result
    End Function

    ''' <summary>
    ''' Reads the numKs Ks of a .ks1 file, as FormKValues.SaveTheFile writes it, into elements 0 to
    ''' numKs - 1. A file that does not fit this instrument gets the format message and returns
    ''' Nothing.
    ''' </summary>
    Function ReadKsFile(ByVal fileName As String) As Double()
        Dim sRead As IO.StreamReader = Nothing
        Dim s As String
        Dim Fields As New List(Of String)
        Dim ks() As Double
        Dim ptr As Integer
        Dim i As Integer
        ' Any runtime error, such as a short file or a non-integer wavelength line, also lands at
        ' Incorrect.
        On Error GoTo Incorrect

        sRead = New IO.StreamReader(fileName)
        s = sRead.ReadLine()
        ' The first line must equal numKs - 1; a non-numeric first line reads as 0 and is rejected.
        If Val(s) <> numKs - 1 Then GoTo Incorrect
        Do While s IsNot Nothing
            Fields.Add(s)
            s = sRead.ReadLine()
        Loop
        sRead.Close()
        ' Fields(0) is that count line. Wavelengths start at Fields(2) and repeat every 5 lines;
        ' temperature entries must read as the last wavelength plus 1, 2, and so on.
        ptr = 2
        For i = 1 To numWavelengths
            If Wavelength(i) <> CInt(Fields(ptr)) Then GoTo Incorrect
            ptr = ptr + 5
        Next i
        For i = 1 To numTemps
            If Wavelength(numWavelengths) + i <> CInt(Fields(ptr)) Then GoTo Incorrect
            ptr = ptr + 5
        Next i
        ' The Ks run consecutively from one line before the last stepped position.
        ptr = ptr - 1
        ReDim ks(numKs)
        For i = 1 To numKs
            ks(i - 1) = Val(Fields(ptr))
            ptr = ptr + 1
        Next i
        Return ks

Incorrect:
        If sRead IsNot Nothing Then sRead.Close()
        MsgBox("KS file format is incorrect for this instrument." & vbCrLf & vbCrLf & "There are an incorrect number of Ks.", vbExclamation + vbOKOnly, "Incorrect File.")
        Return Nothing
    End Function


End Module
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
Module ModMLR
    ''' <summary>
    ''' Constituent numbers 1 to 12 index ConOptions and cResults; slot 0 of both is never used.
    ''' </summary>
    Public Const CON_SOURCE As Integer = 1
    Public Const CON_TARGET As Integer = 2
    Public Const CON_AG As Integer = 3
    Public Const CON_CL As Integer = 4
    Public Const CON_P As Integer = 5
    Public Const CON_K As Integer = 6
    Public Const CON_CA As Integer = 7
    Public Const CON_MG As Integer = 8
    Public Const CON_NA As Integer = 9
    Public Const CON_NH4 As Integer = 10
    Public Const CON_NO3 As Integer = 11
    Public Const CON_S As Integer = 12

    Public Const FILTER_A = 1
    Public Const FILTER_B = 2
    Public Const FILTER_C = 3
    Public Const FILTER_D = 4
    Public Const FILTER_E = 5
    Public Const FILTER_F = 6
    Public Const FILTER_G = 7
    Public Const FILTER_H = 8

    Public DefaultCons(12) As Boolean
    Public mlrSuccess As Boolean
    Public mlrCancel As Boolean
    Public mCon As Integer        'The constituent for the most Recent MLR
    Public mNumFilters As Integer 'Number of filters involved in the MLR
    Public numTumbles As Integer
    Public numObserves As Integer
    Public currentMLR As Integer
    Public totalMLRs As Integer    'Total number of Multiple Linear Regressions to do.
    Public PrintOptions As Integer
    Public PrintChart As Boolean
    Public OWLIndex As Integer
    Public MLRFast As Boolean  'Speeds up the MLR at the expense of some precision
    Public ZeroConCheck As Boolean 'Turn on/off checking for non-zero concentrations in standards
    'Type Definitions
    Public Structure DateFit
        Public id As Integer
        Public doFit As Boolean
        Public dateOD As Double
    End Structure
    Structure TumbleResults
        Dim tumbleID As Integer
        Dim tMin As Double
        Dim tMax As Double
        Dim tSD As Double
        Dim tCorr As Double
        Dim tFM As Double
        Dim Header As String
        Dim Chosen As String
        Dim Results As String
        Dim KFile As KSFile
        Dim numSamples As Integer
        Dim id() As Integer
        Dim pred() As Double
        Dim lab() As Double
        Dim sigma2() As Boolean
        Dim Filters() As Boolean
    End Structure
    Structure ConResults
        ''' <summary>
        ''' Slots 0 to numTumbles hold one fit each; numTumbles + 2 is TumbleOne's scratch.
        ''' </summary>
        Dim tr() As TumbleResults
        Dim reduced As Boolean
        Dim fileNum As Integer
        ''' <summary>
        ''' Slot 0 is unused; excluded sample numbers start at 1.
        ''' </summary>
        Dim ZeroCon() As Integer
        Dim bSD As Double
        Dim bCorr As Double
        Dim bFM As Double
    End Structure
    'MLR function Globals
    ''' <summary>
    ''' Row-major, one row per observation: filter j of observation i sits at i * mNumFilters + j.
    ''' </summary>
    Public m_indeps() As Double   'The independent variables for the Most recent MLR
    ''' <summary>
    ''' Holds sample numbers as Doubles so rows stay traceable after RemoveSample swaps them.
    ''' </summary>
    Public m_ids() As Double      'The sample ids for the observances
    Public m_yvalues() As Double  'The dependent values for the Most Recent MLR
    ''' <summary>
    ''' Index 0 is the intercept; 1 to mNumFilters follow the selected filters in ascending order.
    ''' </summary>
    Public m_coefs() As Double    'The coeficients output from the Most Recent MLR
    Public m_residuals() As Double 'The Residual values for the samples
    'Globals
    Public cResults() As ConResults
    Public mlrResults As TumbleResults
    Public owlResults(4, 11, 30) As TumbleResults
    Public ConOptions(12) As Boolean  'Options for which constituents to create Ks for
    Public FilterOptions(40) As Boolean 'true/false array for filters to be in the MLR
    Public owlText As String
    Public aStats(3, 10, 30) As Stats
    Public rStats(3, 10, 30) As Stats
    'Functions
    Public Function MLR(indep() As Double, samples As Integer, indep_vars As Integer, yval() As Double, coef() As Double) As Integer
        Dim i, j, k As Integer 'temporary counters
        Dim error_flag As Integer : error_flag = 0
        Dim temp As Double
        Dim vect((samples + 1) * 3) As Double
        ' Each matrix row uses a stride of samples + 2 and spans indep_vars + 2 columns, the last
        ' holding the X'Y sums. Rows therefore stay apart only while indep_vars is no more than
        ' samples.
        Dim matrix((samples + 2) * (indep_vars + 2) + (indep_vars + 2)) As Double
        Dim sqr_section = samples + 1
        Dim cross_section = 2 * (samples + 1)
        ' The constant 1 in vect(0) builds the intercept column into every sample row.
        vect(0) = 1
        For i = 0 To samples - 1
            For j = 0 To indep_vars - 1
                vect(j + 1) = indep(i * indep_vars + j)
            Next j
            vect(indep_vars + 1) = yval(i)
            For k = 0 To indep_vars 'square section
                For j = 0 To indep_vars + 1  'formulate and accumulate
                    matrix((samples + 2) * k + j) = matrix((samples + 2) * k + j) + vect(k) * vect(j)
                Next j
                'cross product section (X'Y)
                vect(sqr_section + k) = matrix((samples + 2) * k + indep_vars + 1)
            Next k
            'sum y-squared
            vect(sqr_section + indep_vars + 1) = vect(sqr_section + indep_vars + 1) + vect(indep_vars + 1) * vect(indep_vars + 1)
        Next i
        ' transfer cross product to the solution side of the square matrix
        For i = 1 To indep_vars
            vect(cross_section + i) = matrix(i)
        Next i
        ' bring square matrix to row-echlon form
        For i = 0 To indep_vars      'for each column
            For k = i To indep_vars  'for each row from column to indep_vars
                'check for cases of:
                ' -all zeros  -solution exists but zero coef(s)  -no solution
                If matrix((samples + 2) * k + i) <> 0 Then Exit For
            Next k
            ' A For loop that runs out leaves k at indep_vars + 1, meaning every remaining entry
            ' in column i is zero.
            If k > indep_vars Then
                error_flag = 2  ' possible exit here
                Exit For
            End If
            ' switch rows k and i
            For j = 0 To indep_vars + 1
                temp = matrix((samples + 2) * i + j)
                matrix((samples + 2) * i + j) = matrix((samples + 2) * k + j)
                matrix((samples + 2) * k + j) = temp
            Next j
            ' 1 * (1/ row i , column i) = 1
            temp = 1 / matrix((samples + 2) * i + i)
            For j = 0 To indep_vars + 1
                matrix((samples + 2) * i + j) = matrix((samples + 2) * i + j) * temp
            Next j
            'Eliminate ?'s from other rows in this column
            For k = 0 To indep_vars
                If k <> i Then
                    temp = -1 * matrix((samples + 2) * k + i)
                    For j = 0 To indep_vars + 1
                        matrix((samples + 2) * k + j) = matrix((samples + 2) * k + j) + temp * matrix((samples + 2) * i + j)
                    Next j
                End If
            Next k
            If error_flag > 0 Then Exit For
        Next i
        'get coefficients, if no errors detected
        If (error_flag = 0) Then
            For i = 0 To indep_vars
                coef(i) = matrix((samples + 2) * i + indep_vars + 1)
            Next i
            ' MLR <> 0 then reduce the number of independent variables
        End If
        Erase vect
        Erase matrix
        MLR = error_flag
    End Function
    ''' <summary>
    ''' Treats filters(1) to filters(numWavelengths + 2) as a binary counter with filters(1) as the
    ''' lowest bit, and adds one, carrying through the filter flag. Returns how many entries are
    ''' True afterwards. For example True, True, False becomes False, False, True and returns 1. All
    ''' True wraps to all False and returns 0.
    ''' </summary>
    Public Function NextCombo(filters() As Boolean) As Integer
        Dim I As Integer
        Dim j As Integer
        Dim filter As Boolean = True

        For I = 1 To numWavelengths + 2
            If ((filters(I) = False) And (filter = False)) Then
                filters(I) = False
                filter = False
            ElseIf ((filters(I) = False) And (filter = True)) Then
                filters(I) = True
                filter = False
                j = j + 1
            ElseIf ((filters(I) = True) And (filter = False)) Then
                filters(I) = True
                filter = False
                j = j + 1
            Else
                filters(I) = False
                filter = True
            End If
        Next I
        Return j
    End Function
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
End Module
