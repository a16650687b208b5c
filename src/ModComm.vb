' Drives a family of measuring instruments over one serial port. LoadCommSettings picks per-model
' command strings, and the other functions use them to run readings and to move stored product
' records, switches and current settings as hex text. Traffic goes through FormMain.SerialPort and
' the shared rxBuf: SendCommand writes, GetResponse or GetResponse2 fills rxBuf until enough
' characters arrive or a cancel is flagged, and a Parse or Convert routine then reads rxBuf.
' Nearly every reading and transfer function calls Connect first, which opens the port, checks the
' acknowledge reply with ParseAckString and closes the port again. ParseAckString also sets the
' size and count globals that later length checks use, and the function then reopens the port for
' its own work. Floats travel as 8 hex digits in the instrument's bit layout, converted by
' ConvertHexToSingle and ConvertSingleToHex.
Imports System.IO.Ports
Imports System.Threading

Module ModComm

    ''' <summary>
    ''' Shared receive buffer: GetResponse and GetResponse2 clear it on entry and append every
    ''' character read, and the Parse and Convert routines read it afterwards, so a reply must be
    ''' parsed before the next GetResponse call overwrites it. After Connect it still holds the
    ''' acknowledge string, since ParseAckString only reads it.
    ''' </summary>
    Public rxBuf As String
    ''' <summary>
    ''' Command prefixes filled by LoadCommSettings for the current InstrumentType; SendCommand
    ''' writes one alone or followed by a text argument and a NUL. Until LoadCommSettings has run,
    ''' each of these is Nothing.
    ''' </summary>
    Public cmdAck, cmdBeep, cmdDisp, cmdUpload, cmdDownload, cmdReadStd, cmdReadSamp, cmdRead2ndStd As String
    Public cmdSendODs, cmdDLoadSwitch, cmdUploadSwitch, cmdSendSavedSamples, cmdEraseSavedSamples As String
    Public cmdSendSavedResults, cmdEraseSavedResults, cmdSendCurrents, cmdGetCurrents, cmdSendRaw As String
    ''' <summary>
    ''' Connect and every GetResponse or GetResponse2 call reset this to False, and this module
    ''' never sets it to True, so the callers' cancel checks only see a value set while a
    ''' GetResponse wait is pumping events through Application.DoEvents.
    ''' </summary>
    Public isCancelled As Boolean

    ''' <summary>
    ''' Fills the command strings for InstrumentType. A command that a branch does not set keeps its
    ''' previous value, which is Nothing before the first assignment. cmdSendSavedResults and
    ''' cmdEraseSavedResults are set only for "50", cmdGetCurrents only for "50" and "101", and "AH"
    ''' sets no cmdDisp.
    ''' "440" and unknown types only show an error and change nothing.
    ''' </summary>
    Public Sub LoadCommSettings()

        ' The "101" and "44" branches assign identical strings to every command they both set.
        Select Case InstrumentType
            Case "101"
                cmdAck = ":A"
                cmdBeep = ":B"
                cmdDisp = ":D"
                cmdUpload = ":R"
                cmdDownload = ":T"
                cmdReadStd = ":CS"
                cmdReadSamp = ":CR"
                cmdRead2ndStd = ":CT"
                cmdSendODs = ":OD"
                cmdDLoadSwitch = ":K"
                cmdUploadSwitch = ":J"
                cmdSendSavedSamples = ":SS"
                cmdEraseSavedSamples = ":F"
                cmdSendCurrents = ":EU"
                cmdGetCurrents = ":ED"
                cmdSendRaw = ":WR"
            Case "44"
                cmdAck = ":A"
                cmdBeep = ":B"
                cmdDisp = ":D"
                cmdUpload = ":R"
                cmdDownload = ":T"
                cmdReadStd = ":CS"
                cmdReadSamp = ":CR"
                cmdRead2ndStd = ":CT"
                cmdSendODs = ":OD"
                cmdDLoadSwitch = ":K"
                cmdUploadSwitch = ":J"
                cmdSendSavedSamples = ":SS"
                cmdEraseSavedSamples = ":F"
                cmdSendCurrents = ":EU"
                cmdSendRaw = ":WR"
            Case "50"

                cmdAck = ":A"
                cmdBeep = ":B"
                cmdDisp = ":D"
                cmdUpload = ":R"
                cmdDownload = ":T"
                cmdReadStd = ":CS"
                cmdReadSamp = ":CR"
                cmdRead2ndStd = ":CT"
                cmdSendODs = ":OD"
                cmdDLoadSwitch = ":K"
                cmdUploadSwitch = ":J"
                cmdSendSavedSamples = ":SS"
                ' Unlike "101" and "44", which erase saved samples with ":F", this branch uses
                ' ":G" for that and gives ":F" to cmdEraseSavedResults.
                cmdEraseSavedSamples = ":G"
                cmdSendSavedResults = ":HS"
                cmdEraseSavedResults = ":F"
                cmdSendCurrents = ":EU"
                cmdGetCurrents = ":ED"
                cmdSendRaw = ":WR"
            Case "440"
                MsgBox("No communication protocols defined!", MsgBoxStyle.Critical, "Error")
            Case "AH"
                cmdAck = ":A"
                cmdBeep = ":B"
                ' Upload and download carry a fixed "0" in the command itself; GetAHProduct writes
                ' these same characters one at a time with pauses instead of using cmdDownload.
                cmdUpload = ":U0"
                cmdDownload = ":D0"
                cmdReadStd = ":N"
                cmdReadSamp = ":S"
                cmdRead2ndStd = ":CT"
                cmdSendODs = ":OD"
                cmdDLoadSwitch = ":K"
                cmdUploadSwitch = ":J"
                cmdSendSavedSamples = ":SS"
                cmdEraseSavedSamples = ":G"
                cmdSendCurrents = ":EU"
                cmdSendRaw = ":WR"
            Case Else
                MsgBox("Undefined Instrument", MsgBoxStyle.Critical, "Error")
        End Select

    End Sub

    ''' <summary>
    ''' Stores the port name under HKEY_CURRENT_USER and in ComPort, so the next Connect opens this
    ''' port before scanning the others. Connect calls it after a scanned port answers with a reply
    ''' starting with "V".
    ''' </summary>
    Public Sub SavePort(ByVal PortName As String)

        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Veldevex\ZX-101RZRZ", "Port", PortName)
        ComPort = PortName

    End Sub

    ''' <summary>
    ''' Returns True only when the acknowledge reply passes ParseAckString. It tries ComPort first,
    ''' then every port SerialPort.GetPortNames lists, twice per round, and asks the user between
    ''' rounds. On every return path the port is closed, so callers reopen it before sending. A
    ''' reply that parses sets InstrumentTypeAck, InstrumentSize, SwitchSize, NumFilters,
    ''' ScansPerRead, ReadCycles and SumsPerScan as a side effect.
    ''' </summary>
    Public Function Connect() As Boolean		'Reading
        Dim i As Integer
        Connect = True
        isCancelled = False

        ' FormMessage stays visible through the whole scan and is closed on success or after the
        ' user declines another round.
        FormMessage.Message.Text = "Attempting to connect."
        FormMessage.Show()

        With FormMain.SerialPort

            ' The last saved port is tried first.
            .PortName = ComPort

            Try
                .Open()
                ' Discards bytes already buffered so the reply read next starts fresh.
                .ReadExisting()
                ' The port is already open, so SendCommand writes directly instead of calling
                ' Connect again.
                SendCommand(cmdAck)

                ' Wait is False, so GetResponse makes one pass over whatever arrived during
                ' SendCommand's Delay(0.4). With length 0 the required length falls back to the
                ' header length, 1 character.
                If Not GetResponse("V", 0, False) Then
                    If isCancelled = True Then GoTo Done
                    FormMessage.Message.Text = "Trying to connect on another port."
                    .Close()
                    GoTo TryHarder
                Else
                    ' A reply of the right length that begins with any other character counts as
                    ' no instrument on this port.
                    If rxBuf.StartsWith("V") = False Then
                        If isCancelled = True Then GoTo Done
                        FormMessage.Message.Text = "Trying to connect on another port."
                        .Close()
                        GoTo TryHarder
                    Else
                        ' A "V" reply that fails ParseAckString still ends the search; Connect
                        ' returns False, and ParseAckString has already shown its message if the
                        ' failure came after the "V" test.
                        If ParseAckString() = False Then Connect = False
                    End If
                End If

                FormMessage.Close()
                .Close()

            Catch ex As Exception
                ' Any exception on ComPort, such as Open failing for a port name that no longer
                ' exists, leads to the full scan after a pause.
                FormMessage.Message.Text = "Trying to connect on another port."
                Delay(1.0)
                GoTo TryHarder
            End Try

            ' Reached only when ComPort answered with "V"; the result is what ParseAckString
            ' decided.
            Exit Function
TryHarder:
            ' Setting PortName on an open SerialPort raises an exception, so a port left open by
            ' the failed attempt is closed before the scan assigns new names.
            If .IsOpen Then .Close()

            Do
                ' Each round lists the ports afresh and tries them all twice, so ComPort is
                ' retried along with the rest and a port that appears between passes is picked up.
                For i = 1 To 2
                    Dim ports As String() = SerialPort.GetPortNames()
                    For Each portname As String In ports
                        ' Errors on one port are swallowed so the scan moves on to the next name.
                        Try
                            .PortName = portname
                            .Open()
                            .ReadExisting()
                            SendCommand(cmdAck)
                            If Not GetResponse("V", 0, False) Then
                                If isCancelled = True Then GoTo Done
                                .Close()
                            Else
                                If rxBuf.StartsWith("V") = False Then
                                    If isCancelled = True Then GoTo Done
                                    .Close()
                                Else
                                    If ParseAckString() = False Then Connect = False
                                    .Close()
                                    FormMessage.Close()
                                    ' The port is saved whenever it answered with "V", even if
                                    ' ParseAckString rejected the reply and Connect returns False.
                                    SavePort(portname)
                                    Exit Function
                                End If
                            End If
                        Catch ex As Exception
                        End Try
                        If .IsOpen Then .Close()
                    Next
                Next i
                If False Then
                    If (MsgBox("BRARORIA-101RZ not found.  Check your RS232 cable connection and restart your instrument, then put it in DATA LINK mode.  Select Yes to try again. Select No to cancel.", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.Critical, "Try Again?") = MsgBoxResult.Yes) Then
                    Else
                        Exit Do
                    End If
                Else
                    ' Yes starts another round of two passes over the port list; No leaves the
                    ' loop and Connect returns False.
                    If (MsgBox("BRARORIA-101RZ not found.  Check your USB cable connection and restart your instrument, then put it in DATA LINK mode.  Select Yes to try again. Select No to cancel.", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.Critical, "Try Again?") = MsgBoxResult.Yes) Then
                    Else
                        Exit Do
                    End If
                End If

            Loop
        End With
        FormMessage.Close()
' A cancel during either handshake jumps here directly, past the FormMessage.Close above.
Done:
        If FormMain.SerialPort.IsOpen Then FormMain.SerialPort.Close()
        Connect = False
    End Function

    ''' <summary>
    ''' Writes a single "X" on ComPort and closes the port, swallowing every error; if the port is
    ''' already open, Open raises and nothing is sent.
    ''' </summary>
    Public Sub Disconnect()	  'Reading
        With FormMain.SerialPort
            .PortName = ComPort
            Try
                .Open()
                FormMain.SerialPort.Write("X")
                If .IsOpen Then .Close()
            Catch ex As Exception
            End Try
        End With
    End Sub

    ''' <summary>
    ''' With no message, cmd is written alone, e.g. ":B"; with one, cmd, message and a NUL are
    ''' written, so for model "101" SendCommand(cmdDisp, "Zero Adjust") writes ":DZero Adjust" plus
    ''' Chr(0). If the port is closed it calls Connect, which closes the port again, then reopens
    ''' it; if Connect fails it returns without writing. Each write is followed by Delay(0.4), so a
    ''' GetResponse call with Wait False only sees what arrived in that pause.
    ''' </summary>
    Public Sub SendCommand(ByVal cmd As String, Optional ByVal message As String = "")   'Reading
        If Not FormMain.SerialPort.IsOpen Then
            If Not Connect() Then Exit Sub
            FormMain.SerialPort.Open()
        End If
        If message.Length = 0 Then
            FormMain.SerialPort.Write(cmd)
        Else
            FormMain.SerialPort.Write(cmd & message & vbNullChar)
        End If
        Delay(0.4)
    End Sub

    ''' <summary>
    ''' Collects received characters into rxBuf and passes when at least the larger of length and
    ''' Header.Length has arrived, e.g. (":A", 4) needs 4 characters and ("V", 0) needs 1. With Wait
    ''' True it keeps polling, pumping events between passes, until that count is met or a cancel is
    ''' flagged. rxBuf is cleared only on entry, so the characters of all passes accumulate.
    ''' </summary>
    Public Function GetResponse(ByVal Header As String, Optional ByVal length As Integer = 0, Optional ByVal Wait As Boolean = False) As Boolean	  'Reading

        Dim intLength As Integer = length

        GetResponse = True
        If length < Header.Length Then intLength = Header.Length
        isCancelled = False
        rxBuf = ""

        With FormMain.SerialPort
            Try
                ' ReadTimeout bounds only ReadChar, and ReadChar is only called while BytesToRead
                ' is positive, so with Wait True the loop ends only on enough characters, a cancel
                ' or an exception.
                .ReadTimeout = 5000

10:             Application.DoEvents()
                If isCancelled Then GoTo Done

20:             Do While .BytesToRead > 0
                    ' Characters are appended in arrival order, line endings included;
                    ' GetResponse2 is the variant that filters those out.
                    rxBuf &= Chr(.ReadChar())
                    Application.DoEvents()
                Loop

30:             If rxBuf.Length < intLength Or InStr(rxBuf, Header) < 0 Then
                    GetResponse = False
                    If Wait = True Then GoTo 10
                End If

            Catch ex As Exception
                ' The exception ends the wait; the return value keeps whatever was set before it,
                ' and rxBuf keeps the characters read so far.
                MsgBox("There was an error communicating with the instrument.", MsgBoxStyle.Critical, "Error")
            End Try

        End With
Done:

        ' A cancel flagged during the wait turns the result into False even when enough characters
        ' had arrived.
        If isCancelled Then GetResponse = False
    End Function

    ''' <summary>
    ''' Same as GetResponse, but drops every character below a space, and a reply without Header
    ''' fails. Carriage returns and line feeds never reach rxBuf and do not count toward the length.
    ''' </summary>
    Public Function GetResponse2(ByVal Header As String, Optional ByVal length As Integer = 0, Optional ByVal Wait As Boolean = False) As Boolean	  'Reading
        Dim s As String
        Dim intLength As Integer = length

        GetResponse2 = True
        If length < Header.Length Then intLength = Header.Length
        isCancelled = False
        rxBuf = ""

        With FormMain.SerialPort
            Try
                .ReadTimeout = 5000

10:             Application.DoEvents()
                If isCancelled Then GoTo Done

20:             Do While .BytesToRead > 0
                    s = Chr(.ReadChar())
                    ' This is a String comparison; under Option Compare Binary it orders by
                    ' character code, so only codes 32 and above are kept.
                    If s >= " " Then rxBuf &= s
                    Application.DoEvents()
                Loop

30:             If rxBuf.Length < intLength Or InStr(rxBuf, Header) = 0 Then
                    GetResponse2 = False
                    If Wait = True Then GoTo 10
                End If

            Catch ex As Exception
                MsgBox("There was an error communicating with the instrument.", MsgBoxStyle.Critical, "Error")
            End Try

        End With
Done:

        If isCancelled Then GetResponse2 = False
    End Function

    ''' <summary>
    ''' Splits the acknowledge reply in rxBuf on single spaces and reads fields 1 to 8. It returns
    ''' False without a message when rxBuf does not start with "V", and with a message when there
    ''' are fewer than nine fields, a conversion fails, or the channel counts disagree with
    ''' numWavelengths, numTemps and numDarks. Globals assigned before a failing check keep their
    ''' new values.
    ''' </summary>
    Public Function ParseAckString() As Boolean  'Reading
        ' Any conversion error, such as a field that is not hexadecimal, jumps to the message and
        ' returns False.
        On Error GoTo Done

        Dim Temp() As String
        Dim NumSamples As Integer

        ParseAckString = False

        If rxBuf.StartsWith("V") = False Then Exit Function

        NumSamples = 0

        Debug.WriteLine("Ack String: " & rxBuf)

        ' Fields are separated by exactly one space; two spaces in a row yield an empty field,
        ' which shifts every later index and fails CInt.
        Temp = rxBuf.Split(CChar(" "))
        ' UBound 8 means nine fields, Temp(0), the part that starts with "V", through Temp(8).
        If UBound(Temp) < 8 Then GoTo Done

        ' Field 1 is read as decimal; the following fields get "&H" and are read as hexadecimal,
        ' e.g. a size field "1C8" gives 456.
        InstrumentTypeAck = CInt(Temp(1))
        InstrumentSize = CInt("&H" & Temp(2))
        SwitchSize = CInt("&H" & Temp(3))
        ' With NumSamples at 1, the filter count is field 4, the channel count field 5, and the
        ' remaining values fields 6 to 8.
        NumSamples = 1
        NumFilters = CInt("&H" & Temp(3 + NumSamples))      'Get Filter Info
        ' Field 4 must equal numWavelengths + numTemps; it becomes NumFilters, the number of
        ' values ParseODs reads.
        If NumFilters <> numWavelengths + numTemps Then GoTo Done
        If CInt("&H" & Temp(4 + NumSamples)) <> numWavelengths + numTemps + numDarks Then GoTo Done
        ScansPerRead = CInt("&H" & Temp(5 + NumSamples))
        ReadCycles = CInt("&H" & Temp(6 + NumSamples))
        ' Only the first two hex digits of field 8 are used; anything after them is ignored.
        SumsPerScan = CInt("&H" & Mid(Temp(7 + NumSamples), 1, 2))

        ParseAckString = True
        Exit Function
Done:

        MsgBox("The software could not determine the version of the instrument.", MsgBoxStyle.Critical, "Error")

    End Function

    ''' <summary>
    ''' Reads NumFilters floats from the reply to cmdSendODs: value i is the 8 hex digits at
    ''' position (i - 1) * 8 + 2 of the trimmed reply, skipping the header character, e.g. value 1
    ''' at characters 2 to 9 and value 3 at 18 to 25. Each goes through ConvertHexToSingle into s(1)
    ''' upward, so s needs at least NumFilters + 1 elements.
    ''' </summary>
    Private Sub ParseODs(ByVal s() As Double)	 'Reading
        Dim Temp() As String
        Dim tempStr As String

        Dim ndx As Integer
        Temp = rxBuf.Split(CChar(vbCr))
        ndx = -1
        If Temp(0).Length < 8 Then ndx = 0
        ' Trim strips leading and trailing whitespace, so a reply that begins with a line ending
        ' still has its header at position 1.
        rxBuf = rxBuf.Trim()

        Dim i As Integer
        For i = 1 To NumFilters
            If (False) Then
                If (i = 1) Then
                    tempStr = Mid(TrimWhitespace(Temp(i + ndx)), 2, 8)
                Else
                    tempStr = Mid(TrimWhitespace(Temp(i + ndx)), 1, 8)
                End If
            Else
                If (False) Then
                    tempStr = Mid(rxBuf, (i - 1) * 8 + 3, 8)
                Else
                    tempStr = Mid(rxBuf, (i - 1) * 8 + 2, 8)
                End If
            End If
            ' A reply too short for NumFilters values can give an odd-length chunk;
            ' ConvertHexToSingle then throws FormatException, which CollectData's Try reports.
            s(i) = ConvertHexToSingle(tempStr)
        Next

    End Sub

    ''' <summary>
    ''' Runs a full reading: zero adjust, first standard, ReadCycles sample readings and second
    ''' standard, then fetches the results with cmdSendODs and parses them into s. Each step writes
    ''' a display text or a read command and then waits, with Wait True, for at least two
    ''' characters; isCancelled is checked only after the waits that follow a read command. Returns
    ''' True only after the results were read and parsed.
    ''' </summary>
    Public Function CollectData(ByVal s() As Double) As Boolean	  'Reading
        Dim i As Integer

        If False Then
            Return Collect44Data(s)
        End If

        CollectData = False

        ' Connect refreshes NumFilters and ReadCycles from the acknowledge reply and closes the
        ' port.
        If Not Connect() Then Exit Function

        With FormMain.SerialPort
            Try

                ' The port is reopened here; otherwise the first SendCommand would call Connect
                ' again.
                If FormMain.SerialPort.IsOpen = False Then .Open()

                SendCommand(cmdDisp, "Zero Adjust")
                GetResponse(":C", 2, True)

                SendCommand(cmdBeep)
                SendCommand(cmdReadStd)

                FormMessage.Message.Text = "Clear chamber and press measure."
                FormMessage.Show()
                GetResponse(":C", 2, True)
                If isCancelled Then GoTo Done
                FormMessage.Hide()

                ' Messages alternate by cycle: cycle 1 asks to insert, even cycles to remove and
                ' turn, odd cycles from 3 on to remove and replace, so ReadCycles 4 gives insert,
                ' turn, replace, turn.
                For i = 1 To ReadCycles
                    If i = 1 Then
                        SendCommand(cmdDisp, "Insert Sample")
                        FormMessage.Message.Text = "Insert Sample."
                    Else
                        If i Mod 2 = 0 Then
                            SendCommand(cmdDisp, "Remove & Turn")
                            FormMessage.Message.Text = "Remove, and turn sample."
                        Else
                            SendCommand(cmdDisp, "Remove & Replace")
                            FormMessage.Message.Text = "Remove and replace sample."
                        End If
                    End If
                    GetResponse(":C", 2, True)

                    SendCommand(cmdBeep)
                    SendCommand(cmdReadSamp)

                    FormMessage.Show()
                    GetResponse(":C", 2, True)
                    If isCancelled Then GoTo Done
                Next

                SendCommand(cmdDisp, "Remove & Press M")
                GetResponse(":C", 2, True)

                SendCommand(cmdBeep)
                SendCommand(cmdRead2ndStd)
                FormMessage.Message.Text = "Remove sample and press measure."

                GetResponse(":C", 2, True)
                If isCancelled Then GoTo Done

                SendCommand(cmdSendODs)
                If False Then
                    If Not GetResponse("D", NumFilters * 8 + 1) Then GoTo Done
                Else
                    ' This read is a single pass, since Wait defaults to False, so the whole reply
                    ' must arrive within SendCommand's pause; e.g. 16 filters need 16 * 8 + 2 =
                    ' 130 characters. A shorter reply or a cancel returns False without parsing.
                    If Not GetResponse("D", NumFilters * 8 + 2) Then GoTo Done
                End If


                ParseODs(s)

                ' Elements 15 and 16 are divided by 100, like the scaling DownloadSavedSamples
                ' applies to saved values above numWavelengths.
                s(15) = s(15) / 100.0
                s(16) = s(16) / 100.0

            Catch ex As Exception
                ' Any exception, including a FormatException from ParseODs, shows this message and
                ' goes to the port cleanup; the function returns False.
                MsgBox("There was an error communicating with the instrument.", MsgBoxStyle.Critical, "Error")
                FormMessage.Close()
                GoTo Done2
            End Try

            FormMessage.Close()
            If .IsOpen Then .Close()
        End With
        CollectData = True
        Exit Function
Done:
        FormMessage.Close()
Done2:
        If FormMain.SerialPort.IsOpen Then FormMain.SerialPort.Close()
    End Function

    ''' <summary>
    ''' Builds a reading from raw counts: one ReadRaw for the first standard, ReadCycles for the
    ''' sample and one for the second standard, all with ConnectIt False so the port stays open
    ''' between them. The two standard readings are summed into stds and the sample readings into
    ''' samps, and CalculateODs turns the sums into s. The operator is prompted with plain message
    ''' boxes, not by instrument replies.
    ''' </summary>
    Public Function Collect44Data(ByVal s() As Double) As Boolean
        Dim i, j As Integer
        Collect44Data = False
        Dim stds(18) As Double
        Dim samps(18) As Double
        Dim msg As String
        Dim k As Integer
        Dim raw(18) As Double

        For i = 0 To 18
            stds(i) = 0
            samps(i) = 0
            raw(i) = 0
        Next

        If Not Connect() Then Exit Function

        With FormMain.SerialPort
            Debug.WriteLine(" ")
            Debug.WriteLine("Starting Reading")

            ' Reopening the port lets ReadRaw, called with ConnectIt False, skip its own Connect.
            If FormMain.SerialPort.IsOpen = False Then .Open()
            Debug.WriteLine("     Sending Beep")
            SendCommand(cmdBeep)
            Debug.WriteLine("     Asking for 1st Std Raw")
            ' Up to five tries for the first standard: a success sets k to 10, the For steps it to
            ' 11 and exits, while five failures leave k at 5, so the k < 10 test tells them apart.
            ' A failed ReadRaw closes the port, so the next try goes through Connect again.
            For k = 0 To 4
                If ReadRaw(raw, False) = True Then
                    k = 10
                End If
            Next
            If k < 10 Then
                Debug.WriteLine("44 Reading Error")
                FormMessage.Close()
                If FormMain.SerialPort.IsOpen Then FormMain.SerialPort.Close()
                MsgBox("There was an error communicating with the instrument. Please cycle power and try again.", MsgBoxStyle.Critical, "Error")
                Exit Function
            End If
            ' ParseRaw fills raw from index 1, so raw(i + 1) moves 18 values into the 0-based
            ' stds(0) to stds(17).
            For i = 0 To 17
                stds(i) = stds(i) + raw(i + 1)
            Next

            If isCancelled Then
                GoTo Done3
            End If

            ' Each cycle beeps, shows a prompt and adds one raw reading into samps; cycle 1 asks
            ' to insert the sample and every later cycle to remove and turn it. A failed ReadRaw
            ' or a cancel leaves without calculating.
            For i = 1 To ReadCycles
                If i = 1 Then
                    msg = "Insert Sample and press ok."
                Else
                    msg = "Remove, and turn sample and press ok."
                End If
                Debug.WriteLine("     Sending Beep")
                SendCommand(cmdBeep)

                If (MsgBox(msg) = MsgBoxResult.Ok) Then
                    Debug.WriteLine("     Asking for Raw Sample " & CStr(i))
                    If Not ReadRaw(raw, False) Then GoTo Done3
                    For j = 0 To 17
                        samps(j) = samps(j) + raw(j + 1)
                    Next
                End If
                If isCancelled Then
                    GoTo Done3
                End If


            Next

            Debug.WriteLine("     Sending Beep")
            SendCommand(cmdBeep)
            msg = "Remove sample and press measure."
            If (MsgBox(msg) = MsgBoxResult.Ok) Then
                Debug.WriteLine("     Asking for 2nd Std Raw")
                If Not ReadRaw(raw, False) Then GoTo Done3
                For j = 0 To 17
                    stds(j) = stds(j) + raw(j + 1)
                Next
            End If

            Debug.WriteLine("     Calculatig ODS")
            ' CalculateODs gets sums, not averages: stds holds two standard readings and samps
            ' ReadCycles sample readings per channel.
            CalculateODs(stds, samps, s)

            FormMessage.Close()
            If .IsOpen Then .Close()
        End With
        Debug.WriteLine("Reading Complete")

        Debug.WriteLine(" ")
        Collect44Data = True
        Exit Function
' A cancel or failed reading ends here with the result still False and s untouched.
Done3:
        Debug.WriteLine("44 Reading Cancelled")
        FormMessage.Close()
        If FormMain.SerialPort.IsOpen Then FormMain.SerialPort.Close()
        Exit Function

    End Function

    ''' <summary>
    ''' Downloads instrument products 0 to 9 into prods(1) to prods(10), so prods is used 1-based
    ''' here. When the active MDI child is FormBackup101, it also reads switches 0 and 1 into
    ''' switch(1) and switch(2) and hands each product to that form. InstrumentSize must be 456, or
    ''' nothing is read. The result turns True before the transfer and back to False on a cancel or
    ''' a communication error.
    ''' </summary>
    Public Function Get101XLProduct(ByRef prods() As Product101XLUSB, ByRef switch() As Switch101XL) As Boolean	'Reading
        Dim i As Integer

        Dim FormBackup101 As FormBackup101

        Get101XLProduct = False

        If Not Connect() Then Exit Function

        If False Then
            If InstrumentSize <> 472 Then
                MsgBox("The product size in the internal firmware of the instrument does not match the product size in this software. Contact Veldevex for a software upgrade.", MsgBoxStyle.Exclamation, "Error")
                Exit Function
            End If
        Else
            ' 456 bytes is exactly what Convert101XLPacket consumes: 24 name digits, 64 for 16
            ' current pairs, 2 for flags, 16 for two temperatures, 6 for three curve orders and 4
            ' * 200 for the constituents, 912 hex digits in all.
            If InstrumentSize <> 456 Then
                MsgBox("The product size in the internal firmware of the instrument does not match the product size in this software. Contact Veldevex for a software upgrade.", MsgBoxStyle.Exclamation, "Error")
                Exit Function
            End If
        End If

        Get101XLProduct = True

        FormBackup101 = Nothing
        ' The child is matched by Name and cast only on a match; the loop checks the name again
        ' before each LoadProduct call.
        If FormMain.ActiveMdiChild.Name = "FormBackup101" Then
            FormBackup101 = DirectCast(FormMain.ActiveMdiChild, FormBackup101)
        End If

        With FormMain.SerialPort
            Try

                If FormMain.SerialPort.IsOpen = False Then .Open()

                FormMessage.Message.Text = " "
                FormMessage.Show()

                For i = 1 To 10
                    FormMessage.Message.Text = "Downloading product #" & CStr(i - 1)
                    ' For model "101" this writes ":T", the product digit and a NUL, e.g. ":T0"
                    ' for the first product.
                    SendCommand(cmdDownload, CStr(i - 1))
                    ' The reply must reach 456 * 2 + 5 = 917 characters; Convert101XLPacket skips
                    ' the first 3 and reads the next 912.
                    GetResponse("T", InstrumentSize * 2 + 5, True)
                    ' With Wait True the call returns only when the length is met or a cancel is
                    ' flagged; a cancel leaves with False.
                    If isCancelled = True Then Get101XLProduct = False : GoTo Done
                    Convert101XLPacket(prods(i))
                    If FormMain.ActiveMdiChild.Name = "FormBackup101" Then
                        FormBackup101.LoadProduct(i, False)
                    End If
                Next

                ' Switches are read only when the backup form is active, and switch is filled
                ' 1-based like prods.
                If FormMain.ActiveMdiChild.Name = "FormBackup101" Then
                    For i = 1 To 2
                        FormMessage.Message.Text = "Downloading switch #" & CStr(1)
                        SendCommand(cmdDLoadSwitch, CStr(i - 1))
                        ' Switch replies need SwitchSize * 2 + 3 characters; ConvertSwitchPacket
                        ' reads 170 hex digits from offset 3.
                        GetResponse("T", SwitchSize * 2 + 3, True)
                        If isCancelled = True Then Get101XLProduct = False : GoTo Done
                        ConvertSwitchPacket(switch(i))
                    Next
                End If

            Catch ex As Exception
                MsgBox("There was an error communicating with the instrument.", MsgBoxStyle.Exclamation, "Error")
                Get101XLProduct = False
            End Try

            If .IsOpen Then .Close()
            FormMessage.Close()
Done:
            If .IsOpen Then .Close()

        End With
    End Function

    ''' <summary>
    ''' Same download sequence as Get101XLProduct, but prods is filled 0-based, prods(0) to
    ''' prods(9), no switches are read, and InstrumentSize must be 492.
    ''' </summary>
    Public Function Get44XLProduct(ByRef prods() As Product44, ByRef switch() As Switch101XL) As Boolean	'Reading
        Dim i As Integer

        Dim FormBackup44XL As FormBackup44

        Get44XLProduct = False

        If Not Connect() Then Exit Function
        Debug.WriteLine(CStr(InstrumentSize) & " = " & CStr(492))
        ' Convert44XLPacket consumes 984 hex digits: 24 for the name, 72 for 18 current pairs, 2
        ' for flags, 16 for two temperatures, 6 for curve orders and 4 * 216 for constituents with
        ' 19 kvals each, and 984 / 2 = 492.
        If InstrumentSize <> 492 Then
            MsgBox("The product size in the internal firmware of the instrument does not match the product size in this software. Contact Veldevex for a software upgrade.", MsgBoxStyle.Exclamation, "Error")
            Exit Function
        End If

        Get44XLProduct = True

        FormBackup44XL = Nothing
        If FormMain.ActiveMdiChild.Name = "FormBackup44" Then
            FormBackup44XL = DirectCast(FormMain.ActiveMdiChild, FormBackup44)
        End If

        With FormMain.SerialPort
            Try

                If FormMain.SerialPort.IsOpen = False Then .Open()

                FormMessage.Message.Text = " "
                FormMessage.Show()

                For i = 1 To 10
                    FormMessage.Message.Text = "Downloading product #" & CStr(i - 1)


                    SendCommand(cmdDownload, CStr(i - 1))
                    ' 492 * 2 + 5 = 989 characters are required.
                    GetResponse("T", InstrumentSize * 2 + 5, True)
                    Debug.WriteLine("Got product " & CStr(i - 1))
                    If isCancelled Then
                        Get44XLProduct = False
                        GoTo Done
                    End If
                    Convert44XLPacket(prods(i - 1))
                    Debug.WriteLine("Converted product " & CStr(i - 1))
                    Debug.WriteLine("Loaded product in " & FormMain.ActiveMdiChild.Name)
                    If FormMain.ActiveMdiChild.Name = "FormBackup44" Then
                        FormBackup44XL.LoadProduct(i - 1, False)
                    End If
                    Debug.WriteLine("Loaded product " & CStr(i - 1))

                Next

            Catch ex As Exception
                MsgBox("There was an error communicating with the instrument.", MsgBoxStyle.Exclamation, "Error")
                Get44XLProduct = False
            End Try

            If .IsOpen Then .Close()
            FormMessage.Close()
Done:
            If .IsOpen Then .Close()

        End With
    End Function

    ''' <summary>
    ''' Downloads products 0 to 9 into prods(0) to prods(9) and passes each to the form when the
    ''' active MDI child is named FormBackup50USB; InstrumentSize must be 445.
    ''' </summary>
    Public Function Get50Product(ByRef prods() As Product50USB) As Boolean	'Reading
        Dim i As Integer

        Dim Form50XL As FormBackup50

        Get50Product = False

        If Not Connect() Then Exit Function

        ' Convert50Packet consumes 890 hex digits: 8 for the 4-character name, 2 for flags, 64 for
        ' currents, 40 for five floats, 6 for curve orders, 2 for num_cycles and 4 * 192 for
        ' constituents, and 890 / 2 = 445.
        If InstrumentSize <> 445 Then
            MsgBox("The product size in the internal firmware of the instrument does not match the product size in this software. Contact Veldevex for a software upgrade.", MsgBoxStyle.Exclamation, "Error")
            Exit Function
        End If

        Get50Product = True


        Form50XL = Nothing
        If FormMain.ActiveMdiChild.Name = "FormBackup50USB" Then
            Form50XL = DirectCast(FormMain.ActiveMdiChild, FormBackup50)
        End If

        With FormMain.SerialPort
            Try

                If FormMain.SerialPort.IsOpen = False Then .Open()

                FormMessage.Message.Text = " "
                FormMessage.Show()

                For i = 0 To 9
                    FormMessage.Message.Text = "Downloading product #" & CStr(i)
                    SendCommand(cmdDownload, CStr(i))
                    ' 445 * 2 + 5 = 895 characters are required.
                    GetResponse("T", InstrumentSize * 2 + 5, True)
                    If isCancelled Then Get50Product = False : GoTo Done
                    Convert50Packet(prods(i))
                    If FormMain.ActiveMdiChild.Name = "FormBackup50USB" Then
                        Form50XL.LoadProduct(CShort(i), False)
                    End If
                Next

            Catch ex As Exception
                MsgBox("There was an error communicating with the instrument.", MsgBoxStyle.Exclamation, "Error")
                Get50Product = False
            End Try

            If .IsOpen Then .Close()
            FormMessage.Close()
Done:
            If .IsOpen Then .Close()

        End With
    End Function

    ''' <summary>
    ''' Same sequence as Get50Product for the form named FormBackup50IQ, but with no Try block, so
    ''' exceptions from the transfer or from Convert50Packet reach the caller.
    ''' </summary>
    Public Function Get50IQProduct(ByRef prods() As Product50USB) As Boolean	'Reading
        Dim i As Integer

        Dim Form50XL As FormBackup50IQ

        Get50IQProduct = False

        If Not Connect() Then Exit Function

        If InstrumentSize <> 445 Then
            MsgBox("The product size in the internal firmware of the instrument does not match the product size in this software. Contact Veldevex for a software upgrade.", MsgBoxStyle.Exclamation, "Error")
            Exit Function
        End If

        Get50IQProduct = True

        Form50XL = Nothing
        If FormMain.ActiveMdiChild.Name = "FormBackup50IQ" Then
            Form50XL = DirectCast(FormMain.ActiveMdiChild, FormBackup50IQ)
        End If

        With FormMain.SerialPort

            If FormMain.SerialPort.IsOpen = False Then .Open()

            FormMessage.Message.Text = " "
            FormMessage.Show()

            For i = 0 To 9
                FormMessage.Message.Text = "Downloading product #" & CStr(i)
                SendCommand(cmdDownload, CStr(i))
                GetResponse("T", InstrumentSize * 2 + 5, True)
                If isCancelled Then Get50IQProduct = False : GoTo Done
                Convert50Packet(prods(i))
                If FormMain.ActiveMdiChild.Name = "FormBackup50IQ" Then Form50XL.LoadProduct(i, False)
            Next

            If .IsOpen Then .Close()
            FormMessage.Close()
Done:
            If .IsOpen Then .Close()

        End With
    End Function

    ''' <summary>
    ''' Downloads products 0 to 9 into prods(0) to prods(9), writing the request one character at a
    ''' time with 100 ms pauses and without a NUL. InstrumentSize is not compared here; each reply
    ''' must reach 639 * 2 + 5 = 1283 characters.
    ''' </summary>
    Public Function GetAHProduct(ByRef prods() As ProductAccuHarvest) As Boolean	'Reading
        Dim i As Integer

        Dim FormBackup44 As FormBackup44

        GetAHProduct = False

        If Not Connect() Then Exit Function


        GetAHProduct = True

        FormBackup44 = Nothing
        If FormMain.ActiveMdiChild.Name = "FormBackupAH" Then
            FormBackup44 = DirectCast(FormMain.ActiveMdiChild, FormBackup44)
        End If

        With FormMain.SerialPort
            Try

                If FormMain.SerialPort.IsOpen = False Then .Open()

                FormMessage.Message.Text = " "
                FormMessage.Show()

                For i = 1 To 10
                    FormMessage.Message.Text = "Downloading product #" & CStr(i - 1)
                    ' ":", "D", "0" and the digit match cmdDownload for model "AH" followed by the
                    ' product number, e.g. ":D03" for product 3.
                    FormMain.SerialPort.Write(":")
                    Thread.Sleep(100)
                    FormMain.SerialPort.Write("D")
                    Thread.Sleep(100)
                    FormMain.SerialPort.Write("0")
                    Thread.Sleep(100)
                    FormMain.SerialPort.Write(CStr(i - 1))
                    GetResponse("T", 639 * 2 + 5, True)
                    If isCancelled = True Then GetAHProduct = False : GoTo Done
                    ' ConvertAHPacket starts at offset 1 and reads 1280 hex digits: 28 each for
                    ' upper and lower currents, 24 for the name, 96 for four constituent names,
                    ' 864 for 4 * 27 kvals, 224 for two sets of 14 curve checks, then 2 for quick,
                    ' 6 for tmp and 8 for temp.
                    ConvertAHPacket(prods(i - 1))
                    If FormMain.ActiveMdiChild.Name = "FormBackupAccuHarvest" Then FormBackup44.LoadProduct(i - 1, False)
                Next

            Catch ex As Exception
                MsgBox("There was an error communicating with the instrument.", MsgBoxStyle.Exclamation, "Error")
                GetAHProduct = False
            End Try

            If .IsOpen Then .Close()
            FormMessage.Close()
Done:
            If .IsOpen Then .Close()

        End With
    End Function

    ''' <summary>
    ''' Uploads prods(1) to prods(10) as instrument products 0 to 9, writes ":L", then uploads
    ''' switch(1) and switch(2) as switches 0 and 1. Each product is announced with cmdUpload and
    ''' its digit, and must be acknowledged before its hex text goes out in 128-character chunks. A
    ''' cancel or failed first acknowledgement ends with False; chunk and ":L" replies are only
    ''' waited for.
    ''' </summary>
    Public Function Send101XLProduct(ByVal prods() As Product101XLUSB, ByVal switch() As Switch101XL) As Boolean		'Reading
        Dim i, j As Integer
        Dim temp, tx As String

        Send101XLProduct = False

        If Not Connect() Then Exit Function

        If False Then
            If InstrumentSize <> 472 Then
                MsgBox("The product size in the internal firmware of the instrument does not match the product size in this software. Contact Veldevex for a software upgrade.", MsgBoxStyle.Exclamation, "Error")
                Exit Function
            End If
        Else
            ' Same size check as Get101XLProduct, since Convert101XLProduct writes the layout
            ' Convert101XLPacket reads.
            If InstrumentSize <> 456 Then
                MsgBox("The product size in the internal firmware of the instrument does not match the product size in this software. Contact Veldevex for a software upgrade.", MsgBoxStyle.Exclamation, "Error")
                Exit Function
            End If
        End If
        Send101XLProduct = True

        With FormMain.SerialPort

            Try

                If FormMain.SerialPort.IsOpen = False Then .Open()

                FormMessage.Message.Text = " "
                FormMessage.Show()

                For i = 1 To 10

                    FormMessage.Message.Text = "Sending product #" & CStr(i - 1)

                    temp = Convert101XLProduct(prods(i))
                    ' For model "101" this writes ":R", the digit and a NUL; the wait below needs
                    ' 4 characters before any data is sent.
                    SendCommand(cmdUpload, CStr(i - 1))

                    If Not GetResponse(":A", 4, True) Then
                        Send101XLProduct = False
                        If isCancelled = True Then GoTo Done
                        MsgBox("There was an error communicating with the instrument.", MsgBoxStyle.Exclamation, "Error")
                        GoTo Done
                    End If

                    ' Every chunk but the last waits for a 4-character reply, the last for its
                    ' ":C" reply. With 912 characters, seven full chunks start at 0, 128, ...,
                    ' 768, the eighth at 896 carries the remaining 16, and j = 1024 ends the loop.
                    j = 0
                    Do While j <= temp.Length
                        If (j + 128) < temp.Length Then
                            tx = temp.Substring(j, 128)
                            FormMain.SerialPort.Write(tx)
                            GetResponse(":A", 4, True)
                        Else
                            tx = temp.Substring(j, temp.Length - j)
                            FormMain.SerialPort.Write(tx)
                            GetResponse(":C", 4, True)
                        End If

                        j = j + 128
                    Loop
                Next

                ' ":L" goes out once, after all ten products, and is written directly, so no NUL
                ' and no Delay follow it.
                FormMain.SerialPort.Write(":L")
                GetResponse(":C", 4, True)

                For i = 1 To 2
                    FormMessage.Message.Text = "Sending switch #" & CStr(i)
                    temp = ConvertSwitch(switch(i))
                    SendCommand(cmdUploadSwitch, CStr(i - 1))

                    ' The wait needs 2 characters, the length of "OK".
                    If Not GetResponse("OK", 0, True) Then
                        Send101XLProduct = False
                        If isCancelled = True Then GoTo Done
                        MsgBox("There was an error communicating with the instrument.", MsgBoxStyle.Exclamation, "Error")
                        GoTo Done
                    End If

                    j = 0
                    ' Pairs go out with Delay(0.05) before each; the j < temp.Length - 1 test
                    ' sends only complete pairs. ConvertSwitch always yields 170 characters, so 85
                    ' pairs are sent.
                    Do While j < temp.Length - 1
                        Delay(0.05)
                        tx = temp.Substring(j, 2)
                        FormMain.SerialPort.Write(tx)
                        j = j + 2
                    Loop

                    GetResponse(":C", 4, True)
                Next

                FormMessage.Close()
            Catch ex As Exception
                MsgBox("There was an error communicating with the instrument. 5", MsgBoxStyle.Exclamation, "Error")
                Send101XLProduct = False
            End Try
Done:
            If .IsOpen Then .Close()

        End With

    End Function

    ''' <summary>
    ''' Same product upload as Send101XLProduct, but prods is read 0-based, InstrumentSize must be
    ''' 492 and no switches are sent.
    ''' </summary>
    Public Function Send44XLProduct(ByVal prods() As Product44, ByVal switch() As Switch101XL) As Boolean		'Reading
        Dim i, j As Integer
        Dim temp, tx As String

        Send44XLProduct = False

        If Not Connect() Then Exit Function

        If False Then
            If InstrumentSize <> 492 Then
                MsgBox("The product size in the internal firmware of the instrument does not match the product size in this software. Contact Veldevex for a software upgrade.", MsgBoxStyle.Exclamation, "Error")
                Exit Function
            End If
        Else
            If InstrumentSize <> 492 Then
                MsgBox("The product size in the internal firmware of the instrument does not match the product size in this software. Contact Veldevex for a software upgrade.", MsgBoxStyle.Exclamation, "Error")
                Exit Function
            End If
        End If
        Send44XLProduct = True

        With FormMain.SerialPort

            Try

                If FormMain.SerialPort.IsOpen = False Then .Open()

                FormMessage.Message.Text = " "
                FormMessage.Show()

                For i = 1 To 10

                    FormMessage.Message.Text = "Sending product #" & CStr(i - 1)

                    temp = Convert44XLProduct(prods(i - 1))
                    SendCommand(cmdUpload, CStr(i - 1))

                    If Not GetResponse(":A", 4, True) Then
                        Send44XLProduct = False
                        If isCancelled = True Then GoTo Done
                        MsgBox("There was an error communicating with the instrument.", MsgBoxStyle.Exclamation, "Error")
                        GoTo Done
                    End If

                    j = 0
                    Debug.WriteLine("Ok to send product " & CStr(i - 1))
                    ' If Data_Hex_Asc gives 24 digits for the name, the text is 984 characters:
                    ' seven full chunks and a final one of 88.
                    Do While j <= temp.Length
                        If (j + 128) < temp.Length Then
                            tx = temp.Substring(j, 128)
                            FormMain.SerialPort.Write(tx)
                            GetResponse(":A", 4, True)
                        Else
                            tx = temp.Substring(j, temp.Length - j)
                            FormMain.SerialPort.Write(tx)
                            GetResponse(":C", 4, True)
                        End If

                        j = j + 128
                    Loop
                    Debug.WriteLine("Sent product " & CStr(i - 1))

                Next
                Debug.WriteLine("Tell it to load products")
                FormMain.SerialPort.Write(":L")
                GetResponse(":C", 4, True)
                Debug.WriteLine("Loaded")

                FormMessage.Close()
            Catch ex As Exception
                MsgBox("There was an error communicating with the instrument.", MsgBoxStyle.Exclamation, "Error")
                Send44XLProduct = False
            End Try
Done:
            If .IsOpen Then .Close()

        End With

    End Function

    ''' <summary>
    ''' Uploads prods(0) to prods(9) as products 0 to 9 with the same announce, chunk and ":L"
    ''' sequence as Send101XLProduct; InstrumentSize must be 445 and no switches are sent.
    ''' </summary>
    Public Function Send50USBProduct(ByVal prods() As Product50USB) As Boolean		'Reading
        Dim i, j As Integer
        Dim temp, tx As String

        Send50USBProduct = False

        If Not Connect() Then Exit Function

        If InstrumentSize <> 445 Then
            MsgBox("The product size in the internal firmware of the instrument does not match the product size in this software. Contact Veldevex for a software upgrade.", MsgBoxStyle.Exclamation, "Error")
            Exit Function
        End If

        Send50USBProduct = True

        With FormMain.SerialPort

            Try

                If FormMain.SerialPort.IsOpen = False Then .Open()

                FormMessage.Message.Text = " "
                FormMessage.Show()

                For i = 0 To 9

                    FormMessage.Message.Text = "Sending product #" & CStr(i)

                    temp = Convert50USBProduct(prods(i))
                    SendCommand(cmdUpload, CStr(i))

                    If Not GetResponse(":A", 4, True) Then
                        Send50USBProduct = False
                        If isCancelled = True Then GoTo Done
                        MsgBox("There was an error communicating with the instrument.", MsgBoxStyle.Exclamation, "Error")
                        GoTo Done
                    End If

                    j = 0
                    ' If Data_Hex_Asc gives 8 digits for each name, the text is 890 characters:
                    ' six full chunks, since 6 * 128 = 768, and a final one of 122.
                    Do While j <= temp.Length
                        If (j + 128) < temp.Length Then
                            tx = temp.Substring(j, 128)
                            FormMain.SerialPort.Write(tx)
                            GetResponse(":A", 4, True)
                        Else
                            tx = temp.Substring(j, temp.Length - j)
                            FormMain.SerialPort.Write(tx)
                            GetResponse(":C", 4, True)
                        End If

                        j = j + 128
                    Loop
                Next

                FormMain.SerialPort.Write(":L")
                GetResponse(":C", 4, True)


                FormMessage.Close()
            Catch ex As Exception
                MsgBox("There was an error communicating with the instrument. 5", MsgBoxStyle.Exclamation, "Error")
                Send50USBProduct = False
            End Try
Done:
            If .IsOpen Then .Close()

        End With

    End Function

    ''' <summary>
    ''' Reads 16 two-byte values with cmdGetCurrents and stores high * 256 + low in currents(1) to
    ''' currents(16), e.g. "012C" gives 1 * 256 + 44 = 300. There is no Try, so an exception from a
    ''' short reply or a bad digit reaches the caller. A cancel closes the form and the port and
    ''' returns False.
    ''' </summary>
    Public Function GetCurrents(ByVal currents() As Double) As Boolean	'Reading
        GetCurrents = False

        If Not Connect() Then Exit Function

        With FormMain.SerialPort
            Dim tempStr() As String
            Dim strArr(,) As Byte
            Dim cnt As Integer
            Dim j As Integer

            If FormMain.SerialPort.IsOpen = False Then .Open()

            FormMessage.Message.Text = "Downloading Current Info."
            FormMessage.Show()

            SendCommand(cmdGetCurrents)
            ' The wait needs (numWavelengths + 2) * 4 characters; the parse below reads 64 digits
            ' after the ":E", 4 for each of 16 values.
            GetResponse(":E", (numWavelengths + 2) * 4, True)

            If isCancelled Then GoTo Done3
            Debug.WriteLine(rxBuf)
            ' The digits after the first ":E" land in tempStr(1); with no ":E" in the reply,
            ' tempStr has one element and tempStr(1) raises.
            tempStr = rxBuf.Split(New String() {":E"}, StringSplitOptions.None)
            ReDim strArr(16, 2)
            cnt = 0

            For j = 1 To 16
                Debug.WriteLine(CStr(j) & " 1->  " & tempStr(1).Substring(cnt, 2))
                ' tempStr(0) is reused as scratch: the Int32 from two hex digits is stored as
                ' decimal text and Convert.ToByte parses it back, e.g. "2C" becomes "44" and then
                ' byte 44.
                tempStr(0) = Convert.ToInt32(tempStr(1).Substring(cnt, 2), 16)
                strArr(j, 1) = Convert.ToByte(tempStr(0))
                cnt = cnt + 2

                Debug.WriteLine(CStr(j) & " 2->  " & tempStr(1).Substring(cnt, 2))

                tempStr(0) = Convert.ToInt32(tempStr(1).Substring(cnt, 2), 16)
                strArr(j, 2) = Convert.ToByte(tempStr(0))
                cnt = cnt + 2

            Next

            For cnt = 1 To 16
                ' strArr(j, 1) is the high byte and strArr(j, 2) the low byte, so each result lies
                ' between 0 and 65535.
                currents(cnt) = Convert.ToDouble(strArr(cnt, 1) * 256) + Convert.ToDouble(strArr(cnt, 2))
            Next

            FormMessage.Close()
            If .IsOpen Then .Close()
        End With
        Return True
Done3:
        FormMessage.Close()
        If FormMain.SerialPort.IsOpen Then FormMain.SerialPort.Close()
    End Function

    ''' <summary>
    ''' Sends values KsToEdit(1) to KsToEdit(numWavelengths + 2) as four hex digits each, high byte
    ''' first, after cmdSendCurrents, then writes ":ZE". Every step waits for 2 characters, and a
    ''' cancel or exception returns False after closing the form and the port.
    ''' </summary>
    Public Function SendCurrents(ByVal currents() As Double) As Boolean		'Reading
        SendCurrents = False

        If Not Connect() Then Exit Function

        With FormMain.SerialPort
            Dim strArr(,) As Byte
            Dim ct, j As Integer
            Dim AllStr, tempStr As String
            Dim Increments As Integer
            Try
                If FormMain.SerialPort.IsOpen = False Then .Open()

                FormMessage.Message.Text = "Sending Current Info."
                FormMessage.Show()

                ' strArr is sized (18, 2), so numWavelengths + 2 above 18 makes the assignment
                ' raise and the Catch shows the error.
                ReDim strArr(18, 2)
                AllStr = ""
                ' Value 300 is written as "012C", so values 300 and 5 make "012C0005".
                For j = 1 To numWavelengths + 2
                    Increments = 0
                    ct = KsToEdit(j)
                    ' Repeated subtraction splits off the high byte, e.g. 300 leaves ct = 44 and
                    ' Increments = 1. A value of 65536 or more makes Increments exceed 255, and a
                    ' negative value leaves ct negative; either Byte assignment then raises and
                    ' the Catch reports it.
                    Do While ct >= 256
                        ct -= 256
                        Increments += 1
                    Loop
                    strArr(j, 1) = Increments
                    strArr(j, 2) = ct

                    tempStr = Hex(strArr(j, 1))
                    If tempStr.Length < 2 Then tempStr = "0" & tempStr
                    AllStr &= tempStr
                    tempStr = Hex(strArr(j, 2))
                    If tempStr.Length < 2 Then tempStr = "0" & tempStr
                    AllStr &= tempStr
                Next


                Debug.WriteLine(AllStr)
                SendCommand(cmdSendCurrents)
                GetResponse(":C", 2, True)
                If isCancelled Then GoTo Done2

                ' The hex text is written directly, with no NUL and no Delay, after the reply to
                ' cmdSendCurrents.
                FormMain.SerialPort.Write(AllStr)
                GetResponse(":C", 2, True)

                If isCancelled Then GoTo Done2

                If True Then

                    FormMain.SerialPort.Write(":ZE")
                    GetResponse(":C", 2, True)
                    If isCancelled Then GoTo Done2
                End If

                FormMessage.Hide()

            Catch ex As Exception
                MsgBox("There was an error communicating with the instrument.", MsgBoxStyle.Critical, "Error")
                GoTo Done2
            End Try

            FormMessage.Close()
            If .IsOpen Then .Close()
        End With
        SendCurrents = True
        Exit Function
Done2:
        FormMessage.Close()
        If FormMain.SerialPort.IsOpen Then FormMain.SerialPort.Close()
    End Function

    ''' <summary>
    ''' Sends KsToEdit(1) to KsToEdit(14) without reading a reply: ":" and "I" separately, then all
    ''' 14 high bytes as one 28-digit string and all 14 low bytes as another, each write followed by
    ''' 100 ms and a further 300 ms at the end. E.g. 300 adds "01" to the high string and "2C" to
    ''' the low one. True means only that the writes did not raise.
    ''' </summary>
    Public Function SendAHCurrents(ByVal currents() As Double) As Boolean		'Reading
        SendAHCurrents = False

        If Not Connect() Then Exit Function

        With FormMain.SerialPort
            Dim strArr(,) As Byte
            Dim cnt, i, ct As Integer
            ' Right is a local String for the low bytes and hides the Right function within this
            ' method.
            Dim AllStr, tempStr, Right As String
            Try
                If FormMain.SerialPort.IsOpen = False Then .Open()

                FormMessage.Message.Text = "Sending Current Info."
                FormMessage.Show()

                ReDim strArr(16, 2)
                AllStr = ""
                Right = ""
                For i = 1 To 14
                    cnt = 0
                    ct = KsToEdit(i)
                    Do While ct >= 256
                        ct -= 256
                        cnt += 1
                    Loop
                    strArr(i, 1) = cnt
                    strArr(i, 2) = ct

                    tempStr = Hex(strArr(i, 1))
                    If tempStr.Length < 2 Then tempStr = "0" & tempStr
                    AllStr &= tempStr
                    tempStr = Hex(strArr(i, 2))
                    If tempStr.Length < 2 Then tempStr = "0" & tempStr
                    Right &= tempStr
                Next

                FormMain.SerialPort.Write(":")
                System.Threading.Thread.Sleep(100)
                FormMain.SerialPort.Write("I")
                System.Threading.Thread.Sleep(100)
                FormMain.SerialPort.Write(AllStr)
                System.Threading.Thread.Sleep(100)
                FormMain.SerialPort.Write(Right)
                System.Threading.Thread.Sleep(100)
                System.Threading.Thread.Sleep(100)
                System.Threading.Thread.Sleep(100)
                System.Threading.Thread.Sleep(100)

                FormMessage.Hide()

            Catch ex As Exception
                MsgBox("There was an error communicating with the instrument.", MsgBoxStyle.Critical, "Error")
                GoTo Done
            End Try

            FormMessage.Close()
            If .IsOpen Then .Close()
        End With
        SendAHCurrents = True
        Exit Function
Done:
        FormMessage.Close()
        If FormMain.SerialPort.IsOpen Then FormMain.SerialPort.Close()
    End Function

    ''' <summary>
    ''' Requests one raw reading with cmdSendRaw and parses numWavelengths + 2 counts into
    ''' results(1) upward. With ConnectIt True it calls Connect and closes the port at the end; with
    ''' False it connects only if the port is closed and leaves it open, which Collect44Data relies
    ''' on between readings. Any exception closes the port and returns False; isCancelled is left
    ''' for the caller to check.
    ''' </summary>
    Public Function ReadRaw(ByVal results() As Double, Optional ByVal ConnectIt As Boolean = True) As Boolean		'Reading
        ReadRaw = False

        ' Single-line If: Connect runs when ConnectIt is True or the port is closed, and it closes
        ' the port, which is reopened below.
        If ConnectIt Or Not FormMain.SerialPort.IsOpen Then If Not Connect() Then Exit Function

        With FormMain.SerialPort
            Try
                If FormMain.SerialPort.IsOpen = False Then .Open()

                FormMessage.Message.Text = "Reading..."
                FormMessage.Show()

                Debug.WriteLine("Getting Raw Data")
                SendCommand(cmdSendRaw)
                ' A header character plus 8 hex digits per value, e.g. 18 values need 145
                ' characters.
                GetResponse("W", (numWavelengths + 2) * 8 + 1, True)
                Debug.WriteLine("Parsing Results")
                ParseRaw(results)
                Debug.WriteLine("Results Parsed")

            Catch ex As Exception
                GoTo Done
            End Try

            FormMessage.Close()
            ' When ConnectIt is False the port stays open for the next reading.
            If ConnectIt Then If .IsOpen Then .Close()
        End With
        ReadRaw = True
        Exit Function
Done:
        Debug.WriteLine("Raw Data Error")

        FormMessage.Close()
        If FormMain.SerialPort.IsOpen Then FormMain.SerialPort.Close()
    End Function

    ''' <summary>
    ''' Takes one reading: ":" then "S" for a sample or "N" otherwise starts it, and a reply of 130
    ''' characters after a "*" header, or of 2 characters, is awaited. After a 600 ms pause, ":" and
    ''' "R" fetch 32 counts that ParseAHRaw stores in results(1) to results(32). A cancel in the
    ''' first wait returns False.
    ''' </summary>
    Public Function ReadAHRaw(ByVal results() As Double, ByVal IsSample As Boolean) As Boolean	 'Reading
        ReadAHRaw = False

        If Not Connect() Then Exit Function

        With FormMain.SerialPort
            Try
                If FormMain.SerialPort.IsOpen = False Then .Open()

                FormMessage.Message.Text = "Reading..."
                FormMessage.Show()

                If IsSample Then
                End If

                FormMain.SerialPort.Write(":")
                System.Threading.Thread.Sleep(100)
                If IsSample Then
                    FormMain.SerialPort.Write("S")
                Else
                    FormMain.SerialPort.Write("N")
                End If

                If IsSample Then
                    rxBuf = ""
                    ' Pending input is discarded before the sample wait so the 130 characters come
                    ' from this reading.
                    .ReadExisting()
                    GetResponse("*", 130, True)
                Else
                    GetResponse(":", 2, True)
                End If

                If isCancelled Then GoTo Done

                System.Threading.Thread.Sleep(100)
                System.Threading.Thread.Sleep(100)
                System.Threading.Thread.Sleep(100)
                System.Threading.Thread.Sleep(100)
                System.Threading.Thread.Sleep(100)
                System.Threading.Thread.Sleep(100)

                FormMain.SerialPort.Write(":")
                System.Threading.Thread.Sleep(100)
                FormMain.SerialPort.Write("R")
                ' 257 = 1 header character + 32 * 8 hex digits.
                GetResponse("R", 257, True)
                System.Threading.Thread.Sleep(100)
                System.Threading.Thread.Sleep(100)
                ParseAHRaw(results)

            Catch ex As Exception
                MsgBox("There was an error communicating with the instrument.", MsgBoxStyle.Critical, "Error")
                GoTo Done
            End Try

            FormMessage.Close()
            If .IsOpen Then .Close()
        End With
        ReadAHRaw = True
        Exit Function
Done:

        FormMessage.Close()
        If FormMain.SerialPort.IsOpen Then FormMain.SerialPort.Close()
    End Function

    ''' <summary>
    ''' Each 8-digit group is a 32-bit value with its bytes in reverse order, so the pairs are
    ''' swapped before parsing: "78563412" becomes "12345678" = 305419896. Groups start at positions
    ''' 2, 10, 18 and so on, skipping the header, and fill s(1) to s(numWavelengths + 2);
    ''' Convert.ToInt32 reads groups of 80000000 and above as negative.
    ''' </summary>
    Private Sub ParseRaw(ByVal s() As Double)	'Reading
        rxBuf = TrimWhitespace(rxBuf)
        Debug.WriteLine("   Parsing this: " & rxBuf)

        Dim i As Integer

        Dim r As String


        Dim temp As String = Mid(rxBuf, 2, 8)
        For i = 1 To numWavelengths + 2
            r = Mid(temp, 7, 2) & Mid(temp, 5, 2) & Mid(temp, 3, 2) & Mid(temp, 1, 2)
            s(i) = Convert.ToInt32(r, 16)

            ' The next group is fetched at the end of each pass, so value i + 1 comes from
            ' position i * 8 + 2.
            temp = Mid(rxBuf, i * 8 + 2, 8)
        Next

    End Sub

    ''' <summary>
    ''' Reads 32 groups of 8 hex digits, in the order they appear with no byte swap, from the text
    ''' after the first "R" into s(1) to s(32). A group that is empty or not hex makes
    ''' Convert.ToInt32 raise, which ReadAHRaw's Try reports.
    ''' </summary>
    Private Sub ParseAHRaw(ByVal s() As Double)		'Reading
        Dim Temp() As String
        Dim tempStr As String
        Dim i As Integer

        ' Only Temp(1) is read; with no "R" in rxBuf, Temp has one element and the index raises.
        Temp = rxBuf.Split(New Char() {CChar("R")})

        tempStr = Mid(Temp(1), 1, 8)
        For i = 1 To 32
            If tempStr = "00000000" Then
                s(i) = 0.0
            Else
                s(i) = Convert.ToInt32(tempStr, 16)
            End If

            tempStr = Mid(Temp(1), i * 8 + 1, 8)
        Next


    End Sub

    ''' <summary>
    ''' Fetches the saved-sample block with cmdSendSavedSamples, adds every occupied slot through
    ''' AddSample and FormMain.UpdateODFiles for the given index, reports the count, and only then
    ''' erases the instrument's copy with cmdEraseSavedSamples. A cancel, a communication error or a
    ''' parse exception leaves before the erase.
    ''' </summary>
    Public Function DownloadSavedSamples(ByVal index As Integer) As Boolean		'Reading
        Dim OD1, OD2, OD3, OD4, OD5, OD6 As String
        Dim NS, EW As String
        Dim samps(32) As Double
        Dim tempINstr As String
        Dim tot As Integer
        Dim i As Integer
        Dim BuffSize As Integer
        Dim savedCount As Integer
        Dim index2 As String
        Dim SavedData As String
        Dim SavedIndex As String
        Dim extra(12) As Double
        Dim linesz, CharStart As Integer

        DownloadSavedSamples = False

        If Not Connect() Then Exit Function

        FormMessage.Message.Text = "Downloading..."
        FormMessage.Show()
        ' The block is 25 records of linesz = 149 characters filling positions 1 to 3725, then 25
        ' slot indexes of BuffSize = 8 hex digits at 3726 to 3925; CharStart is where that index
        ' table begins.
        linesz = 149
        CharStart = 3725
        BuffSize = 8
        savedCount = 0

        For tot = 1 To 0
            extra(tot) = 0
        Next
        SavedData = rxBuf
        SavedIndex = ""

        With FormMain.SerialPort

            Try

                If FormMain.SerialPort.IsOpen = False Then .Open()
                SendCommand(cmdSendSavedSamples)
                If False Then
                    If InStr(SavedData, "30PW", CompareMethod.Binary) > 2 Then
                        Debug.WriteLine("Getting 4.30PW saved samples")
                        GetResponse("S", 14500, True)
                        Dim Temp As String()
                        Temp = rxBuf.Split(CChar(vbCr))
                        If isCancelled Then GoTo Done2
                        For i = 0 To 99
                            index2 = Val("&H" & Mid(Temp(i + 100), 1, 8) & "&")
                            OD1 = Val("&H" & Mid(Temp(i + 100), 9, 2) & "&")
                            OD2 = Val("&H" & Mid(Temp(i + 100), 11, 2) & "&")
                            OD3 = Val("&H" & Mid(Temp(i + 100), 13, 2) & "&")
                            OD4 = Val("&H" & Mid(Temp(i + 100), 15, 2) & "&")
                            OD5 = Val("&H" & Mid(Temp(i + 100), 17, 2) & "&")
                            OD6 = Val("&H" & Mid(Temp(i + 100), 19, 2) & "&")
                            Debug.WriteLine("ID" & CStr(i) & ": " & index2 & "  " & OD1 & "  " & OD2 & "  " & OD3 & "  " & OD4 & "  " & OD5 & "  " & OD6)
                            If Val(index2) <> 0 Then
                            End If
                        Next
                    ElseIf False Then
                        Debug.WriteLine("Getting IQ saved samples")

                        GetResponse("S", 9200, True)
                        Dim Temp As String()
                        Temp = rxBuf.Split(CChar(vbCr))
                        Debug.WriteLine("Num Lines:" & CStr(UBound(Temp)))
                        Debug.WriteLine("Len(Last Line):" & CStr(Len(Temp(UBound(Temp)))))
                        Debug.WriteLine(Temp(0))
                        Debug.WriteLine(Temp(UBound(Temp)))
                        Debug.WriteLine(Temp(1))
                        If isCancelled Then GoTo Done2

                        For i = 0 To 49
                            index2 = Val("&H" & Mid(Temp(i), 2, 8) & "&")
                            OD1 = Val("&H000000" & Mid(Temp(i), 10, 2) & "&")
                            OD2 = Val("&H000000" & Mid(Temp(i), 12, 2) & "&")
                            OD3 = Val("&H000000" & Mid(Temp(i), 14, 2) & "&")
                            OD4 = Val("&H000000" & Mid(Temp(i), 16, 2) & "&")
                            OD5 = Val("&H000000" & Mid(Temp(i), 18, 2) & "&")
                            OD6 = Val("&H000000" & Mid(Temp(i), 20, 2) & "&")
                            Debug.WriteLine("ID" & CStr(i) & ": " & index2 & "  " & OD1 & "  " & OD2 & "  " & OD3 & "  " & OD4 & "  " & OD5 & "  " & OD6)

                            If Val(index2) <> 0 Then
                                For tot = 1 To NumFilters
                                    tempINstr = Mid(Temp(i), (tot - 1) * 8 + 22, 8)
                                    If i = 0 Then
                                        Debug.WriteLine(tempINstr)
                                    End If
                                    samps(tot) = ConvertHexToSingle(tempINstr)
                                    If (tot > numWavelengths) Then
                                        samps(tot) = samps(tot) / 100.0
                                    End If
                                Next
                                For tot = 1 To 4
                                    tempINstr = Mid(Temp(i), (tot - 1) * 8 + 22 + 128, 8)
                                    extra(tot) = ConvertHexToSingle(tempINstr)
                                    If (tot > numWavelengths) Then
                                        samps(tot) = samps(tot) / 100.0
                                    End If
                                Next

                                extra(5) = Val(OD1)
                                extra(6) = Val(OD2)
                                extra(7) = Val(OD3)
                                extra(8) = Val(OD4)
                                extra(9) = Val(OD5)
                                extra(10) = Val(OD6)

                                savedCount += 1
                                AddSample(index, samps, index2, extra, "N/A", "N/A")
                                FormMain.UpdateODFiles(index)
                            End If
                        Next
                    ElseIf False Then
                        Debug.WriteLine("Downloading Saved Samples ..")
                        GetResponse("S", 3525, True)
                        Debug.WriteLine(".. got them")
                        Dim Temp As String()
                        Temp = rxBuf.Split(CChar(vbCr))
                        If isCancelled Then GoTo Done2
                        For i = 1 To 25
                            Debug.WriteLine("Parsing saved samples")
                            index2 = Val("&H" & Mid(Temp(100 + i), 1, 8) & "&")
                            If Val(index2) <> 0 Then
                                For tot = 1 To NumFilters + 2
                                    tempINstr = Mid(Temp(i - 1), (tot - 1) * 8 + 2, 8)
                                    samps(tot) = ConvertHexToSingle(tempINstr)
                                    If (tot > numWavelengths) And (tot <= NumFilters) Then
                                        samps(tot) = samps(tot) / 100.0
                                    End If
                                Next

                                tempINstr = Mid(Temp(i - 1), (NumFilters + 2) * 8 + 2, 2)
                                Select Case tempINstr
                                    Case "0A"
                                        NS = "N" : EW = "E"
                                    Case "06"
                                        NS = "S" : EW = "E"
                                    Case "09"
                                        NS = "N" : EW = "W"
                                    Case "05"
                                        NS = "S" : EW = "W"
                                    Case Else
                                        NS = "N/A" : EW = "N/A"
                                End Select

                                savedCount += 1
                                AddSample(index, samps, index2, extra, NS, EW)
                                FormMain.UpdateODFiles(index)
                            End If
                        Next

                    Else
                        GetResponse("S", 3625, True)
                        Dim Temp As String()
                        Temp = rxBuf.Split(CChar(vbCr))
                        If isCancelled Then GoTo Done2
                        For i = 1 To 25
                            index2 = Val("&H" & Mid(Temp(24 + i), 1, 8) & "&")
                            If Val(index2) <> 0 Then
                                For tot = 1 To NumFilters
                                    tempINstr = Mid(Temp(i - 1), (tot - 1) * 8 + 2, 8)
                                    samps(tot) = ConvertHexToSingle(tempINstr)
                                    If (tot > numWavelengths) Then
                                        samps(tot) = samps(tot) / 100.0
                                    End If
                                Next
                                savedCount += 1
                                AddSample(index, samps, index2, extra, "N/A", "N/A")
                                FormMain.UpdateODFiles(index)
                            End If
                        Next
                    End If
                Else
                    ' 3925 characters reaches the end of the 25th index, 3725 + 25 * 8.
                    GetResponse("S", 3925, True)
                    If isCancelled Then GoTo Done2

                    For i = 1 To 25
                        ' Slot i's index starts at CharStart + 8 * (i - 1) + 1, e.g. slot 1 at
                        ' 3726 and slot 25 at 3918; a slot whose index parses to zero is skipped.
                        SavedIndex = Mid(rxBuf, (BuffSize * (i - 1)) + CharStart + 1, BuffSize)
                        index2 = Val("&H" & SavedIndex & "&")
                        If Val(index2) <> 0 Then
                            For tot = 1 To NumFilters
                                ' Value tot of slot i starts at (i - 1) * 149 + (tot - 1) * 8 + 2,
                                ' e.g. slot 2, value 1 at 151. Reads stay within a record only
                                ' while NumFilters * 8 + 1 <= 149, i.e. for at most 18 values.
                                tempINstr = Mid(rxBuf, (i - 1) * linesz + (tot - 1) * 8 + 2, 8)
                                samps(tot) = ConvertHexToSingle(tempINstr)
                                ' Values above numWavelengths are stored divided by 100, like
                                ' CollectData's scaling of s(15) and s(16).
                                If (tot > numWavelengths) Then
                                    samps(tot) = samps(tot) / 100.0
                                End If
                            Next
                            savedCount += 1
                            ' AddSample and UpdateODFiles run once per occupied slot, with "N/A"
                            ' for both direction fields.
                            AddSample(index, samps, index2, extra, "N/A", "N/A")
                            FormMain.UpdateODFiles(index)
                        End If
                    Next
                End If

                ' True is set once every slot has been processed, before the summary and the
                ' erase.
                DownloadSavedSamples = True
                FormMessage.Close()

                ' savedCount counts the samples actually added.
                If savedCount = 1 Then
                    MsgBox("Download complete.  1 sample saved.", MsgBoxStyle.OkOnly, "Complete")
                Else
                    MsgBox("Download complete.  " & savedCount & " samples saved.", MsgBoxStyle.OkOnly, "Complete")
                End If

                ' The erase goes out only after all slots were handed to AddSample and the count
                ' was shown; no reply to it is read.
                SendCommand(cmdEraseSavedSamples)

            Catch ex As Exception
                MsgBox("There was an error communicating with the instrument.", MsgBoxStyle.Exclamation, "Error")
            End Try
Done2:
            If .IsOpen Then .Close()
        End With

    End Function

    ' This function accepts strings of 4, 6 or 8 bytes. For example, 00000000 or 98d4dc.
    Public Function ConvertHexToSingle(ByVal hexValue As String) As Single		'Both
        ' b holds four bytes in the order they appear in the text; fewer than 8 digits leave the
        ' trailing bytes zero, e.g. "98d4dc" fills b(0) to b(2). An odd digit count, more than 8
        ' digits or a non-hex digit raises inside the Try.
        Dim i As Integer, j As Integer
        Dim b() As Byte ' this array holds our bytes

        Dim exponentBit As Boolean

        Try
            ' start at 0 
            i = 0
            j = 0

            ' initialize b 
            ReDim b(3)

            ' This While loop packs bytes to an array
            Do While i <= hexValue.Length - 1

                ' This line grabs two characters from hexValue and 
                ' parses them to a byte value 
                b(j) = Byte.Parse(hexValue(i) & hexValue(i + 1), Globalization.NumberStyles.HexNumber)

                ' i increments by two because two characters make one byte;
                ' j increments by one for each byte
                j = j + 1
                i = i + 2
            Loop

            ' The instrument layout and IEEE 754 put the sign and the lowest exponent bit in
            ' different places in the top two bytes. exponentBit holds bit 0 of the
            ' first input byte, and that bit is written to bit 7 of the second byte. Bit 7 of the
            ' second input byte becomes bit 7 of the first byte, which is the IEEE sign after the
            ' reversal.
            exponentBit = False


            ' Sign
            If (b(0) And &H1) = &H1 Then
                exponentBit = True
            End If
            b(0) = CType(shiftRight(b(0), 1, 1), Byte)
            ' Exponent
            If (b(1) And &H80) > 0 Then
                b(0) = b(0) Or &H80
            Else
                b(0) = b(0) And &H7F
            End If

            ' Mantissa
            If exponentBit Then
                b(1) = b(1) Or &H80
            Else
                b(1) = b(1) And &H7F
            End If

            ' reverse the array 
            Array.Reverse(b)

            ' convert bytes to single and return 
            Return BitConverter.ToSingle(b, 0)
        Catch ex As Exception
            ' Every failure, a bad digit or wrong length included, is rethrown as FormatException
            ' with the original as InnerException.
            Throw New FormatException("The supplied hex value is either empty or in an incorrect format. Use the following format: 00000000", ex)
        End Try
    End Function

    ''' <summary>
    ''' Inverse of ConvertHexToSingle: BitConverter.GetBytes gives the IEEE bytes least significant
    ''' first on a little-endian machine, so b(3) holds the sign and top exponent bits. The sign is
    ''' moved to bit 7 of b(2), the old bit 7 of b(2) to bit 0 of b(3), and the bytes are printed
    ''' from b(3) down to b(0), always 8 digits.
    ''' </summary>
    Private Function ConvertSingleToHex(ByVal SngValue As Single) As String
        Dim s As String = ""
        Dim b() As Byte
        Dim i As Integer
        Dim negative As Boolean

        b = BitConverter.GetBytes(SngValue)

        negative = False
        ' Sign
        If (b(3) And &H80) > 0 Then
            negative = True
            b(3) = b(3) And &H7F
        End If
        b(3) = CType(shiftRight(b(3), 1, 0), Byte)
        ' Exponent
        If (b(2) And &H80) > 0 Then
            b(3) = b(3) Or &H1
        Else
            b(3) = b(3) And &HFE
        End If
        ' Mantissa
        If negative Then
            b(2) = b(2) Or &H80
        Else
            b(2) = b(2) And &H7F
        End If

        For i = b.GetUpperBound(0) To 0 Step -1
            ' Hex drops leading zeros, so a single digit is padded, e.g. 5 becomes "05".
            If Hex(b(i)).Length = 1 Then s &= "0"
            s &= Hex(b(i))
        Next


        Return s
    End Function

    ''' <summary>
    ''' Decodes a product reply into prod by walking currhex from offset 3, past the first three
    ''' characters, through fixed-width hex fields: two digits per byte or name character, eight per
    ''' float via ConvertHexToSingle. A name pair such as "41" becomes Chr(65), "A". A reply shorter
    ''' than the layout makes Substring raise, which Get101XLProduct's Try reports.
    ''' </summary>
    Private Sub Convert101XLPacket(ByRef prod As Product101XLUSB)	  'Reading

        Dim temp As Byte()
        Dim y As Int64
        Dim current, i As Integer
        Dim currhex As Integer = 3
        ReDim temp(CInt(rxBuf.Length / 2))

        prod.pname = ""
        For current = 1 To 12
            prod.pname &= Chr(CInt(Val("&h" & rxBuf.Substring(currhex, 2))))
            currhex += 2
        Next

        ' currents(k, 1) takes the first byte of each pair and currents(k, 2) the second, the
        ' order Convert101XLProduct writes them in.
        For current = 1 To 16
            y = Convert.ToInt32(rxBuf.Substring(currhex, 2), 16)
            prod.currents(current, 1) = Convert.ToByte(y)
            currhex += 2
            y = Convert.ToInt32(rxBuf.Substring(currhex, 2), 16)
            prod.currents(current, 2) = Convert.ToByte(y)
            currhex += 2
        Next

        'Next 1 byte which is unit's enable flags 
        y = Convert.ToInt32(rxBuf.Substring(currhex, 2), 16)
        prod.enable_flags = Convert.ToByte(y)
        currhex += 2


        'Next 4 bytes is measurement temperature
        prod.hi_atemp = ConvertHexToSingle(rxBuf.Substring(currhex, 8))
        currhex += 8

        'Next 4 bytes is measurement temperature
        prod.lo_atemp = ConvertHexToSingle(rxBuf.Substring(currhex, 8))
        currhex += 8

        For current = 1 To 3
            prod.curve_order(current) = Convert.ToInt16(rxBuf.Substring(currhex, 2), 16)
            currhex += 2
        Next

        For current = 1 To 4

            prod.con(current).cname = ""
            For i = 1 To 12
                prod.con(current).cname &= Chr(CInt(Val("&h" & rxBuf.Substring(currhex, 2))))
                currhex += 2
            Next
            For i = 0 To 16
                prod.con(current).kval(i) = ConvertHexToSingle(rxBuf.Substring(currhex, 8))
                currhex += 8
            Next

            prod.con(current).slope = ConvertHexToSingle(rxBuf.Substring(currhex, 8))
            currhex += 8

            prod.con(current).bias = ConvertHexToSingle(rxBuf.Substring(currhex, 8))
            currhex += 8

            prod.con(current).hi_range = ConvertHexToSingle(rxBuf.Substring(currhex, 8))
            currhex += 8

            prod.con(current).lo_range = ConvertHexToSingle(rxBuf.Substring(currhex, 8))
            currhex += 8

            prod.con(current).variance = ConvertHexToSingle(rxBuf.Substring(currhex, 8))
            currhex += 8

            If False Then
                prod.con(current).Standard = ConvertHexToSingle(rxBuf.Substring(currhex, 8))
                currhex += 8
            End If

        Next

    End Sub

    ''' <summary>
    ''' Same walk as Convert101XLPacket, but with 18 current pairs and 19 kvals, 0 to 18, per
    ''' constituent; each constituent ends with variance, 984 digits after offset 3 in all.
    ''' </summary>
    Private Sub Convert44XLPacket(ByRef prod As Product44)	   'Reading

        Dim temp As Byte()
        Dim y As Int64
        Dim current, i As Integer
        Dim currhex As Integer = 3
        Debug.WriteLine("RxBuf Length = " & CStr(rxBuf.Length) & "  RxBuf = " & rxBuf)
        ReDim temp(CInt(rxBuf.Length / 2))

        prod.pname = ""
        For current = 1 To 12
            prod.pname &= Chr(CInt(Val("&h" & rxBuf.Substring(currhex, 2))))
            currhex += 2
        Next

        For current = 1 To 18
            y = Convert.ToInt32(rxBuf.Substring(currhex, 2), 16)
            prod.currents(current, 1) = Convert.ToByte(y)
            currhex += 2
            y = Convert.ToInt32(rxBuf.Substring(currhex, 2), 16)
            prod.currents(current, 2) = Convert.ToByte(y)
            currhex += 2
        Next

        'Next 1 byte which is unit's enable flags 
        y = Convert.ToInt32(rxBuf.Substring(currhex, 2), 16)
        prod.enable_flags = Convert.ToByte(y)
        currhex += 2


        'Next 4 bytes is measurement temperature
        prod.hi_atemp = ConvertHexToSingle(rxBuf.Substring(currhex, 8))
        currhex += 8

        'Next 4 bytes is measurement temperature
        prod.lo_atemp = ConvertHexToSingle(rxBuf.Substring(currhex, 8))
        currhex += 8

        For current = 1 To 3
            prod.curve_order(current) = Convert.ToInt16(rxBuf.Substring(currhex, 2), 16)
            currhex += 2
        Next

        For current = 1 To 4

            prod.con(current).cname = ""
            For i = 1 To 12
                prod.con(current).cname &= Chr(CInt(Val("&h" & rxBuf.Substring(currhex, 2))))
                currhex += 2
            Next
            For i = 0 To 18
                prod.con(current).kval(i) = ConvertHexToSingle(rxBuf.Substring(currhex, 8))
                currhex += 8
            Next


            prod.con(current).slope = ConvertHexToSingle(rxBuf.Substring(currhex, 8))
            currhex += 8

            prod.con(current).bias = ConvertHexToSingle(rxBuf.Substring(currhex, 8))
            currhex += 8

            prod.con(current).hi_range = ConvertHexToSingle(rxBuf.Substring(currhex, 8))
            currhex += 8

            prod.con(current).lo_range = ConvertHexToSingle(rxBuf.Substring(currhex, 8))
            currhex += 8

            prod.con(current).variance = ConvertHexToSingle(rxBuf.Substring(currhex, 8))
            currhex += 8

        Next

    End Sub

    ''' <summary>
    ''' Reads one flag byte, 17 kvals, then slope, bias, upper_level and lower_level from offset 3,
    ''' 170 digits in all; ConvertSwitch writes the same fields in the same order.
    ''' </summary>
    Private Sub ConvertSwitchPacket(ByRef switch As Switch101XL)   'Reading
        Dim temp As Byte()
        Dim y As Int64
        Dim current As Integer
        Dim currhex As Integer = 3
        ReDim temp(CInt(rxBuf.Length / 2))

        y = Convert.ToInt32(rxBuf.Substring(currhex, 2), 16)
        switch.enable_flags = Convert.ToByte(y)
        currhex += 2

        For current = 0 To 16
            switch.kval(current) = ConvertHexToSingle(rxBuf.Substring(currhex, 8))
            currhex += 8
        Next

        switch.slope = ConvertHexToSingle(rxBuf.Substring(currhex, 8))
        currhex += 8

        switch.bias = ConvertHexToSingle(rxBuf.Substring(currhex, 8))
        currhex += 8

        switch.upper_level = ConvertHexToSingle(rxBuf.Substring(currhex, 8))
        currhex += 8

        switch.lower_level = ConvertHexToSingle(rxBuf.Substring(currhex, 8))

    End Sub

    ''' <summary>
    ''' Unlike the 101 layout, the flag byte follows the 4-character name before the currents, the
    ''' standardization temperatures, cm_basis and num_cycles are added, and each constituent has a
    ''' 4-character name and a sixth float, standard. Convert50USBProduct writes the same order.
    ''' </summary>
    Private Sub Convert50Packet(ByRef prod As Product50USB)	'Reading
        Dim temp As Byte()
        Dim y As Int64
        Dim current, i As Integer
        Dim currhex As Integer = 3
        ReDim temp(CInt(rxBuf.Length / 2))

        prod.pname = ""
        For current = 1 To 4
            prod.pname &= Chr(CInt(Val("&h" & rxBuf.Substring(currhex, 2))))
            currhex += 2
        Next

        y = Convert.ToInt32(rxBuf.Substring(currhex, 2), 16)
        prod.enable_flags = Convert.ToByte(y)
        currhex += 2


        For current = 1 To 16
            y = Convert.ToInt32(rxBuf.Substring(currhex, 2), 16)
            prod.currents(current, 1) = Convert.ToByte(y)
            currhex += 2
            y = Convert.ToInt32(rxBuf.Substring(currhex, 2), 16)
            prod.currents(current, 2) = Convert.ToByte(y)
            currhex += 2
        Next


        'Next 4 bytes is measurement temperature
        prod.hi_atemp = ConvertHexToSingle(rxBuf.Substring(currhex, 8))
        currhex += 8

        'Next 4 bytes is measurement temperature
        prod.lo_atemp = ConvertHexToSingle(rxBuf.Substring(currhex, 8))
        currhex += 8

        'Next 4 bytes is standardization temperature
        prod.hi_stemp = ConvertHexToSingle(rxBuf.Substring(currhex, 8))
        currhex += 8

        'Next 4 bytes is standardization temperature
        prod.lo_stemp = ConvertHexToSingle(rxBuf.Substring(currhex, 8))
        currhex += 8

        'Next 4 bytes is cm_basis
        prod.cm_basis = ConvertHexToSingle(rxBuf.Substring(currhex, 8))
        currhex += 8

        For current = 1 To 3
            prod.curve_order(current) = Convert.ToInt16(rxBuf.Substring(currhex, 2), 16)
            currhex += 2
        Next

        'Next 1 byte which is unit's number of cycles
        y = Convert.ToInt32(rxBuf.Substring(currhex, 2), 16)
        prod.num_cycles = Convert.ToByte(y)
        currhex += 2


        For current = 1 To 4

            prod.con(current).cname = ""
            For i = 1 To 4
                prod.con(current).cname &= Chr(CInt(Val("&h" & rxBuf.Substring(currhex, 2))))
                currhex += 2
            Next
            For i = 0 To 16
                prod.con(current).kval(i) = ConvertHexToSingle(rxBuf.Substring(currhex, 8))
                currhex += 8
            Next

            prod.con(current).slope = ConvertHexToSingle(rxBuf.Substring(currhex, 8))
            currhex += 8

            prod.con(current).bias = ConvertHexToSingle(rxBuf.Substring(currhex, 8))
            currhex += 8

            prod.con(current).hi_range = ConvertHexToSingle(rxBuf.Substring(currhex, 8))
            currhex += 8

            prod.con(current).lo_range = ConvertHexToSingle(rxBuf.Substring(currhex, 8))
            currhex += 8

            prod.con(current).variance = ConvertHexToSingle(rxBuf.Substring(currhex, 8))
            currhex += 8

            prod.con(current).standard = ConvertHexToSingle(rxBuf.Substring(currhex, 8))
            currhex += 8

        Next

    End Sub

    ''' <summary>
    ''' Starts at offset 1, skipping only the header character. It reads upper and lower current
    ''' bytes, the product name, all four constituent names, then all kvals grouped by constituent,
    ''' so names and values are not interleaved as in the 101 layout.
    ''' </summary>
    Private Sub ConvertAHPacket(ByRef prod As ProductAccuHarvest)
        Dim y As Int64
        Dim current As Integer
        Dim wave As Integer
        Dim currhex As Integer = 1

        For wave = 1 To 14
            y = Convert.ToInt32(rxBuf.Substring(currhex, 2), 16)
            prod.currents_u(wave) = Convert.ToByte(y)
            currhex += 2
        Next

        For wave = 1 To 14
            y = Convert.ToInt32(rxBuf.Substring(currhex, 2), 16)
            prod.currents_l(wave) = Convert.ToByte(y)
            currhex += 2
        Next

        prod.pname = ""
        For wave = 1 To 12
            prod.pname &= Chr(CInt(Val("&h" & rxBuf.Substring(currhex, 2))))
            currhex += 2
        Next

        For wave = 1 To 4

            prod.con(wave).cname = ""
            For current = 1 To 12
                prod.con(wave).cname &= Chr(CInt(Val("&h" & rxBuf.Substring(currhex, 2))))
                currhex += 2
            Next

        Next

        'Get kvals
        For wave = 1 To 4

            For current = 0 To 26
                prod.con(wave).kval(current) = ConvertHexToSingle(rxBuf.Substring(currhex, 8))
                currhex += 8
            Next

        Next

        'Get curve_checks
        For current = 0 To 13
            prod.curve_check1(current) = ConvertHexToSingle(rxBuf.Substring(currhex, 8))
            currhex += 8
        Next

        For current = 0 To 13
            prod.curve_check2(current) = ConvertHexToSingle(rxBuf.Substring(currhex, 8))
            currhex += 8
        Next

        'Get quick
        y = Convert.ToInt32(rxBuf.Substring(currhex, 2), 16)
        prod.quick = Convert.ToByte(y)
        currhex += 2

        For wave = 0 To 2

            y = Convert.ToInt32(rxBuf.Substring(currhex, 2), 16)
            prod.tmp(wave) = Convert.ToByte(y)
            currhex += 2

        Next

        'Get temp

        prod.temp = ConvertHexToSingle(rxBuf.Substring(currhex, 8))
        currhex += 8

    End Sub

    ''' <summary>
    ''' Builds the upload text in the field order Convert101XLPacket reads, without its 3-character
    ''' header: each byte as two hex digits with a leading zero when needed, and each float as 8
    ''' digits from ConvertSingleToHex.
    ''' </summary>
    Private Function Convert101XLProduct(ByRef prod As Product101XLUSB) As String	'Kvals and K boxes and switches Converted to string here
        Dim i, j As Integer
        Dim ret As String = ""
        Dim temp As String

        ' The name width 12 is the number of byte pairs Convert101XLPacket decodes for the name.
        ret &= Data_Hex_Asc(prod.pname, 12)
        For i = 1 To 16
            temp = Hex(prod.currents(i, 1))
            If temp.Length < 2 Then temp = "0" & temp
            ret &= temp
            temp = Hex(prod.currents(i, 2))
            If temp.Length < 2 Then temp = "0" & temp
            ret &= temp
        Next

        temp = Hex(prod.enable_flags)
        If temp.Length < 2 Then temp = "0" & temp
        ret &= temp

        ret &= ConvertSingleToHex(prod.hi_atemp)
        ret &= ConvertSingleToHex(prod.lo_atemp)
        For i = 1 To 3
            ' A value outside 0 to 255 prints more than two digits and shifts every later field.
            temp = Hex(prod.curve_order(i))
            If temp.Length < 2 Then temp = "0" & temp
            ret &= temp
        Next
        For i = 1 To 4

            ret &= Data_Hex_Asc(prod.con(i).cname, 12)
            For j = 0 To 16
                ret &= ConvertSingleToHex(prod.con(i).kval(j))
            Next

            ret &= ConvertSingleToHex(prod.con(i).slope)

            ret &= ConvertSingleToHex(prod.con(i).bias)
            ret &= ConvertSingleToHex(prod.con(i).hi_range)
            ret &= ConvertSingleToHex(prod.con(i).lo_range)
            ret &= ConvertSingleToHex(prod.con(i).variance)
            If False Then ret &= ConvertSingleToHex(prod.con(i).Standard)

        Next
        Return ret
    End Function

    ''' <summary>
    ''' Mirror of Convert44XLPacket: 18 current pairs and 19 kvals per constituent, in the order
    ''' that decoder reads them.
    ''' </summary>
    Private Function Convert44XLProduct(ByRef prod As Product44) As String	 'Kvals and K boxes and switches Converted to string here
        Dim i, j As Integer
        Dim ret As String = ""
        Dim temp As String

        ret &= Data_Hex_Asc(prod.pname, 12)
        For i = 1 To 18
            temp = Hex(prod.currents(i, 1))
            If temp.Length < 2 Then temp = "0" & temp
            ret &= temp
            temp = Hex(prod.currents(i, 2))
            If temp.Length < 2 Then temp = "0" & temp
            ret &= temp
        Next

        temp = Hex(prod.enable_flags)
        If temp.Length < 2 Then temp = "0" & temp
        ret &= temp

        ret &= ConvertSingleToHex(prod.hi_atemp)
        ret &= ConvertSingleToHex(prod.lo_atemp)
        For i = 1 To 3
            temp = Hex(prod.curve_order(i))
            If temp.Length < 2 Then temp = "0" & temp
            ret &= temp
        Next
        For i = 1 To 4

            ret &= Data_Hex_Asc(prod.con(i).cname, 12)
            For j = 0 To 18
                ret &= ConvertSingleToHex(prod.con(i).kval(j))
            Next

            ret &= ConvertSingleToHex(prod.con(i).slope)

            ret &= ConvertSingleToHex(prod.con(i).bias)
            ret &= ConvertSingleToHex(prod.con(i).hi_range)
            ret &= ConvertSingleToHex(prod.con(i).lo_range)
            ret &= ConvertSingleToHex(prod.con(i).variance)

        Next
        Return ret
    End Function

    ''' <summary>
    ''' Produces 170 characters: the flag byte as two digits, then 17 kvals and four floats of 8
    ''' digits each, matching ConvertSwitchPacket; Send101XLProduct sends it two characters at a
    ''' time.
    ''' </summary>
    Private Function ConvertSwitch(ByRef switch As Switch101XL) As String
        Dim i As Integer
        Dim ret As String = ""

        ret &= Hex(switch.enable_flags)
        If ret.Length < 2 Then ret = "0" & ret

        For i = 0 To 16
            ret &= ConvertSingleToHex(switch.kval(i))
        Next
        ret &= ConvertSingleToHex(switch.slope)
        ret &= ConvertSingleToHex(switch.bias)
        ret &= ConvertSingleToHex(switch.upper_level)
        ret &= ConvertSingleToHex(switch.lower_level)

        Return ret
    End Function

    ''' <summary>
    ''' Mirror of Convert50Packet: the flag byte right after the 4-character name, five floats and
    ''' num_cycles before the constituents, and standard as each constituent's last float.
    ''' </summary>
    Private Function Convert50USBProduct(ByRef prod As Product50USB) As String	'Kvals and K boxes and switches Converted to string here
        Dim i, j As Integer
        Dim ret As String = ""
        Dim temp As String

        ret &= Data_Hex_Asc(prod.pname, 4)
        temp = Hex(prod.enable_flags)
        If temp.Length < 2 Then temp = "0" & temp
        ret &= temp


        For i = 1 To 16
            temp = Hex(prod.currents(i, 1))
            If temp.Length < 2 Then temp = "0" & temp
            ret &= temp
            temp = Hex(prod.currents(i, 2))
            If temp.Length < 2 Then temp = "0" & temp
            ret &= temp
        Next


        ret &= ConvertSingleToHex(prod.hi_atemp)
        ret &= ConvertSingleToHex(prod.lo_atemp)
        ret &= ConvertSingleToHex(prod.hi_stemp)
        ret &= ConvertSingleToHex(prod.lo_stemp)
        ret &= ConvertSingleToHex(prod.cm_basis)

        For i = 1 To 3
            temp = Hex(prod.curve_order(i))
            If temp.Length < 2 Then temp = "0" & temp
            ret &= temp
        Next

        temp = Hex(prod.num_cycles)
        If temp.Length < 2 Then temp = "0" & temp
        ret &= temp

        For i = 1 To 4

            ret &= Data_Hex_Asc(prod.con(i).cname, 4)
            For j = 0 To 16
                ret &= ConvertSingleToHex(prod.con(i).kval(j))
            Next


            ret &= ConvertSingleToHex(prod.con(i).slope)

            ret &= ConvertSingleToHex(prod.con(i).bias)
            ret &= ConvertSingleToHex(prod.con(i).hi_range)
            ret &= ConvertSingleToHex(prod.con(i).lo_range)
            ret &= ConvertSingleToHex(prod.con(i).variance)
            ret &= ConvertSingleToHex(prod.con(i).standard)

        Next
        Return ret
    End Function

End Module
