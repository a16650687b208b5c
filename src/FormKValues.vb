' A document window that edits one file's K values in a single-column grid, reads them from and
' writes them to a line-based text file, and supports clipboard and printing. Grid row i holds
' KFile.Ks(i + 1), and cell edits, cut, paste and Open all write to the grid, while SaveTheFile
' copies the grid back into KFile.Ks before writing. The dirty flag lives in the FileManager entry
' at FileIndex, and every change re-enables FormMain's menus through EnableMenus. PrintOut is
' shared: Copy fills it for the clipboard and Print refills it for the PrintPage handler, which
' pages through it using g.
Imports System.Drawing.Printing
Imports System.IO

Public Class FormKValues
    ''' <summary>
    ''' Whether the text being typed already holds a decimal point; txtEdit_Keypress recomputes it
    ''' on each key.
    ''' </summary>
    Dim usedPoint As Boolean
    ''' <summary>
    ''' Ks is 1-based: Ks(i) mirrors grid row i - 1, and Ks(0) is allocated but never read.
    ''' </summary>
    Dim KFile As ModKS.KSFile
    Dim PrintOut As String
    ''' <summary>
    ''' Character offset into PrintOut where the next printed page starts; it is reset to 0 after
    ''' the last page.
    ''' </summary>
    Dim g As Integer
    ''' <summary>
    ''' Index of this document's entry in FileManager, which holds its name and dirty flag.
    ''' </summary>
    Public FileIndex As Integer
    Public highlight As Boolean

    Private Sub FormKValues_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The window takes three quarters of the main form's width and half its height.
        Me.Width = Math.Floor(FormMain.Width * 0.75)
        Me.Height = Math.Floor(FormMain.Height * 0.5)

        ' Unnamed documents are numbered from 1, so FileIndex 0 gives "Document 1".
        If FileManager(FileIndex).Name = "" Then Me.Text = "Document " & (FileIndex + 1).ToString
        highlight = False
        SetupGrid()
        ReDim KFile.Ks(0 To numKs)
    End Sub

    ''' <summary>
    ''' Labels and zeroes the rows: row 0 is K 0, rows 1 to numWavelengths carry the wavelengths,
    ''' and one or two temperature rows follow.
    ''' </summary>
    Private Sub SetupGrid()
        Dim style As DataGridViewCellStyle
        Dim loop1 As Integer

        Grid.RowCount = numKs

        Grid.Rows(0).HeaderCell.Value = "K 0"
        Grid.Rows(0).Cells(0).Value = CDbl(0)

        For loop1 = 1 To numWavelengths
            ' Str puts a leading space before a positive number, so 650 shows as " 650".
            Grid.Rows(loop1).HeaderCell.Value = Str(Wavelength(loop1))
            Grid.Rows(loop1).Resizable = DataGridViewTriState.False
            Grid.Rows(loop1).Cells(0).Value = CDbl(0)
        Next

        ' With one temperature the row after the wavelengths is AmbT; otherwise SmpT comes first
        ' and AmbT follows it.
        If numTemps = 1 Then
            Grid.Rows(numWavelengths + 1).HeaderCell.Value = "AmbT"
            Grid.Rows(numWavelengths + 1).Resizable = DataGridViewTriState.False
            Grid.Rows(numWavelengths + 1).Cells(0).Value = CDbl(0)

        Else
            Grid.Rows(numWavelengths + 1).HeaderCell.Value = "SmpT"
            Grid.Rows(numWavelengths + 1).Resizable = DataGridViewTriState.False
            Grid.Rows(numWavelengths + 1).Cells(0).Value = CDbl(0)

            Grid.Rows(numWavelengths + 2).HeaderCell.Value = "AmbT"
            Grid.Rows(numWavelengths + 2).Resizable = DataGridViewTriState.False
            Grid.Rows(numWavelengths + 2).Cells(0).Value = CDbl(0)
        End If

        style = New DataGridViewCellStyle
        style.Alignment = DataGridViewContentAlignment.MiddleCenter
        style.Font = New Font("Microsoft Sans Serif", 9, FontStyle.Bold)
        Grid.ColumnHeadersDefaultCellStyle = style
        Grid.RowHeadersDefaultCellStyle = style
        Grid.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.AutoSizeToDisplayedHeaders
        Grid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize

        ' highlight stays False until the grid is built, and EnableMenus receives that state.
        highlight = True

        FormMain.EnableMenus("ks1", FileManager(FileIndex).Dirty, highlight)
    End Sub

    Private Sub FormActivated(sender As System.Object, e As System.EventArgs) Handles Me.Activated
        UpdateMenus()
    End Sub

    Private Sub UpdateMenus()
        FormMain.EnableMenus("ks1", FileManager(FileIndex).Dirty, highlight)
        FormMain.PasteToolStripMenuItem.Enabled = False

        ' Paste is offered only when the first clipboard line is numeric, matching the check Paste
        ' makes.
        If Clipboard.ContainsText Then
            Dim l() As String = Clipboard.GetText.Split(vbCrLf)
            If IsNumeric(l(0)) Then
                FormMain.PasteToolStripMenuItem.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads the format that SaveTheFile writes: a count line, five-line blocks for each wavelength
    ''' and temperature, numKs values, then padding. Any exception from the On Error point onward,
    ''' such as a short file or a non-integer id, ends at FalseFile and closes the form.
    ''' </summary>
    Public Sub Open(ByVal fileName As String)
        Dim lineRead As String, l() As String
        Dim loop1 As Integer, valueRead As Integer
        Dim reader As StreamReader, validLines As List(Of String)

        If Not System.IO.File.Exists(fileName) Then
            Me.Hide()
            MsgBox("File not found.", MsgBoxStyle.Critical, "Error")
            Me.Close()
            Exit Sub
        End If

        On Error GoTo FalseFile

        ' The title becomes only the file's last path part, while SaveTheFile later shows the full
        ' path.
        l = fileName.Split(IO.Path.DirectorySeparatorChar)
        Me.Text = l(UBound(l))

        reader = New StreamReader(fileName)

        lineRead = reader.ReadLine()

        ' The first line must equal numKs - 1, which is what SaveTheFile writes.
        If Val(lineRead) <> numKs - 1 Then GoTo FalseFile

        validLines = New List(Of String)
        While lineRead IsNot Nothing
            validLines.Add(lineRead)
            lineRead = reader.ReadLine()
        End While
        reader.Close()

        ' Index 0 is the count, and each block starts with a type line, so its id sits at indexes
        ' 2, 7, 12 and so on.
        valueRead = 2

        For loop1 = 1 To numWavelengths
            If Wavelength(loop1) <> CType(validLines(valueRead), Integer) Then GoTo FalseFile
            valueRead = valueRead + 5
        Next
        ' Temperature ids continue after the last wavelength: with 940 as the last wavelength, the
        ' ids are 941 and 942.
        For loop1 = 1 To numTemps
            If Wavelength(numWavelengths) + loop1 <> CType(validLines(valueRead), Integer) Then GoTo FalseFile
            valueRead = valueRead + 5
        Next

        ' valueRead now points one line past the block area. For example, with two wavelengths and
        ' one temperature the ids are checked at 2, 7 and 12, valueRead reaches 17, and the first
        ' K is at 16.
        valueRead = valueRead - 1

        ' Each value fills Ks(loop1) and grid row loop1 - 1. Val reads the leading number and
        ' ignores any text after it.
        For loop1 = 1 To numKs
            KFile.Ks(loop1) = Val(validLines(valueRead))
            Grid.Rows(loop1 - 1).Cells(0).Value = KFile.Ks(loop1)

            valueRead = valueRead + 1
        Next

        KFile.isDirty = False
        KFile.FileName = fileName

        Exit Sub

FalseFile:
        If reader IsNot Nothing Then reader.Close()
        Me.Hide()
        MsgBox("KS file format is incorrect for this instrument." & vbCrLf & vbCrLf & _
               "There are an incorrect number of Ks.", MsgBoxStyle.Exclamation, "Incorrect File.")
        Me.Close()
    End Sub

    ' Asked while the grid still holds its rows: at FormClosed its controls may be gone. The only
    ' choice offered is to save or discard.
    Private Sub AskToSave(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If FileManager(FileIndex).Dirty Then
            If MsgBox("The document has been changed." & vbCrLf & vbCrLf & _
                "Do you want to save the changes?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Me.Text) = vbYes Then
                Call SaveFile()
            End If
        End If
    End Sub

    Private Sub ClosingForm(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        FileManagerClose(FileIndex)

        If FormMain.MdiChildren.Length = 1 Then
            Me.Hide()
            FormMain.EnableMenus("", False, highlight)
        End If

    End Sub

    Public Sub SaveFile()
        Dim ksFile As System.Windows.Forms.SaveFileDialog


        ' A stored name shorter than four characters, as for a never-saved document, means there
        ' is no usable path, so the dialog is shown.
        If Len(KFile.FileName) < 4 Then
            ksFile = SaveFileDialog
            With ksFile
                .AddExtension = True
                .DefaultExt = "ks1"
                .FileName = ""
                .Filter = "KS Files (*.ks1) | *.ks1"
                .InitialDirectory = SaveDirectory
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    SaveTheFile(.FileName)
                End If
            End With
        Else
            SaveTheFile(KFile.FileName)
        End If

    End Sub

    Public Sub SaveAs()
        Dim ksFile As System.Windows.Forms.SaveFileDialog

        ksFile = SaveFileDialog
        With ksFile
            .AddExtension = True
            .DefaultExt = "ks1"
            .FileName = ""
            .Filter = "KS Files (*.ks1) | *.ks1"
            .InitialDirectory = SaveDirectory
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                SaveTheFile(.FileName)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Writes the grid to fileName and makes it the current file. It also records the file in the
    ''' most-recently-used list and stores its folder as SaveDirectory, both in memory and in the
    ''' registry, and then clears the dirty flag.
    ''' </summary>
    Public Sub SaveTheFile(ByVal fileName As String)
        Dim outText As Object, loop1 As Integer
        Dim writer As StreamWriter, temp() As String

        KFile.FileName = fileName

        ' The grid is the source of truth: paste and cut change only the grid, so the values are
        ' copied back before writing.
        For loop1 = 1 To numKs
            KFile.Ks(loop1) = Grid.Rows(loop1 - 1).Cells(0).Value
        Next

        loop1 = (numKs - 1)
        outText = "" & loop1 & vbCrLf

        ' Each wavelength block is type 1, its wavelength, then three zeros, which is the layout
        ' Open checks at every fifth line.
        For loop1 = 1 To numWavelengths
            outText = outText & "1" & vbCrLf & Wavelength(loop1) & vbCrLf & "0" & vbCrLf & "0" & vbCrLf & "0" & vbCrLf
        Next
        For loop1 = 1 To numTemps
            ' Temperature blocks use type 6, and their ids count up from the last wavelength, as
            ' Open expects.
            outText = outText & "6" & vbCrLf & (Wavelength(numWavelengths) + loop1) & vbCrLf & "0" & vbCrLf & "0" & vbCrLf & "0" & vbCrLf
        Next

        For loop1 = 1 To numKs
            ' Four decimals with no digit grouping: 1234.5 is written as 1234.5000, because a
            ' group separator would stop Val when the file is read back.
            outText = outText & FormatNumber(KFile.Ks(loop1), 4, , , TriState.False) & vbCrLf
        Next

        ' Thirty zero lines and a closing N follow the values; Open reads none of these lines.
        For loop1 = 1 To 30
            outText = outText & "0" & vbCrLf
        Next

        outText = outText & "N" & vbCrLf

        ' Write out the file
        writer = New StreamWriter(fileName, False)
        writer.Write(outText)
        writer.Close()

        FormMain.SaveMRU(fileName)

        Me.Text = fileName
        temp = fileName.Split(IO.Path.DirectorySeparatorChar)
        fileName = ""
        ' Drops the last path part, keeping the trailing separator, e.g. C:\a\b.ks1 gives C:\a\.
        For loop1 = 0 To UBound(temp) - 1
            fileName = fileName & temp(loop1) & IO.Path.DirectorySeparatorChar
        Next

        SaveDirectory = fileName

        ' The folder is kept in a per-user registry value, so the next save dialog opens there.
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Veldevex\ZX-101RZRZ", "SaveDirectory", SaveDirectory)

        FileManager(FileIndex).Dirty = False
        FormMain.EnableMenus("ks1", FileManager(FileIndex).Dirty, highlight)
    End Sub

    Private Sub Spread_CellEndEdit(ByVal sender As System.Object, ByVal e As DataGridViewCellEventArgs) Handles Grid.CellEndEdit
        ' Val turns whatever was typed into a Double, so an empty or non-numeric entry becomes 0.
        Grid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = Val(Grid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
        usedPoint = False
        ' Row r maps to Ks(r + 1), the same offset Open uses.
        KFile.Ks(e.RowIndex + 1) = Grid.Rows(e.RowIndex).Cells(0).Value
        FileManager(FileIndex).Dirty = True
        FormMain.EnableMenus("ks1", FileManager(FileIndex).Dirty, highlight)
    End Sub

    Private Sub Spread_EditingControlShowing(ByVal sender As System.Object, ByVal e As DataGridViewEditingControlShowingEventArgs) Handles Grid.EditingControlShowing
        Dim txt As TextBox

        txt = CType(e.Control, TextBox)
        ' The grid reuses one editing TextBox, so the handler is removed before it is added again;
        ' otherwise each edit would attach another copy and every key would be handled repeatedly.
        RemoveHandler txt.KeyPress, AddressOf txtEdit_Keypress
        AddHandler txt.KeyPress, AddressOf txtEdit_Keypress
    End Sub

    ''' <summary>
    ''' Filters keys in the value column. Digits, backspace (&amp;H8) and a single point pass
    ''' through, a minus toggles the sign, and every other key is blocked.
    ''' </summary>
    Private Sub txtEdit_Keypress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim txt As TextBox

        If Grid.CurrentCell.ColumnIndex <> 0 Then Exit Sub

        ' One point per value: the text outside the selection may hold none.
        txt = CType(sender, TextBox)
        usedPoint = txt.Text.Remove(txt.SelectionStart, txt.SelectionLength).Contains(".")
        ' And binds tighter than Or, so the usedPoint test applies only to the point key.
        If IsNumeric(e.KeyChar.ToString()) Or e.KeyChar = ChrW(&H8) Or e.KeyChar = "." And usedPoint = False Then
            e.Handled = False
            If e.KeyChar = "." Then usedPoint = True
        Else
            e.Handled = True
            ' Minus is never typed directly. It replaces a selection longer than one character,
            ' removes an existing sign, or prefixes one, and the caret then moves to the end.
            If e.KeyChar = "-" Then
                txt = CType(Grid.EditingControl, TextBox)
                If txt.SelectionLength > 1 Then
                    txt.Text = "-"
                ElseIf InStr(txt.Text, "-") Then
                    txt.Text = txt.Text.Replace("-", "")
                Else
                    txt.Text = "-" & txt.Text
                End If
                txt.SelectionStart = txt.Text.Length
            End If
        End If
    End Sub

    Public Sub Cut()
        Dim loop1 As Integer

        ' Values are zeroed only if the copy reached the clipboard, so a failed copy loses
        ' nothing.
        If Copy() Then

            For loop1 = 0 To numKs - 1
                If Grid.Rows(loop1).Selected Or Grid.Rows(loop1).Cells(0).Selected Then
                    Grid.Rows(loop1).Cells(0).Value = CDbl(0)
                    ' The open editor keeps its own text, so a Delete keystroke is sent to it as
                    ' well.
                    If Grid.Rows(loop1).Cells(0).IsInEditMode Then
                        SendKeys.Send("{DELETE}")
                    End If
                    FileManager(FileIndex).Dirty = True
                End If
            Next
            FormMain.EnableMenus("ks1", FileManager(FileIndex).Dirty, highlight)

        End If

    End Sub

    Public Function Copy() As Boolean
        Dim loop1 As Integer

        Clipboard.Clear()
        PrintOut = ""
        For loop1 = 0 To numKs - 1
            ' A row counts when either the row or its cell is selected, and rows are taken top to
            ' bottom, one value per line.
            If Grid.Rows(loop1).Selected Or Grid.Rows(loop1).Cells(0).Selected Then
                PrintOut = PrintOut & FormatNumber(Grid.Rows(loop1).Cells(0).Value, 4, , , TriState.False) & vbCrLf
            End If
        Next

        ' If nothing is selected, PrintOut is empty and CopyToClipboard just clears the clipboard
        ' and returns True.
        Copy = CopyToClipboard()
    End Function

    ''' <summary>
    ''' Puts PrintOut on the clipboard and retries when the call throws, for example when another
    ''' process holds the clipboard. After the fifth failure it reports the error and returns False.
    ''' </summary>
    Public Function CopyToClipboard() As Boolean
        Dim loop1 As Integer

        loop1 = 0
RetryCopy:
        Try
            Clipboard.Clear()
            If PrintOut.Length > 0 Then
                Clipboard.SetText(PrintOut)
            End If
        Catch ex As Exception
            loop1 = loop1 + 1
            If loop1 = 5 Then
                MsgBox("Unable to perform clipboard function", MsgBoxStyle.Exclamation, "Error")
                Return False
            End If
            GoTo RetryCopy
        End Try

        FormMain.EnableMenus("ks1", FileManager(FileIndex).Dirty, highlight)

        Return True
    End Function

    ''' <summary>
    ''' Pastes clipboard lines downward from the first selected row. It stops at the grid's end,
    ''' after the last line, or at the first non-numeric line, and lines that are not pasted are
    ''' ignored.
    ''' </summary>
    Public Sub Paste()
        Dim l() As String
        Dim loop1 As Integer

        If Clipboard.ContainsText Then
            l = Clipboard.GetText.Split(vbCrLf)
            loop1 = 0

            ' This scans to the first row whose row or cell is selected; if there is none, loop1
            ' reaches numKs and nothing is pasted.
            While loop1 < numKs AndAlso Not Grid.Rows(loop1).Selected AndAlso Not Grid.Rows(loop1).Cells(0).Selected
                loop1 = loop1 + 1
            End While

            If loop1 < numKs AndAlso (Grid.Rows(loop1).Selected Or Grid.Rows(loop1).Cells(0).Selected) Then
                Dim loop2 As Integer
                loop2 = 0
                While loop1 < numKs And loop2 <= UBound(l)
                    If IsNumeric(l(loop2)) Then
                        Grid.Rows(loop1).Cells(0).Value = Val(l(loop2))
                        ' KFile.Ks is not updated here; SaveTheFile reads the grid before writing.
                        FileManager(FileIndex).Dirty = True
                        loop1 = loop1 + 1
                        loop2 = loop2 + 1
                    Else
                        GoTo FinishedPasting
                    End If
                End While
            End If
FinishedPasting:
            FormMain.EnableMenus("ks1", FileManager(FileIndex).Dirty, highlight)

        End If

    End Sub

    ''' <summary>
    ''' Builds the print text from the grid and prints it. The PrintPage handler then pages through
    ''' PrintOut starting at g.
    ''' </summary>
    Public Sub Print()
        ' The grid rows run K 0 upward, as KsToString reads them; KFile.Ks is 1-based.
        PrintOut = KsToString(Grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CDbl(r.Cells(0).Value)).ToArray(), False)

        PrintDialog.Document = PrintDocument

        If PrintDialog.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub

        PrintDocument.Print()

    End Sub

    ''' <summary>
    ''' Draws one page. The title and a rule come first, then as much of PrintOut from offset g as
    ''' fits below three blank lines.
    ''' </summary>
    Private Sub PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument.PrintPage
        Dim printFont As Font, titleFont As Font
        Dim numLines As Integer, linesPerPage As Integer, marginX As Integer, marginY As Integer
        Dim title As String, textArea As Integer, textWidth As Integer, numChars As Integer, swap As Integer
        Dim page As PageSettings, printFormat As StringFormat, r As RectangleF

        title = "KS File : " & KFile.FileName
        If Len(KFile.FileName) = 0 Then title = title & Me.Text

        printFont = New Font("Courier New", 10, FontStyle.Regular)
        titleFont = New Font("Courier New", 14, FontStyle.Bold)

        ' The page is laid out in points, as Mono's printer graphics place and measure text in
        ' points whatever the page unit; the page settings are in hundredths of an inch.
        e.Graphics.PageUnit = GraphicsUnit.Point
        page = PrintDocument.DefaultPageSettings
        ' Hundredths of an inch times 0.72 gives points. Each margin is reduced by 40, so the area
        ' grows by 80: for paper 1100 high with margins of 100, (1100 - 200 + 80) * 0.72 is about
        ' 634 points.
        textArea = (page.PaperSize.Height - page.Margins.Top - page.Margins.Bottom + 80) * 0.72
        textWidth = (page.PaperSize.Width - page.Margins.Left - page.Margins.Right + 80) * 0.72
        ' A margin of 100 becomes (100 - 40) * 0.72 = 43.2, which is stored as 43 points.
        marginX = (page.Margins.Left - 40) * 0.72
        marginY = (page.Margins.Top - 40) * 0.72
        page = Nothing

        ' The paper size is given in portrait, so landscape swaps the height and width of the text
        ' area.
        If PrintDocument.DefaultPageSettings.Landscape Then
            swap = textArea
            textArea = textWidth
            textWidth = swap
        End If

        linesPerPage = textArea / printFont.Height
        r = New RectangleF(marginX, marginY, textWidth, textArea)
        printFormat = New StringFormat(StringFormatFlags.LineLimit)

        ' With LineLimit, numChars returns how many characters of the padded text fit on the page;
        ' Mid is 1-based, so g + 1 starts at offset g.
        e.Graphics.MeasureString(vbCrLf & vbCrLf & vbCrLf & Mid(PrintOut, g + 1), printFont, New SizeF(textWidth, textArea), printFormat, numChars, numLines)

        e.Graphics.DrawString(title, titleFont, Brushes.Black, r, printFormat)

        ' The rule sits 14.4 points below the top margin, under the title line.
        e.Graphics.DrawLine(Pens.Black, marginX, marginY + 20 * 0.72!, textWidth, marginY + 20 * 0.72!)

        e.Graphics.DrawString(vbCrLf & vbCrLf & vbCrLf & Mid(PrintOut, g + 1), printFont, Brushes.Black, r, printFormat)

        ' Recalculate how many characters have been printed
        g = g + numChars

        ' More pages are requested until g passes the end; resetting g to 0 lets the next print
        ' start from the beginning.
        If g < PrintOut.Length Then
            e.HasMorePages = True
        Else
            e.HasMorePages = False
            g = 0
        End If

    End Sub

End Class
