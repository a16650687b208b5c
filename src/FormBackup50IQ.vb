''' <summary>
''' Edits ten instrument product records (Prods, indexes 0 to 9, one per grid row) and moves them
''' between a fixed-size binary settings file, the instrument, and the printer. LoadProduct copies
''' records into the grid and ReadData copies the grid back, so ReadData has to run before anything
''' that saves, sends or prints, and LoadProduct after anything that replaces Prods. Constituent
''' coefficients and the currents are not grid columns: clicking their cells copies the record into
''' shared edit variables, shows a dialog, and copies the results back on OK. Every change sets the
''' Dirty flag of the FileManager entry at FileIndex, which drives menu state and the save prompt on
''' close.
''' </summary>
Public Class FormBackup50IQ
    ''' <summary>
    ''' Index of this document's entry in FileManager, whose Name and Dirty flag the form reads and
    ''' sets; Load already reads the entry, so it has to be assigned before the form is shown.
    ''' </summary>
    Public FileIndex As Integer
    ''' <summary>
    ''' Passed unchanged as the third argument of every FormMain.EnableMenus call; Load resets it to
    ''' False.
    ''' </summary>
    Public highlight As Boolean

    '==================================================
    '   DECLARATIONS
    '==================================================
    Private Prods(10) As ModInstrumentSettings.Product50USB
    ''' <summary>
    ''' Index into the split report lines of the next line to print; Print resets it to 0 and
    ''' PrintPage advances it across pages.
    ''' </summary>
    Private iLine As Integer
    ''' <summary>
    ''' Whole report text built by Print, with "&lt;crlf&gt;" as the line separator.
    ''' </summary>
    Private printOut As String

    '==================================================
    '   FORM & MENU HANDLING
    '==================================================
    Private Sub FormBackup50IQ_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim j As Integer
        Dim iCell1, iCell2, iCell3, CellS As DataGridViewComboBoxCell

        '==================================================
        '   Initialize DataGridView
        '==================================================
        'First, set the size of the form.
        Me.Width = Math.Floor(FormMain.Width * 0.75)
        ' The form takes three quarters of the main window's width and half its height, rounded
        ' down.
        Me.Height = Math.Floor(FormMain.Height * 0.5)
        ' An unnamed file entry gets a 1-based title, so FileIndex 0 shows as "Document 1".
        If ModFileManager.FileManager(FileIndex).Name = "" Then Text = "Document " & (FileIndex + 1).ToString
        highlight = False
        Me.MdiParent = FormMain
        MenuStrip1.Visible = False
        '==================================================
        '   Init variables for editing the constituent settings
        '==================================================
        ProdToEdit = -1
        ' -1 in both shared edit indexes means no product or constituent is selected; CellClick
        ' sets them.
        ConToEdit = -1

        '==================================================
        '   Init spreadsheet form
        '==================================================
        Spread.ColumnCount = 17
        ' Columns are 0 product name, 1 to 4 constituent names, 5 to 7 curve wavelengths, 8 read
        ' cycles, 9 to 12 temperature limits, 13 and 14 gain choices, 15 CM basis, and 16 the cell
        ' that opens the currents dialog from CellClick.
        Spread.RowCount = 10
        For j = 0 To 9
            Spread.Rows(j).HeaderCell.Value = "P" & CStr(j)
            Spread.Rows(j).Resizable = DataGridViewTriState.False
            '======================
            ReDim Prods(j).con(4)
            ' The nested arrays are sized once here; the code uses constituents 1 to 4,
            ' coefficients 0 to 16 in the file, currents 1 to 16 by 1 to 2, and curve_order 1 to
            ' 3, so element 0 of con, currents and curve_order goes unused.
            For k As Integer = 1 To 4
                ReDim Prods(j).con(k).kval(17)
            Next
            ReDim Prods(j).currents(16, 2)
            ReDim Prods(j).curve_order(3)
            '======================
            iCell1 = Spread.Rows(j).Cells(5)
            ' Cells 5 to 8, 13 and 14 are taken as combo box cells, so those columns have to be
            ' combo box columns or the assignment throws.
            iCell2 = Spread.Rows(j).Cells(6)
            iCell3 = Spread.Rows(j).Cells(7)
            CellS = Spread.Rows(j).Cells(8)
            ' Each wavelength list starts with "0" followed by Wavelength(1) to
            ' Wavelength(numWavelengths) as text; LoadProduct later writes CStr(Wavelength(n)),
            ' which has to match one of these items for the combo cell to hold it.
            iCell1.Items.Add("0")
            iCell2.Items.Add("0")
            iCell3.Items.Add("0")
            For k As Integer = 1 To numWavelengths
                iCell1.Items.Add(CStr(Wavelength(k)))
                iCell2.Items.Add(CStr(Wavelength(k)))
                iCell3.Items.Add(CStr(Wavelength(k)))
            Next
            iCell1.Value = "0"
            iCell2.Value = "0"
            iCell3.Value = "0"
            '======================
            CellS.Items.Add("2")
            ' Read cycles offer only 2, 4 and 8; LoadProduct falls back to "4" for any other
            ' stored count.
            CellS.Items.Add("4")
            CellS.Items.Add("8")
            CellS.Value = "4"
            '======================
            Spread.Rows(j).Cells(9).Value = 0.0
            ' Numeric columns start at zero until LoadProduct fills them.
            Spread.Rows(j).Cells(10).Value = 0.0
            Spread.Rows(j).Cells(11).Value = 0.0
            Spread.Rows(j).Cells(12).Value = 0.0
            Spread.Rows(j).Cells(15).Value = 0.0
            '======================
            iCell1 = Spread.Rows(j).Cells(13)
            ' Standard gain defaults to Low and sample gain to High, the same display LoadProduct
            ' gives an enable_flags value with neither bit 16 nor bit 32 set.
            iCell2 = Spread.Rows(j).Cells(14)
            iCell1.Items.Add("Low")
            iCell1.Items.Add("High")
            iCell2.Items.Add("Low")
            iCell2.Items.Add("High")
            iCell1.Value = "Low"
            iCell2.Value = "High"
            '======================
        Next

        ' Shared coefficient buffer for the edit dialogs, indexes 0 to numKs; CellClick fills it
        ' before each dialog.
        ReDim KsToEdit(numKs)
        ' Format the display of the titles.
        Dim titles As New DataGridViewCellStyle
        titles.Alignment = DataGridViewContentAlignment.MiddleCenter
        titles.Font = New Font("Microsoft Sans Serif", 9, FontStyle.Bold)

        Spread.ColumnHeadersDefaultCellStyle = titles
        Spread.RowHeadersDefaultCellStyle = titles
        Spread.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.AutoSizeToDisplayedHeaders
        Spread.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize

        ' Lets ThisKeyDown see key presses before the grid's cells handle them.
        Me.KeyPreview = True
    End Sub

    ''' <summary>
    ''' The empty handler keeps the grid from showing its default error dialog when a cell value
    ''' does not fit its combo items or column type.
    ''' </summary>
    Private Sub Dgv_DataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs) Handles Spread.DataError
    End Sub
    ''' <summary>
    ''' On focus the menus are enabled for this document type with the dirty state forced to False;
    ''' Activated then applies the real flag through UpdateMenus.
    ''' </summary>
    Private Sub FormBackup50iq_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        FormMain.EnableMenus("zbk", False, highlight)
    End Sub
    Private Sub FormActivated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        UpdateMenus()
    End Sub
    ''' <summary>
    ''' Re-syncs FormMain's menus with this document's Dirty flag.
    ''' </summary>
    Private Sub UpdateMenus()
        FormMain.EnableMenus("zbk", FileManager(FileIndex).Dirty, highlight)
    End Sub
    ''' <summary>
    ''' Marks the document changed after the transfer; this handler does not call LoadProduct.
    ''' </summary>
    Private Sub DownloadFromInstrumentToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DownloadFromInstrumentToolStripMenuItem.Click
        Get50IQProduct(Prods)
        FileManager(FileIndex).Dirty = True
    End Sub

    ''' <summary>
    ''' ReadData runs before the send so edits that are still only in the grid reach the instrument;
    ''' answering No sends nothing.
    ''' </summary>
    Private Sub UploadToInstrumentToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UploadToInstrumentToolStripMenuItem.Click
        If MsgBox("Uploading this file will overwrite the product information currently in the ZX-101RZ. Do you wish to continue?", MsgBoxStyle.Question Or MsgBoxStyle.Critical Or MsgBoxStyle.YesNo, "Are you sure?") = MsgBoxResult.Yes Then
            ReadData()
            Send50USBProduct(Prods)
        End If
    End Sub
    ''' <summary>
    ''' Zeroes every field of all ten products, names included, except the currents, which stay as
    ''' they were; LoadProduct then rewrites the grid from the cleared records.
    ''' </summary>
    Private Sub BlankSettings(ByVal sender As Object, ByVal e As System.EventArgs) Handles BlankSettingsToolStripMenuItem.Click
        Dim j, k, i As Integer
        For j = 0 To 9
            Prods(j).enable_flags = 0
            Prods(j).num_cycles = 0
            Prods(j).pname = ""
            For k = 1 To 4
                For i = 0 To 16
                    Prods(j).con(k).kval(i) = 0.0
                Next
            Next
            For k = 1 To 4
                Prods(j).con(k).cname = ""
            Next
            For k = 1 To 4
                Prods(j).con(k).slope = 0.0
            Next
            For k = 1 To 4
                Prods(j).con(k).bias = 0.0
            Next
            For k = 1 To 4
                Prods(j).con(k).variance = 0.0
            Next
            For k = 1 To 4
                Prods(j).con(k).lo_range = 0.0
            Next
            For k = 1 To 4
                Prods(j).con(k).hi_range = 0.0
            Next
            For k = 1 To 4
                Prods(j).con(k).standard = 0.0
            Next
            ' curve_order index 0 is never used, so only 1 to 3 are cleared.
            For k = 1 To 3
                Prods(j).curve_order(k) = 0
            Next
            Prods(j).hi_atemp = 0.0
            Prods(j).lo_atemp = 0.0
            Prods(j).hi_stemp = 0.0
            Prods(j).lo_stemp = 0.0
            Prods(j).cm_basis = 0.0
        Next
        LoadProduct()
        FileManager(FileIndex).Dirty = True
    End Sub
    '==================================================
    '   FILE OPERATION FUNCTIONS
    '==================================================
    Public Sub Open(ByVal fileName As String)
        ' Loads ten back-to-back product records into Prods and then fills the grid. A file of
        ' 4450 bytes is accepted, and so is one of 4451 bytes, the size SaveTheFile writes; any
        ' other size closes the form with an error.
        Dim fsInput As System.IO.FileStream
        Dim splits() As String
        Dim buffer() As Byte
        Dim j, k As Integer
        Dim index As Integer = 1

        ' A missing file hides the form before the message box and then closes it, so no empty
        ' document stays open.
        If Not System.IO.File.Exists(fileName) Then
            Me.Hide()
            MsgBox("File not found.", MsgBoxStyle.Critical, "Error")
            Me.Close()
            Exit Sub
        End If
        ' Only the part after the last separator becomes the window title.
        splits = fileName.Split(IO.Path.DirectorySeparatorChar)
        ' With a path ending in folder\wheat.zbk, the title becomes wheat.zbk.
        Text = splits(UBound(splits))
        fsInput = New System.IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read)
        ' The whole file is read in one call into a buffer sized to its length.
        ReDim buffer(fsInput.Length - 1)
        fsInput.Read(buffer, 0, buffer.Length)
        Debug.WriteLine("Buffer Length = " & buffer.Length)
        Debug.WriteLine("Instrument Size = " & 4450)
        ' The check passes only for lengths 4450 and 4451. Each record is 445 bytes: 4 name, 1
        ' flags, 32 currents, 20 for five singles, 3 curve order, 1 cycles, then four constituents
        ' of 96 bytes (4 name, 17 coefficients and 6 more singles at 4 bytes each); ten records
        ' make 4450.
        If buffer.Length - 1 <> 4450 And buffer.Length <> 4450 Then
            Debug.WriteLine("ERROR: Sizes don't match")
            fsInput.Close()
            Me.Hide()
            MsgBox("File format is not correct for this instrument.", MsgBoxStyle.Critical, "Incorrect File.")
            Me.Close()
            Exit Sub
        End If

        ' i is the start of the current record and offset the position inside it; offset restarts
        ' at 4 after each record's name, and i then advances by the final offset, 445.
        Dim i As Integer = 0
        Dim offset As Integer = 0
        Dim m As Integer = 0
        For k = 0 To 9
            Prods(k).pname = ByteToString(buffer, i, 4)
            offset = 4
            Prods(k).enable_flags = buffer(i + offset)
            offset = offset + 1
            For j = 1 To 16
                For m = 1 To 2
                    ' Each current is stored as two bytes, first the high part and then the low
                    ' part, the order CellClick combines them in (high × 256 + low).
                    Prods(k).currents(j, m) = buffer(i + offset)
                    offset = offset + 1
                Next
            Next
            ' Singles are decoded with BitConverter in the machine's byte order, the same order
            ' SaveTheFile writes them in.
            Prods(k).hi_atemp = BitConverter.ToSingle(buffer, i + offset)
            offset = offset + 4 'sizeof(single)
            Prods(k).lo_atemp = BitConverter.ToSingle(buffer, i + offset)
            offset = offset + 4 'sizeof(single)
            Prods(k).hi_stemp = BitConverter.ToSingle(buffer, i + offset)
            offset = offset + 4 'sizeof(single)
            Prods(k).lo_stemp = BitConverter.ToSingle(buffer, i + offset)
            offset = offset + 4 'sizeof(single)
            Prods(k).cm_basis = BitConverter.ToSingle(buffer, i + offset)
            offset = offset + 4 'sizeof(single)
            For m = 1 To 3
                Prods(k).curve_order(m) = buffer(i + offset)
                offset = offset + 1
            Next
            Prods(k).num_cycles = buffer(i + offset)
            offset = offset + 1
            For j = 1 To 4
                ' Each constituent name takes a fixed 4 bytes, like the product name.
                Prods(k).con(j).cname = ByteToString(buffer, i + offset, 4)
                offset = offset + 4
                For m = 0 To 16
                    Prods(k).con(j).kval(m) = BitConverter.ToSingle(buffer, i + offset)
                    offset = offset + 4 'sizeof(single)
                Next
                Prods(k).con(j).slope = BitConverter.ToSingle(buffer, i + offset)
                offset = offset + 4 'sizeof(single)
                Prods(k).con(j).bias = BitConverter.ToSingle(buffer, i + offset)
                offset = offset + 4 'sizeof(single)
                Prods(k).con(j).hi_range = BitConverter.ToSingle(buffer, i + offset)
                offset = offset + 4 'sizeof(single)
                Prods(k).con(j).lo_range = BitConverter.ToSingle(buffer, i + offset)
                offset = offset + 4 'sizeof(single)
                Prods(k).con(j).variance = BitConverter.ToSingle(buffer, i + offset)
                offset = offset + 4 'sizeof(single)
                Prods(k).con(j).standard = BitConverter.ToSingle(buffer, i + offset)
                offset = offset + 4 'sizeof(single)
            Next
            i = i + offset
        Next
        fsInput.Close()
        ' The file's values reach the grid only here; opening does not mark the document dirty.
        LoadProduct()
    End Sub

    ''' <summary>
    ''' Asks to save a changed document before it closes; answering No, or cancelling the save
    ''' dialog, still lets the close go on. When this is the last MDI child, the form hides and the
    ''' main menus are reset with an empty document type.
    ''' </summary>
    Private Sub ClosingForm(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If FileManager(FileIndex).Dirty Then
            If MsgBox("The document has been changed." & vbCrLf & vbCrLf & "Do you want to save the changes?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Me.Text) = MsgBoxResult.Yes Then
                SaveFile()
            End If
        End If
        If FormMain.MdiChildren.Length = 1 Then
            Me.Hide()
            FormMain.EnableMenus("", False, highlight)
        End If
    End Sub
    Public Sub SaveFile()
        ' A stored name under four characters counts as no name, so the user is asked where to
        ' save.
        If Len(FileManager(FileIndex).Name) < 4 Then
            With SaveFileDialog
                .AddExtension = True
                .DefaultExt = "zbk"
                .FileName = ""
                .Filter = "Instrument Settings Files (*.zbk) | *.zbk"
                .InitialDirectory = SaveDirectory
                If .ShowDialog() = DialogResult.OK Then
                    SaveTheFile(.FileName)
                End If
            End With
        Else
            ' A named document is overwritten in place without a dialog.
            SaveTheFile(FileManager(FileIndex).Name)
        End If
    End Sub
    ''' <summary>
    ''' Always asks for a path; cancelling writes nothing and leaves Dirty as it was.
    ''' </summary>
    Public Sub SaveAs()
        With SaveFileDialog
            .AddExtension = True
            .DefaultExt = "zbk"
            .FileName = ""
            .Filter = "Instrument Settings Files (*.zbk) | *.zbk"
            .InitialDirectory = SaveDirectory
            If .ShowDialog() = DialogResult.OK Then
                SaveTheFile(.FileName)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Writes Prods in the record layout Open reads, after ReadData has taken the grid's edits. The
    ''' buffer's upper bound is 4450, so 4451 bytes are written: ten 445-byte records and one
    ''' trailing zero byte.
    ''' </summary>
    Public Sub SaveTheFile(ByVal fileName As String)
        Dim j, k, i, offset, m As Integer
        Dim buffer(4450) As Byte
        Dim outbuf() As Byte
        Dim s() As String
        Dim fsOutput As System.IO.FileStream
        ReadData()
        ' FileMode.Create replaces any existing file of the same name.
        fsOutput = New System.IO.FileStream(fileName, IO.FileMode.Create, IO.FileAccess.Write)

        offset = 0
        j = 0
        For k = 0 To 9
            outbuf = StrToByteArray(Prods(k).pname)
            ' Fixes the name at 4 bytes: ReDim Preserve keeps up to five elements and fills new
            ' ones with zero, and only the first four are copied, so a shorter byte array ends in
            ' zero bytes and a longer one is cut.
            ReDim Preserve outbuf(4)
            For i = 0 To 3
                buffer(offset + i) = outbuf(i)
            Next
            j = 4
            buffer(offset + j) = Prods(k).enable_flags
            j = j + 1
            For i = 1 To 16
                For m = 1 To 2
                    ' High byte first, then low byte, matching Open.
                    buffer(offset + j) = Prods(k).currents(i, m)
                    j = j + 1
                Next
            Next
            outbuf = BitConverter.GetBytes(Prods(k).hi_atemp)
            For i = 0 To 3
                buffer(j + offset + i) = outbuf(i)
            Next
            j = j + 4
            outbuf = BitConverter.GetBytes(Prods(k).lo_atemp)
            For i = 0 To 3
                buffer(j + offset + i) = outbuf(i)
            Next
            j = j + 4
            outbuf = BitConverter.GetBytes(Prods(k).hi_stemp)
            For i = 0 To 3
                buffer(j + offset + i) = outbuf(i)
            Next
            j = j + 4
            outbuf = BitConverter.GetBytes(Prods(k).lo_stemp)
            For i = 0 To 3
                buffer(j + offset + i) = outbuf(i)
            Next
            j = j + 4
            outbuf = BitConverter.GetBytes(Prods(k).cm_basis)
            For i = 0 To 3
                buffer(j + offset + i) = outbuf(i)
            Next
            j = j + 4
            ' Two bytes are copied for each entry but j advances by one, so the second byte lands
            ' where the next field is then written; each entry keeps one byte in the record, as
            ' Open reads it.
            For m = 1 To 3
                outbuf = BitConverter.GetBytes(Prods(k).curve_order(m))
                For i = 0 To 1
                    buffer(j + offset + i) = outbuf(i)
                Next
                j = j + 1
            Next
            ' One byte for the cycle count.
            buffer(offset + j) = Prods(k).num_cycles
            j = j + 1
            For m = 1 To 4
                outbuf = StrToByteArray(Prods(k).con(m).cname)
                ReDim Preserve outbuf(4)
                For i = 0 To 3
                    buffer(j + offset + i) = outbuf(i)
                Next
                j = j + 4
                For i = 0 To 16
                    outbuf = BitConverter.GetBytes(Prods(k).con(m).kval(i))
                    For q As Integer = 0 To 3
                        buffer(j + offset + q) = outbuf(q)
                    Next
                    j = j + 4
                Next
                outbuf = BitConverter.GetBytes(Prods(k).con(m).slope)
                For i = 0 To 3
                    buffer(j + offset + i) = outbuf(i)
                Next
                j = j + 4
                outbuf = BitConverter.GetBytes(Prods(k).con(m).bias)
                For i = 0 To 3
                    buffer(j + offset + i) = outbuf(i)
                Next
                j = j + 4
                outbuf = BitConverter.GetBytes(Prods(k).con(m).hi_range)
                For i = 0 To 3
                    buffer(j + offset + i) = outbuf(i)
                Next
                j = j + 4
                outbuf = BitConverter.GetBytes(Prods(k).con(m).lo_range)
                For i = 0 To 3
                    buffer(j + offset + i) = outbuf(i)
                Next
                j = j + 4
                outbuf = BitConverter.GetBytes(Prods(k).con(m).variance)
                For i = 0 To 3
                    buffer(j + offset + i) = outbuf(i)
                Next
                j = j + 4
                outbuf = BitConverter.GetBytes(Prods(k).con(m).standard)
                For i = 0 To 3
                    buffer(j + offset + i) = outbuf(i)
                Next
                j = j + 4
            Next
            ' offset moves to the next record's start; j is 445 after each record.
            offset = offset + j
        Next
        fsOutput.Write(buffer, 0, buffer.Length)
        fsOutput.Close()
        ' The saved path goes into the main form's recent-file list and is shown in full as the
        ' title, unlike Open, which shows only the file name.
        FormMain.SaveMRU(fileName)
        Me.Text = fileName
        ' The folder part of the path keeps its trailing separator and becomes the default folder
        ' for the next save dialog.
        s = fileName.Split(IO.Path.DirectorySeparatorChar)
        ' A path ending in folder\sub\wheat.zbk leaves folder\sub\ as SaveDirectory.
        fileName = ""
        For j = 0 To UBound(s) - 1
            fileName += s(j) & IO.Path.DirectorySeparatorChar
        Next
        SaveDirectory = fileName
        ' The folder is also kept under the current user's registry hive for later sessions.
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Veldevex\ZX-101RZRZ", "SaveDirectory", SaveDirectory)
        ' Dirty clears only after the write has finished; an exception from the stream leaves it
        ' set.
        FileManager(FileIndex).Dirty = False
    End Sub
    Public Sub Print()
        Dim i As Integer

        ' The whole report is built as one string before the dialog opens, from Prods after ReadData
        ' has taken the grid's edits. Lines are separated by "<crlf>", and bold headings end in a
        ' "<B>" or "<b>" marker.
        ReadData()
        printOut = ""
        For i = 0 To 9
            printOut += PrintProduct(i)
        Next
        ' Every print starts again from the first line; PrintPage advances iLine across pages, and
        ' cancelling the dialog prints nothing.
        iLine = 0
        PrintDialog.Document = PrintDocument
        If PrintDialog.ShowDialog = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        ' PrintDocument raises PrintPage once per page until a call leaves HasMorePages False.
        PrintDocument.Print()

    End Sub
    ''' <summary>
    ''' Draws one page: the title with the file name, a rule under it, then report lines from iLine
    ''' on until the next line would start past areaHeight. PrintDocument calls it again for each
    ''' further page, with iLine carrying the position between calls.
    ''' </summary>
    Private Sub PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument.PrintPage
        Static d As Integer
        Dim i As Integer
        Dim x, y As Integer      'Upper left corner of print area
        Dim areaHeight, areaWidth As Integer    '(height, width of print area)
        Dim pfont, hfont, htfont As Font    'Font to use when printing
        Dim NumLinesFit As Integer          'Number of lines that can fit on a page (at printfont height)
        Dim RectBounds As RectangleF        'Defines the print area
        Dim temp As Integer
        Dim NumCharsFitted As Integer
        Dim NumLinesFilled As Integer   'Number of lines needed for the print info at pfont
        Dim SF As StringFormat
        Dim lines() As String
        Dim StrArray() As String = {"<crlf>", "<crlf>"}
        Dim currentLine As Point        'Upper left corner of the current line
        Dim msize As SizeF              'returned value of MeasureString
        Dim FileTitle As String

        FileTitle = "Veldevex Instrument Settings : " & FileManager(FileIndex).Name
        pfont = New Font("Courier New", 10, FontStyle.Regular)
        hfont = New Font("Courier New", 12, FontStyle.Bold)
        htfont = New Font("Courier New", 14, FontStyle.Bold)
        With PrintDocument.DefaultPageSettings
            'If width < height, landscape mode is used
            'We must reverse the the height/width calculations in that case.
            'The StringFormat variable SF is used to word wrap. The no-clip bit must
            'be off in SF, or we won't get wrapping.
            areaHeight = .PaperSize.Height - .Margins.Top - .Margins.Bottom + 80
            ' The area grows by 80 and its origin moves 40 up and left, narrowing each margin by
            ' 40: on paper 850 wide with margins of 100, the width is 850 − 200 + 80 = 730 and x
            ' is 60.
            areaWidth = .PaperSize.Width - .Margins.Left - .Margins.Right + 80
            'Calculate the x, y offset as a function of the margin and the
            'size offset is measured from the upper left corner of the
            'print area.
            x = .Margins.Left - 40
            y = .Margins.Top - 40
        End With
        If PrintDocument.DefaultPageSettings.Landscape = True Then
            temp = areaHeight
            areaHeight = areaWidth
            areaWidth = temp
        End If
        NumLinesFit = areaHeight / pfont.Height
        RectBounds = New RectangleF(x, y, areaWidth, areaHeight)
        SF = New StringFormat(StringFormatFlags.LineLimit)
        e.Graphics.MeasureString(vbCrLf & vbCrLf & vbCrLf & Mid(printOut, d + 1), pfont, New SizeF(areaWidth, areaHeight), SF, NumCharsFitted, NumLinesFilled)
        e.Graphics.DrawString(FileTitle, hfont, Brushes.Black, RectBounds, SF)
        e.Graphics.DrawLine(Pens.Black, x, y + 20, areaWidth, y + 20)
        e.Graphics.DrawString(vbCrLf & vbCrLf & vbCrLf, pfont, Brushes.Black, RectBounds, SF)
        ' Both entries of StrArray are "<crlf>", so the report splits on that marker alone, and
        ' the whole report is split again for every page.
        lines = printOut.Split(StrArray, StringSplitOptions.None)

        'iLine is a shared variable and contains the next line to print.
        'Assume that no line is longer than 1 page.
        'currentLine is a point structure that refers to the uppper corner of the
        'current line
        currentLine = New Point(x, y + 40)
        ' Report lines start 40 below the top of the area, under the title and the rule.
        msize = New SizeF
        e.HasMorePages = False
        'currentLine.Y is the uppper left corner of the line to be printed.
        For i = iLine To UBound(lines)
            'Handle bold lines
            If InStr(lines(i), "<B>") > 0 Then
                ' "<B>" lines are drawn at 14 points and "<b>" lines at 12 points, with their last
                ' three characters, the marker, removed; both step down by the height of the
                ' 12-point font, measured with the marker still in.
                e.Graphics.DrawString(lines(i).Substring(0, lines(i).Length - 3), htfont, Brushes.Black, currentLine.X, currentLine.Y)
                msize = e.Graphics.MeasureString(lines(i), hfont)
            ElseIf InStr(lines(i), "<b>") > 0 Then
                e.Graphics.DrawString(lines(i).Substring(0, lines(i).Length - 3), hfont, Brushes.Black, currentLine.X, currentLine.Y)
                msize = e.Graphics.MeasureString(lines(i), hfont)
            Else
                e.Graphics.DrawString(lines(i), pfont, Brushes.Black, currentLine.X, currentLine.Y)
                msize = e.Graphics.MeasureString(lines(i), pfont)
            End If
            ' The next line starts below this one by its measured height.
            currentLine.Y = currentLine.Y + msize.Height     'Y is y coord of next line = sum of heights of previous lines
            iLine = iLine + 1           'Global line index
            currentLine.X = x            'X is always equal to x
            'If we run out of room, set hasmorepages and exit
            If currentLine.Y > areaHeight Then
                ' The check uses areaHeight as an absolute Y; iLine is already past the drawn
                ' line, so the next page starts with the following one.
                e.HasMorePages = True
                Exit Sub
            End If
        Next
    End Sub
    ''' <summary>
    ''' Builds the report text for one product, or "" when its name is blank after trimming, so
    ''' unnamed products leave nothing in the printout.
    ''' </summary>
    Private Function PrintProduct(ByVal index As Integer) As String
        Dim i, j As Integer
        Dim output As String = ""
        Dim k(32) As Double
        Dim pname As String
        With Prods(index)
            ' Appending "" turns a Nothing name into an empty string before trimming.
            pname = TrimWhitespace(.pname & "")
            If pname = "" Or pname = Nothing Then
                Return output
            End If
            output += "Product # " & index & " " & pname
            ' "<B>" ends the heading line so PrintPage draws it in the largest bold font.
            output += "<B><crlf>"
            output += "Point A : " & Wavelength(.curve_order(1)) & "<crlf>"
            output += "Point B : " & Wavelength(.curve_order(2)) & "<crlf>"
            output += "Point C : " & Wavelength(.curve_order(3)) & "<crlf>"
            output += "Number of Read Cycles: " & .num_cycles & "<crlf>"
            output += "Hi ATmp : " & FormatNumber(.hi_atemp, 2, , , TriState.False) & "<crlf>"
            output += "Lo ATmp : " & FormatNumber(.lo_atemp, 2, , , TriState.False) & "<crlf>"
            output += "Hi STmp : " & FormatNumber(.hi_stemp, 2, , , TriState.False) & "<crlf>"
            output += "Lo STmp : " & FormatNumber(.lo_stemp, 2, , , TriState.False) & "<crlf>"
            output += "CM Basis: " & FormatNumber(.cm_basis, 2, , , TriState.False) & "<crlf>"
            ' Bits 16 and 32 of enable_flags choose the two gain sentences.
            If (.enable_flags And 16) Then
                output &= "Standard reading is in high gain.<crlf>"
            Else
                output &= "Standard reading is in low gain.<crlf>"
            End If
            If (.enable_flags And 32) Then
                output &= "Sample reading is in high gain.<crlf>"
            Else
                output &= "Sample reading is in low gain.<crlf>"
            End If
            ' Constituents with blank names are skipped entirely. Bits 0 to 3 of enable_flags mark
            ' constituents 1 to 4 as enabled: flags 37 (32 + 4 + 1) marks constituents 1 and 3.
            For i = 1 To 4
                pname = TrimWhitespace(.con(i).cname & "")
                If pname = "" Or pname = Nothing Then
                    Continue For
                End If
                output &= vbTab & "Constituent # " & i & " " & pname
                If (.enable_flags And (1 << (i - 1))) Then
                    output &= " (enabled)"
                End If
                output &= "<b><crlf>"
                ' Only coefficients 0 to 16 are copied into k; the rest of k stays zero.
                For j = 0 To 16
                    k(j) = .con(i).kval(j)
                Next
                output &= KsToString(k, True)
                ' Values are shown with two decimals and no digit grouping, right-aligned in 9
                ' characters: 1234.5 prints as "  1234.50".
                output &= vbTab & "Slope      :" & _
                    FormatNumber(.con(i).slope, 2, , , TriState.False).ToString.PadLeft(9) & "<crlf>"
                output &= vbTab & "Bias       :" & _
                    FormatNumber(.con(i).bias, 2, , , TriState.False).ToString.PadLeft(9) & "<crlf>"
                output &= vbTab & "Variance   :" & _
                    FormatNumber(.con(i).variance, 2, , , TriState.False).ToString.PadLeft(9) & "<crlf>"
                output &= vbTab & "High Value :" & _
                    FormatNumber(.con(i).hi_range, 2, , , TriState.False).ToString.PadLeft(9) & "<crlf>"
                output &= vbTab & "Low Value  :" & _
                    FormatNumber(.con(i).lo_range, 2, , , TriState.False).ToString.PadLeft(9) & "<crlf>"
                output &= vbTab & "AB Standard:" & _
                    FormatNumber(.con(i).standard, 2, , , TriState.False).ToString.PadLeft(9) & "<crlf>"
            Next
            ' A line holding one space separates products.
            output = output & " <crlf>"
        End With
        Return output
    End Function
    '==================================================
    '   DATA OPERATION FUNCTIONS
    '==================================================
    Public Sub LoadProduct(Optional ByVal prod As Integer = -1, Optional ByVal fromSpread As Boolean = True)
        ' Copies Prods into grid rows. A negative prod refreshes all ten rows without reading the
        ' grid first; a single prod with fromSpread True first runs ReadData for that row, so grid
        ' edits in its other columns survive the refresh.
        Dim i, first, j As Integer
        first = prod
        If (prod < 0) Then
            first = 0
            prod = 9
        ElseIf fromSpread = True Then
            ReadData(prod)
        End If
        Debug.WriteLine("Loading Products " & first & " to " & prod)
        For i = first To prod

            'Set the Name in the spread to the product name.
            If Prods(i).pname <> Nothing Then
                Spread.Rows(i).Cells(0).Value = Prods(i).pname.Trim(vbNullChar)
            Else
                Spread.Rows(i).Cells(0).Value = ""
            End If

            'Set the constituent names
            For j = 1 To 4
                If Prods(i).con(j).cname <> Nothing Then
                    Spread.Rows(i).Cells(j).Value = Prods(i).con(j).cname.Trim(vbNullChar)
                Else
                    Spread.Rows(i).Cells(j).Value = ""
                End If
            Next

            'Handle purely display data.
            If Prods(i).curve_order(1) > 16 Then Prods(i).curve_order(1) = 0
            ' Indexes above 16 are reset to 0 in Prods itself before the Wavelength lookup, so the
            ' combo shows the "0" item.
            If Prods(i).curve_order(2) > 16 Then Prods(i).curve_order(2) = 0
            If Prods(i).curve_order(3) > 16 Then Prods(i).curve_order(3) = 0
            Spread.Rows(i).Cells(5).Value = CStr(Wavelength(Prods(i).curve_order(1)))
            Spread.Rows(i).Cells(6).Value = CStr(Wavelength(Prods(i).curve_order(2)))
            Spread.Rows(i).Cells(7).Value = CStr(Wavelength(Prods(i).curve_order(3)))
            ' A cycle count other than 2, 4 or 8 shows as "4", while Prods keeps the stored value
            ' until ReadData copies the grid back.
            If Prods(i).num_cycles <> 2 And Prods(i).num_cycles <> 4 And Prods(i).num_cycles <> 8 Then
                Spread.Rows(i).Cells(8).Value = "4"
            Else
                Spread.Rows(i).Cells(8).Value = CStr(Prods(i).num_cycles)
            End If
            Spread.Rows(i).Cells(9).Value = Prods(i).hi_atemp
            Spread.Rows(i).Cells(10).Value = Prods(i).lo_atemp
            Spread.Rows(i).Cells(11).Value = Prods(i).hi_stemp
            Spread.Rows(i).Cells(12).Value = Prods(i).lo_stemp
            ' Bit 16 set shows column 13 as High, and bit 32 set shows column 14 as Low; ReadData
            ' maps these choices back to the same bits.
            If (Prods(i).enable_flags And 16) Then
                Spread.Rows(i).Cells(13).Value = "High"
            Else
                Spread.Rows(i).Cells(13).Value = "Low"
            End If
            If (Prods(i).enable_flags And 32) Then
                Spread.Rows(i).Cells(14).Value = "Low"
            Else
                Spread.Rows(i).Cells(14).Value = "High"
            End If
            Spread.Rows(i).Cells(15).Value = Prods(i).cm_basis
        Next
    End Sub
    ''' <summary>
    ''' Copies the grid's editable columns of one row, or of all ten when prod is negative, into
    ''' Prods. Constituent data and currents are not grid values and stay untouched, and of
    ''' enable_flags only bits 16 and 32 change.
    ''' </summary>
    Private Sub ReadData(Optional ByVal prod As Integer = -1)
        Dim i As Integer
        Dim first As Integer = prod
        If prod < 0 Then
            first = 0
            prod = 9
        End If
        For i = first To prod
            'Set the Name in the spread to the product name.
            Prods(i).pname = Spread.Rows(i).Cells(0).Value
            ' WaveNumber turns each chosen wavelength text back into a curve index.
            Prods(i).curve_order(1) = WaveNumber(Spread.Rows(i).Cells(5).Value)
            Prods(i).curve_order(2) = WaveNumber(Spread.Rows(i).Cells(6).Value)
            Prods(i).curve_order(3) = WaveNumber(Spread.Rows(i).Cells(7).Value)
            ' Val reads only the leading number and gives 0 for text it cannot parse, so "12abc"
            ' becomes 12.
            Prods(i).num_cycles = Val(Spread.Rows(i).Cells(8).Value)
            Prods(i).hi_atemp = Val(Spread.Rows(i).Cells(9).Value)
            Prods(i).lo_atemp = Val(Spread.Rows(i).Cells(10).Value)
            Prods(i).hi_stemp = Val(Spread.Rows(i).Cells(11).Value)
            Prods(i).lo_stemp = Val(Spread.Rows(i).Cells(12).Value)
            If Spread.Rows(i).Cells(13).Value = "High" Then
                Prods(i).enable_flags = Prods(i).enable_flags Or 16
            Else
                Prods(i).enable_flags = Prods(i).enable_flags And (Not 16)
            End If
            If Spread.Rows(i).Cells(14).Value = "Low" Then
                Prods(i).enable_flags = Prods(i).enable_flags Or 32
            Else
                Prods(i).enable_flags = Prods(i).enable_flags And (Not 32)
            End If
            Prods(i).cm_basis = Val(Spread.Rows(i).Cells(15).Value)
        Next
    End Sub

    ''' <summary>
    ''' Ctrl+Alt+E opens the currents dialog directly, with whatever KsToEdit holds at that moment,
    ''' and does nothing with its result.
    ''' </summary>
    Private Sub ThisKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.Alt = True AndAlso e.KeyCode = Keys.E AndAlso e.Control Then
            FormCurrentSettings.ShowDialog()
        End If
    End Sub
    '==================================================
    '   DATAGRID EVENT HANDLING
    '==================================================
    Private Sub CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Spread.CellClick
        ' Opens an edit dialog for a clicked constituent name cell or the currents cell; other
        ' columns and header clicks clear the selection. Values pass through shared variables:
        ' copied out before the dialog and copied back only on OK.
        Dim i, irange_high, irange_low, k, j As Integer

        If e.RowIndex > 9 Or e.RowIndex < 0 Then Exit Sub
        ProdToEdit = e.RowIndex
        ' Shifting by one maps columns 1 to 4 to constituents 1 to 4; column 16 becomes the marker
        ' 99 for the currents.
        Select Case e.ColumnIndex - 1
            Case 0
                ConToEdit = 1
            Case 1
                ConToEdit = 2
            Case 2
                ConToEdit = 3
            Case 3
                ConToEdit = 4
            Case 15
                ConToEdit = 99
            Case Else
                ProdToEdit = -1
                ConToEdit = -1
        End Select

        If (ConToEdit > 0) And (ProdToEdit >= 0) Then
            If ConToEdit = 99 Then
                TheProdName = Prods(ProdToEdit).pname
                KsToEdit(0) = 0
                KsToEdit(numKs) = 0
                For i = 1 To 16
                    ' Each current is rebuilt from its byte pair: high 3 and low 20 give 3 × 256 +
                    ' 20 = 788.
                    KsToEdit(i) = (System.Convert.ToDouble(Prods(ProdToEdit).currents(i, 1) * 256)) + System.Convert.ToDouble(Prods(ProdToEdit).currents(i, 2))
                Next
            Else
                TheProdName = Prods(ProdToEdit).pname
                NameToEdit = Prods(ProdToEdit).con(ConToEdit).cname
                For i = 0 To numKs
                    KsToEdit(i) = Prods(ProdToEdit).con(ConToEdit).kval(i)
                Next
                SlopeToEdit = Prods(ProdToEdit).con(ConToEdit).slope
                BiasToEdit = Prods(ProdToEdit).con(ConToEdit).bias
                VarianceToEdit = Prods(ProdToEdit).con(ConToEdit).variance
                HiToEdit = Prods(ProdToEdit).con(ConToEdit).hi_range
                LoToEdit = Prods(ProdToEdit).con(ConToEdit).lo_range
                StdToEdit = Prods(ProdToEdit).con(ConToEdit).standard
            End If

            If ConToEdit = 99 Then
                If FormCurrentSettings.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ' Only entries 1 to 14 come back from the dialog; 788 is split by subtracting
                    ' 256 three times, giving high 3 and low 20. A negative value, or one of 65536
                    ' or more, makes CByte throw.
                    For i = 1 To 14
                        irange_high = 0
                        irange_low = CInt(KsToEdit(i))
                        Do While irange_low > 255
                            irange_low = irange_low - 256
                            irange_high += 1
                        Loop

                        Prods(ProdToEdit).currents(i, 1) = CByte(irange_high)
                        Prods(ProdToEdit).currents(i, 2) = CByte(irange_low)
                    Next

                    ' Entries 15 and 16 are zeroed whenever the dialog returns OK.
                    Prods(ProdToEdit).currents(15, 1) = 0
                    Prods(ProdToEdit).currents(15, 2) = 0
                    Prods(ProdToEdit).currents(16, 1) = 0
                    Prods(ProdToEdit).currents(16, 2) = 0
                    ' Answering Yes copies all sixteen pairs of this product to every product,
                    ' itself included.
                    If MsgBox("Set all products to these settings?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Set All?") = MsgBoxResult.Yes Then
                        For i = 0 To 9
                            For j = 1 To 16
                                Prods(i).currents(j, 1) = Prods(ProdToEdit).currents(j, 1)
                                Prods(i).currents(j, 2) = Prods(ProdToEdit).currents(j, 2)
                            Next
                        Next
                    End If
                    FileManager(FileIndex).Dirty = True
                End If
            Else
                If FormConstituentEdit.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    Prods(ProdToEdit).con(ConToEdit).cname = NameToEdit
                    For i = 0 To numKs
                        Prods(ProdToEdit).con(ConToEdit).kval(i) = KsToEdit(i)
                    Next
                    Prods(ProdToEdit).con(ConToEdit).slope = SlopeToEdit
                    Prods(ProdToEdit).con(ConToEdit).bias = BiasToEdit
                    Prods(ProdToEdit).con(ConToEdit).variance = VarianceToEdit
                    Prods(ProdToEdit).con(ConToEdit).hi_range = HiToEdit
                    Prods(ProdToEdit).con(ConToEdit).lo_range = LoToEdit
                    Prods(ProdToEdit).con(ConToEdit).standard = StdToEdit
                    ' Refreshes the row so the new constituent name appears.
                    LoadProduct(ProdToEdit) 'update cell names
                    FileManager(FileIndex).Dirty = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Any finished cell edit marks the document changed and enables its save menus, even if the
    ''' value did not change.
    ''' </summary>
    Private Sub Spread_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Spread.CellEndEdit
        FileManager(FileIndex).Dirty = True
        Dim f As FormMain = Me.ParentForm
        FormMain.EnableMenus("zbk", True, highlight)

    End Sub

End Class
