''' <summary>
''' Stand-in for the ZX-101RZ instrument (this machine has none). It holds the device end of a pty
''' pair made by socat, whose other end the program opens as its serial port, and answers every
''' command of ../shared/instrument-protocol.md with the instrument's framing and byte counts. It
''' keeps 10 products and 2 switches (blank at start, stored by uploads, returned by downloads), the
''' saved samples read from saved-samples.txt (erased by :F), 16 lamp currents (:EU, :ED) that drive
''' the raw counts of :WR, and returns the spectra of spectra.txt for :OD, one line after another.
''' Run: mono ZX101RZStandIn.exe DEVICE [DATAFOLDER]; the data files default to the exe's folder.
''' It ends when the pty pair goes away.
''' </summary>
Module ZX101RZStandIn

    Const ProductHex As Integer = 912       ' 456-byte product record
    Const SwitchHex As Integer = 170        ' 85-byte switch record
    Const VoltCounts As Double = 6 * 128 * 65535 / 10   ' raw counts per volt as the program shows them

    Private input, output As FileStream
    Private products(9) As String
    Private switches(1) As String
    Private currents(16) As Integer
    Private saved As New List(Of Double())  ' ID, 14 ODs, 2 temperatures
    Private spectra As New List(Of Double()) ' 14 ODs, 2 temperatures
    Private nextSpectrum As Integer

    Sub Main(ByVal args() As String)
        Dim folder As String = AppDomain.CurrentDomain.BaseDirectory
        If args.Length > 1 Then folder = args(1)
        spectra = ReadData(Path.Combine(folder, "spectra.txt"))
        saved = ReadData(Path.Combine(folder, "saved-samples.txt"))
        For i = 0 To 9
            products(i) = New String("0"c, ProductHex)
        Next
        switches(0) = New String("0"c, SwitchHex)
        switches(1) = switches(0)
        For i = 1 To 16
            currents(i) = 1000
        Next

        ' One stream each way: a stream that both reads and writes would write back what it read ahead.
        input = New FileStream(args(0), FileMode.Open, FileAccess.Read, FileShare.ReadWrite, 1)
        output = New FileStream(args(0), FileMode.Open, FileAccess.Write, FileShare.ReadWrite, 1)
        Try
            Do
                If NextChar() = ":" Then Command(NextChar())
            Loop
        Catch ex As IOException
            ' The pty pair was closed: the instrument is switched off.
        End Try
    End Sub

    ''' <summary>
    ''' Reads a data file: one record a line of numbers separated by spaces or tabs; lines that are
    ''' empty or start with # are skipped.
    ''' </summary>
    Private Function ReadData(ByVal fileName As String) As List(Of Double())
        Return File.ReadAllLines(fileName).Where(Function(l) l.Trim().Length > 0 AndAlso Not l.StartsWith("#")) _
            .Select(Function(l) l.Split(New Char() {" "c, vbTab(0)}, StringSplitOptions.RemoveEmptyEntries) _
            .Select(Function(v) Double.Parse(v, Globalization.CultureInfo.InvariantCulture)).ToArray()).ToList()
    End Function

    ''' <summary>Answers the command whose first letter after ":" is c. "X" and ":B" get no answer.</summary>
    Private Sub Command(ByVal c As Char)
        Dim n As Integer
        Select Case c
            Case "A"c
                Send("V 101 1C8 55 10 12 6 4 20" & vbCrLf)
            Case "D"c
                Argument()
                Send(":C")
            Case "C"c                           ' :CS, :CR, :CT: read done
                NextChar()
                Send(":C")
            Case "O"c                           ' :OD
                NextChar()
                Dim s = spectra(nextSpectrum)
                nextSpectrum = (nextSpectrum + 1) Mod spectra.Count
                Send("D" & Channels(s, 0) & vbCr)
            Case "T"c
                n = CInt(Argument())
                Send(":T" & n & products(n) & vbCrLf)
            Case "K"c
                n = CInt(Argument())
                Send(":K" & n & switches(n))
            Case "R"c
                n = CInt(Argument())
                Send(":A" & vbCrLf)
                Dim record As String = ""
                Do While record.Length < ProductHex
                    record &= NextChar()
                    If record.Length Mod 128 = 0 And record.Length < ProductHex Then Send(":A" & vbCrLf)
                Loop
                products(n) = record
                Send(":C" & vbCrLf)
            Case "L"c
                Send(":C" & vbCrLf)
            Case "J"c
                n = CInt(Argument())
                Send("OK")
                switches(n) = Receive(SwitchHex)
                Send(":C" & vbCrLf)
            Case "S"c                           ' :SS
                NextChar()
                Send(SavedSamples())
            Case "F"c
                saved.Clear()
            Case "E"c
                If NextChar() = "U" Then
                    Send(":C")
                    Dim hex As String = Receive(64)
                    For i = 1 To 16
                        currents(i) = Convert.ToInt32(hex.Substring((i - 1) * 4, 4), 16)
                    Next
                    Send(":C")
                Else                            ' :ED
                    Send(":E" & String.Concat(currents.Skip(1).Select(Function(v) v.ToString("X4"))))
                End If
            Case "Z"c                           ' :ZE, after the currents
                NextChar()
                Send(":C")
            Case "W"c                           ' :WR
                NextChar()
                Send("W" & RawCounts())
        End Select
    End Sub

    ''' <summary>
    ''' 25 records of 149 characters (a marker, 16 channels, 20 unused), then 25 indexes of 8 hex
    ''' digits; index 0 marks an empty slot.
    ''' </summary>
    Private Function SavedSamples() As String
        Dim records As String = ""
        Dim indexes As String = ""
        For r = 0 To 24
            If r < saved.Count Then
                records &= "S" & Channels(saved(r), 1) & New String("0"c, 20)
                indexes &= CLng(saved(r)(0)).ToString("X8")
            Else
                records &= "S" & New String("0"c, 148)
                indexes &= "00000000"
            End If
        Next
        Return records & indexes
    End Function

    ''' <summary>14 ODs and 2 temperatures from values(first), temperatures sent x 100.</summary>
    Private Function Channels(ByVal values() As Double, ByVal first As Integer) As String
        Dim s As String = ""
        For t = 0 To 15
            s &= InstrumentFloat(If(t < 14, values(first + t), values(first + t) * 100))
        Next
        Return s
    End Function

    ''' <summary>
    ''' Each lamp gives counts in proportion to its current; at full current (2047) lamp i reads
    ''' 5.0 + 0.1 i volts. Each value is a signed 32-bit number, its bytes least significant first.
    ''' </summary>
    Private Function RawCounts() As String
        Dim s As String = ""
        For i = 1 To 16
            Dim raw As Integer = CInt(currents(i) / 2047 * (5.0 + 0.1 * i) * VoltCounts)
            s &= String.Concat(BitConverter.GetBytes(raw).Select(Function(b) b.ToString("X2")))
        Next
        Return s
    End Function

    ''' <summary>
    ''' The instrument's float: 8 hex digits made from the IEEE bytes B0..B3 (most significant
    ''' first) with the sign moved below the top exponent bits: ((B0 shl 1) and FE) or (B1 shr 7),
    ''' (B0 and 80) or (B1 and 7F), B2, B3. 1.0 gives 7F000000.
    ''' </summary>
    Private Function InstrumentFloat(ByVal v As Double) As String
        Dim b() As Byte = BitConverter.GetBytes(CSng(v))
        Dim b0 As Integer = b(3), b1 As Integer = b(2)
        Return (((b0 << 1) And &HFE) Or (b1 >> 7)).ToString("X2") & ((b0 And &H80) Or (b1 And &H7F)).ToString("X2") &
            b(1).ToString("X2") & b(0).ToString("X2")
    End Function

    ''' <summary>The text of a command's argument, up to its closing NUL.</summary>
    Private Function Argument() As String
        Dim s As String = ""
        Dim c As Char = NextChar()
        Do While c <> vbNullChar
            s &= c
            c = NextChar()
        Loop
        Return s
    End Function

    Private Function Receive(ByVal count As Integer) As String
        Dim s As String = ""
        Do While s.Length < count
            s &= NextChar()
        Loop
        Return s
    End Function

    Private Function NextChar() As Char
        Dim b As Integer = input.ReadByte()
        If b < 0 Then Throw New IOException("closed")
        Return ChrW(b)
    End Function

    Private Sub Send(ByVal s As String)
        Dim bytes() As Byte = Text.Encoding.ASCII.GetBytes(s)
        output.Write(bytes, 0, bytes.Length)
        output.Flush()
    End Sub

End Module
