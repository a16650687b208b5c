' Shows the settings for ten products in a grid named Spread and keeps them in the Prods and
' Switch arrays, which the menus load from a file, save to a file, or exchange with the
' instrument. The grid shows only names, the averaging flag, curve wavelengths and temperature
' limits; constituent coefficients and currents are edited through modal dialogs, using shared
' variables such as ProdToEdit, ConToEdit and KsToEdit. ReadData copies grid cells into Prods and
' LoadProduct copies Prods back into the grid, so each save or upload calls ReadData first. Each
' change sets FileManager(FileIndex).Dirty, which drives menu enabling and the save prompt on
' close.
Imports System.IO

Public Class FormBackup44

    ''' <summary>
    ''' Index of this document's entry in FileManager, which holds its Name and Dirty flag.
    ''' </summary>
    Public FileIndex As Integer
    ''' <summary>
    ''' Passed through to FormMain.EnableMenus on every menu update; this form only ever sets it to
    ''' False.
    ''' </summary>
    Public highlight As Boolean
    ''' <summary>
    ''' Has eleven slots (0 to 10); the grid and the main file layout use slots 0 to 9.
    ''' </summary>
    Private Prods(10) As ModInstrumentSettings.Product44
    ''' <summary>
    ''' Has three slots; only 1 and 2 are used, by the blank, open and instrument transfer code.
    ''' </summary>
    Private Switch(2) As ModInstrumentSettings.Switch101XL
    Private iLine As Integer
    Private printOut As String

    ''' <summary>
    ''' Every per-row array is sized here, so Open, BlankSettings and CellClick depend on this
    ''' handler running first.
    ''' </summary>
    Private Sub FormBackup44_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Me.Width = Math.Floor(FormMain.Width * 0.75)
        Me.Height = Math.Floor(FormMain.Height * 0.5)

        ' An empty Name marks a new document, which gets the one-based title "Document N", so
        ' FileIndex 0 shows as "Document 1".
        If (FileManager(FileIndex).Name = "") Then
            Me.Text = "Document " & (FileIndex + 1).ToString
        End If
        Me.highlight = False

        Me.MdiParent = FormMain
        MenuStrip1.Visible = False
        

        ' -1 in both means no product or constituent is selected for editing.
        ProdToEdit = -1
        ConToEdit = -1
        Dim row As Integer
        Dim r As DataGridViewRow

        ' Ten rows give grid row N the header "PN" and tie it to Prods(N).
        Spread.RowCount = 10
        For row = 0 To 9
            r = Spread.Rows(row)
            r.HeaderCell.Value = "P" & row
            r.Resizable = DataGridViewTriState.[False]
            ' Constituents use indexes 1 to 4; slot 0 is allocated but never read by this form.
            ReDim Prods(row).con(4)
            For I = 1 To 4
                ReDim Prods(row).con(I).kval(numKs)
            Next
            ReDim Prods(row).currents(20, 2)
            ReDim Prods(row).curve_order(3)

            ' Columns 6 to 8 are combo boxes for the three curve-order wavelengths; "0" is always
            ' their first item, followed by each entry of Wavelength from 1 to numWavelengths.
            Dim p1 As DataGridViewComboBoxCell = Spread.Rows(row).Cells(6)
            Dim p2 As DataGridViewComboBoxCell = Spread.Rows(row).Cells(7)
            Dim p3 As DataGridViewComboBoxCell = Spread.Rows(row).Cells(8)
            p1.Items.Add("0")
            p2.Items.Add("0")
            p3.Items.Add("0")
            For w = 1 To numWavelengths
                p1.Items.Add(CStr(Wavelength(w)))
                p2.Items.Add(CStr(Wavelength(w)))
                p3.Items.Add(CStr(Wavelength(w)))
            Next
            p1.Value = "0"
            p2.Value = "0"
            p3.Value = "0"
            ' Columns 9 and 10 hold hi_atemp and lo_atemp; they start at 0.0 so Val in ReadData
            ' gets a number even if the user never types into them.
            Spread.Rows(row).Cells(9).Value = 0.0
            Spread.Rows(row).Cells(10).Value = 0.0
        Next
        ' Only switches 1 and 2 get a kval array, matching the two switches the blank and open
        ' code fill.
        ReDim Switch(1).kval(numKs)
        ReDim Switch(2).kval(numKs)

        ' KsToEdit is shared with both edit dialogs and carries either a constituent's
        ' coefficients or the combined current values.
        ReDim KsToEdit(numKs)

        Dim CenterStyle As New DataGridViewCellStyle()
        ' Set the alignment of the cell values to be centered both horizontally and 
        ' vertically.
        CenterStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        ' Change the font in the cell, column header, and row header to be bold. 
        CenterStyle.Font = New Font("Microsoft Sans Serif", 9.0F, FontStyle.Bold)
        ' Assign the user-defined style to the cell, column header,
        ' and row header styles of the DataGridView control.
        Spread.ColumnHeadersDefaultCellStyle = CenterStyle
        Spread.RowHeadersDefaultCellStyle = CenterStyle

        ' Set the auto-size mode for the row and column headers.
        Spread.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.AutoSizeToDisplayedHeaders
        Spread.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
    End Sub 'Form_Load


    ''' <summary>
    ''' The empty handler stops the grid from showing its own error dialog, for example when a combo
    ''' cell holds a value that isn't in its item list.
    ''' </summary>
    Private Sub Dgv_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles Spread.DataError
    End Sub

    ''' <summary>
    ''' On focus the menus are enabled as if the document were unchanged; Activated then applies the
    ''' real Dirty state through UpdateMenus.
    ''' </summary>
    Private Sub FormBackup44_GotFocus(sender As Object, e As System.EventArgs) Handles MyBase.GotFocus
        FormMain.EnableMenus("zbk", False, highlight)
    End Sub
    Private Sub FormActivated(sender As Object, e As System.EventArgs) Handles MyBase.Activated
        UpdateMenus()
    End Sub
    ''' <summary>
    ''' "zbk" selects the menu set for this document type; the Dirty flag decides whether saving is
    ''' offered.
    ''' </summary>
    Private Sub UpdateMenus()
        FormMain.EnableMenus("zbk", FileManager(FileIndex).Dirty, highlight)
    End Sub
    ''' <summary>
    ''' Get44XLProduct fills Prods and Switch in place, so the document counts as changed.
    ''' </summary>
    Private Sub DownloadFromInstrumentToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles DownloadFromInstrumentToolStripMenuItem.Click
        Get44XLProduct(Prods, Switch)
        FileManager(FileIndex).Dirty = True
    End Sub

    ''' <summary>
    ''' The upload overwrites the instrument's stored products, so it asks for confirmation first.
    ''' </summary>
    Private Sub UploadToInstrumentToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles UploadToInstrumentToolStripMenuItem.Click
        If MsgBox("Uploading this file will overwrite the product information currently in the ZX-101RZ. Do you wish to continue?", MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo, "Are you sure?") = MsgBoxResult.Yes Then
            ' ReadData pulls pending grid edits into Prods before sending; without it, the
            ' instrument would get the values from the last load.
            ReadData()
            Send44XLProduct(Prods, Switch)
        End If
    End Sub

    ''' <summary>
    ''' Clears names, flags, constituents, curve orders and temperature limits for all ten products
    ''' and both switches; the currents arrays are not touched.
    ''' </summary>
    Private Sub BlankSettingsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles BlankSettingsToolStripMenuItem.Click
        Dim productIndex As Integer
        Dim conIndex As Integer
        Dim i As Integer
        Dim w As Integer

        For productIndex = 0 To 9
            Prods(productIndex).enable_flags = 0
            Prods(productIndex).pname = ""
            For conIndex = 1 To 4
                For i = 0 To 18
                    Prods(productIndex).con(conIndex).kval(i) = 0.0
                Next
            Next
            For conIndex = 1 To 4
                Prods(productIndex).con(conIndex).cname = ""
            Next
            For conIndex = 1 To 4
                Prods(productIndex).con(conIndex).slope = 0.0
            Next
            For conIndex = 1 To 4
                Prods(productIndex).con(conIndex).bias = 0.0
            Next
            For conIndex = 1 To 4
                Prods(productIndex).con(conIndex).variance = 0.0
            Next
            For conIndex = 1 To 4
                Prods(productIndex).con(conIndex).lo_range = 0.0
            Next
            For conIndex = 1 To 4
                Prods(productIndex).con(conIndex).hi_range = 0.0
            Next
            ' curve_order slots 1 to 3 map to grid columns 6 to 8.
            For conIndex = 1 To 3
                Prods(productIndex).curve_order(conIndex) = 0
            Next
            Prods(productIndex).hi_atemp = 0.0
            Prods(productIndex).lo_atemp = 0.0
        Next

        ' Both switches are cleared, even though the grid has no columns for them.
        For i = 1 To 2
            Switch(i).enable_flags = 0
            For w = 0 To 16
                Switch(i).kval(w) = 0.0
            Next
            Switch(i).slope = 0.0
            Switch(i).bias = 0.0
            Switch(i).upper_level = 0.0
            Switch(i).lower_level = 0.0

        Next

        ' With no argument LoadProduct refreshes all ten rows and skips ReadData, so the cleared
        ' values replace whatever the grid held.
        LoadProduct()
        FileManager(FileIndex).Dirty = True
    End Sub

    Private Sub CommOptionsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles CommOptionsToolStripMenuItem.Click
        FormCommOptions.ShowDialog()
    End Sub

    ''' <summary>
    ''' Parses a settings file into Prods and refreshes the grid. A file that is missing or has the
    ''' wrong size closes the form after a message. If the main parse throws, it retries once with a
    ''' second layout.
    ''' </summary>
    Public Sub Open(ByVal fileName As String)
        ' Declare variables.
        Dim file As FileStream
        Dim Buffer As Byte()
        Dim temp As String()
        Dim product As Integer
        Dim ByteIndex As Integer
        Dim tempIndex As Integer
        Dim index As Integer
        Dim con As Integer
        Dim wavelength As Integer
        Dim IsOldFormat As Integer = 1
        ' The form is hidden before the message box so an empty document never stays on screen.
        If (Not System.IO.File.Exists(fileName)) Then
            Me.Hide()
            MsgBox("File not found.", vbCritical, "Error")
            Me.Close()
            Exit Sub
        End If

        ' The title is just the last path segment; SaveTheFile later sets it to the full path.
        temp = fileName.Split(IO.Path.DirectorySeparatorChar)
        Me.Text = temp(UBound(temp))
        file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
        ' The whole file is read into memory; it holds at most a few thousand bytes.
        ReDim Buffer(file.Length - 1)
        file.Read(Buffer, 0, Buffer.Length)

        Debug.WriteLine("Buffer Length = " & Buffer.Length)
        Debug.WriteLine("Instrument Size = " & 4730)


        ' Each product record is 12 name bytes + 36 current bytes + 1 flag byte + 8 for the two
        ' temperatures + 3 curve-order bytes + 4 constituents × (12 + 19×4 + 5×4) = 492 bytes, so
        ' ten products make 4920. A length of 4921 is also accepted, which is the size SaveTheFile
        ' writes.
        If (Buffer.Length <> 4920) Then
            If (Buffer.Length - 1) <> 4920 Then
                file.Close()
                Me.Hide()
                MsgBox("File format is not correct for this instrument.", vbCritical, "Incorrect File.")
                Me.Close()
                Exit Sub
            End If
        End If

        ' Any runtime error from here on, such as an index past the buffer or a missing array,
        ' jumps to trt.
        On Error GoTo trt

        ByteIndex = 0
        tempIndex = 0
        product = 0
        ' ByteIndex points to the current product's record and tempIndex is the offset inside it.
        ' Product 0 starts at 0, product 1 at 492, and product 9 at 4428.
        Do
            Prods(product).pname = ByteToString(Buffer, ByteIndex, 12)
            tempIndex = 12
            ' 18 wavelengths × 2 bytes, stored as a high byte and a low byte that CellClick later
            ' joins as high×256 + low.
            For wavelength = 1 To 18
                For index = 1 To 2
                    Prods(product).currents(wavelength, index) = Buffer(ByteIndex + tempIndex)
                    tempIndex = tempIndex + 1
                Next index
            Next wavelength
            Prods(product).enable_flags = Buffer((ByteIndex + tempIndex))
            tempIndex = tempIndex + 1

            ' Floats are read in BitConverter's native byte order, which is the same order
            ' SaveTheFile writes them in.
            Prods(product).hi_atemp = System.BitConverter.ToSingle(Buffer, (ByteIndex + tempIndex))
            tempIndex = tempIndex + 4

            Prods(product).lo_atemp = System.BitConverter.ToSingle(Buffer, (ByteIndex + tempIndex))
            tempIndex = tempIndex + 4

            ' Each curve order takes one byte in the file and is an index into Wavelength;
            ' LoadProduct resets values above 16 to 0.
            For index = 1 To 3
                Prods(product).curve_order(index) = Buffer((ByteIndex + tempIndex))
                tempIndex = tempIndex + 1
            Next index

            ' Within a constituent the order is name, 19 kval floats, then slope, bias, hi_range,
            ' lo_range and variance; SaveTheFile writes the same order.
            For con = 1 To 4
                Prods(product).con(con).cname = ByteToString(Buffer, (ByteIndex + tempIndex), 12)
                tempIndex = tempIndex + 12

                For wavelength = 0 To 18
                    Prods(product).con(con).kval(wavelength) = System.BitConverter.ToSingle(Buffer, (ByteIndex + tempIndex))
                    tempIndex = tempIndex + 4
                Next wavelength

                Prods(product).con(con).slope = System.BitConverter.ToSingle(Buffer, (ByteIndex + tempIndex))

                tempIndex = tempIndex + 4
                Prods(product).con(con).bias = System.BitConverter.ToSingle(Buffer, (ByteIndex + tempIndex))

                tempIndex = tempIndex + 4
                Prods(product).con(con).hi_range = System.BitConverter.ToSingle(Buffer, (ByteIndex + tempIndex))

                tempIndex = tempIndex + 4

                Prods(product).con(con).lo_range = System.BitConverter.ToSingle(Buffer, (ByteIndex + tempIndex))

                tempIndex = tempIndex + 4
                Prods(product).con(con).variance = System.BitConverter.ToSingle(Buffer, (ByteIndex + tempIndex))

                tempIndex = tempIndex + 4
            Next con

            ' Advancing by the record length (492) puts ByteIndex on the next product.
            ByteIndex = ByteIndex + tempIndex
            product = product + 1
        Loop Until product > 9

        file.Close()
        LoadProduct()
        Exit Sub

' Entered only through On Error. IsOldFormat allows the second layout to be tried once; a later
' jump here shows the format error.
trt:
        Debug.WriteLine("Trt again: Buffer Length = " & Buffer.Length)
        If (IsOldFormat = 1) Then
            IsOldFormat = 2
            ByteIndex = 0
            tempIndex = 0
            ' This layout fills Prods slots 1 to 10 instead of 0 to 9, with the same field sizes
            ' per product.
            For product = 1 To 10
                Prods(product).pname = ByteToString(Buffer, ByteIndex, 12)
                tempIndex = 12
                For wavelength = 1 To 18
                    For index = 1 To 2
                        Prods(product).currents(wavelength, index) = Buffer(ByteIndex + tempIndex)
                        tempIndex = tempIndex + 1
                    Next index
                Next wavelength
                Prods(product).enable_flags = Buffer((ByteIndex + tempIndex))
                tempIndex = tempIndex + 1

                Prods(product).hi_atemp = System.BitConverter.ToSingle(Buffer, (ByteIndex + tempIndex))
                tempIndex = tempIndex + 4

                Prods(product).lo_atemp = System.BitConverter.ToSingle(Buffer, (ByteIndex + tempIndex))
                tempIndex = tempIndex + 4

                For index = 1 To 3
                    Prods(product).curve_order(index) = Buffer((ByteIndex + tempIndex))
                    tempIndex = tempIndex + 1
                Next index

                For con = 1 To 4
                    Prods(product).con(con).cname = ByteToString(Buffer, (ByteIndex + tempIndex), 12)
                    tempIndex = tempIndex + 12

                    For wavelength = 0 To 18
                        Prods(product).con(con).kval(wavelength) = System.BitConverter.ToSingle(Buffer, (ByteIndex + tempIndex))
                        tempIndex = tempIndex + 4
                    Next wavelength

                    Prods(product).con(con).slope = System.BitConverter.ToSingle(Buffer, (ByteIndex + tempIndex))

                    tempIndex = tempIndex + 4
                    Prods(product).con(con).bias = System.BitConverter.ToSingle(Buffer, (ByteIndex + tempIndex))

                    tempIndex = tempIndex + 4
                    ' Unlike the main path, this layout stores lo_range before hi_range.
                    Prods(product).con(con).lo_range = System.BitConverter.ToSingle(Buffer, (ByteIndex + tempIndex))

                    tempIndex = tempIndex + 4
                    Prods(product).con(con).hi_range = System.BitConverter.ToSingle(Buffer, (ByteIndex + tempIndex))

                    tempIndex = tempIndex + 4
                    Prods(product).con(con).variance = System.BitConverter.ToSingle(Buffer, (ByteIndex + tempIndex))

                    tempIndex = tempIndex + 4
                Next con

                ByteIndex = ByteIndex + tempIndex
            Next product

            ' The two switch blocks follow the ten product records, starting at offset 4920. Each
            ' is 1 flag byte + 19 kval floats + 4 floats = 93 bytes.
            For con = 1 To 2
                Switch(con).enable_flags = Buffer(ByteIndex)
                tempIndex = 1

                For wavelength = 0 To 18
                    Switch(con).kval(wavelength) = System.BitConverter.ToSingle(Buffer, (ByteIndex + tempIndex))
                    tempIndex = tempIndex + 4
                Next wavelength

                Switch(con).slope = System.BitConverter.ToSingle(Buffer, (ByteIndex + tempIndex))

                tempIndex = tempIndex + 4
                Switch(con).bias = System.BitConverter.ToSingle(Buffer, (ByteIndex + tempIndex))

                tempIndex = tempIndex + 4
                Switch(con).upper_level = System.BitConverter.ToSingle(Buffer, (ByteIndex + tempIndex))

                tempIndex = tempIndex + 4
                Switch(con).lower_level = System.BitConverter.ToSingle(Buffer, (ByteIndex + tempIndex))

                tempIndex = tempIndex + 4

                ByteIndex = ByteIndex + tempIndex

            Next con
            ' Success in the retry path refreshes the grid in the same way as the main path.
            file.Close()
            LoadProduct()
        Else
            file.Close()
            Me.Hide()
            MsgBox("File format is not correct for this instrument.", vbCritical, "Incorrect File.")
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Offers to save a changed document. When this is the last MDI child, the form hides and the
    ''' document menus are disabled.
    ''' </summary>
    Private Sub ClosingForm(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If (FileManager(FileIndex).Dirty = True) Then
            If (MsgBox("The document has been changed." & vbCrLf & vbCrLf & "Do you want to save the changes?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Me.Text) = MsgBoxResult.Yes) Then
                SaveFile()
            End If
        End If
        If (FormMain.MdiChildren.Length = 1) Then
            Me.Hide()
            FormMain.EnableMenus("", False, highlight)
        End If
    End Sub

    ''' <summary>
    ''' Saves to the document's known name; a name shorter than 4 characters is treated as unnamed
    ''' and opens the save dialog.
    ''' </summary>
    Public Sub SaveFile()
        With SaveFileDialog

            ' For example, an empty Name (a new document) has length 0, so the dialog is shown.
            If Len(FileManager(FileIndex).Name) < 4 Then
                .AddExtension = True
                .DefaultExt = "zbk"
                .FileName = ""
                .Filter = "Instrument Settings Files (*.zbk) | *.zbk"
                .InitialDirectory = SaveDirectory
                If .ShowDialog = DialogResult.OK Then
                    SaveTheFile(.FileName)
                End If
            Else
                SaveTheFile(FileManager(FileIndex).Name)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Always asks for a path, even if the document already has a name.
    ''' </summary>
    Public Sub SaveAs()
        With SaveFileDialog
            .AddExtension = True
            .DefaultExt = "zbk"
            .FileName = ""
            .Filter = "Instrument Settings Files (*.zbk) | *.zbk"
            .InitialDirectory = SaveDirectory
            If .ShowDialog = DialogResult.OK Then
                SaveTheFile(.FileName)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Writes the ten product records in the layout Open reads first, then stores the directory for
    ''' later dialogs and clears Dirty. The Switch settings are not written to the file.
    ''' </summary>
    Public Sub SaveTheFile(ByVal fileName As String)
        ' Pulls pending grid edits into Prods before serializing.
        ReadData()

        Dim file As FileStream
        file = New FileStream(fileName, FileMode.Create, FileAccess.Write)

        Dim Buffer() As Byte
        ' ReDim with upper bound 4920 makes 4921 bytes: 4920 of records plus one trailing zero
        ' byte, which is why Open accepts both lengths.
        ReDim Buffer(4920)

        Dim index As Integer
        Dim byteIndex As Integer
        Dim tempIndex As Integer
        Dim product As Integer
        Dim buf() As Byte
        Dim w As Integer

        byteIndex = 0
        tempIndex = 0
        product = 0
        Do
            ' ReDim Preserve to upper bound 12 pads short names with zero bytes and only the first
            ' 12 bytes are copied, so longer names are cut to 12 bytes. LoadProduct trims the
            ' padding off again.
            buf = StrToByteArray(Prods(product).pname)
            ReDim Preserve buf(12)
            For index = 0 To 11
                Buffer(byteIndex + index) = buf(index)
            Next
            tempIndex = 12
            ' currents are written as single bytes, high byte first, matching the pair Open reads
            ' back.
            For w = 1 To 18
                For index = 1 To 2
                    Buffer(byteIndex + tempIndex) = Prods(product).currents(w, index)
                    tempIndex = tempIndex + 1
                Next index
            Next w
            Buffer(byteIndex + tempIndex) = Prods(product).enable_flags
            tempIndex = tempIndex + 1

            buf = System.BitConverter.GetBytes(Prods(product).hi_atemp)
            For index = 0 To 3
                Buffer(tempIndex + byteIndex + index) = buf(index)
            Next
            tempIndex = tempIndex + 4

            buf = System.BitConverter.GetBytes(Prods(product).lo_atemp)
            For index = 0 To 3
                Buffer(tempIndex + byteIndex + index) = buf(index)
            Next
            tempIndex = tempIndex + 4

            ' Two bytes of each value are copied but the offset advances by only one, so the next
            ' field overwrites the second byte. Each entry ends up as one byte, as Open expects.
            For index = 1 To 3
                buf = System.BitConverter.GetBytes(Prods(product).curve_order(index))
                For w = 0 To 1
                    Buffer(tempIndex + byteIndex + w) = buf(w)
                Next
                tempIndex = tempIndex + 1
            Next

            ' Constituent fields follow the same order Open reads in its main path, with hi_range
            ' before lo_range.
            For con = 1 To 4
                buf = StrToByteArray(Prods(product).con(con).cname)
                ReDim Preserve buf(12)
                For index = 0 To 11
                    Buffer(tempIndex + byteIndex + index) = buf(index)
                Next
                tempIndex = tempIndex + 12

                For w = 0 To 18
                    buf = System.BitConverter.GetBytes(Prods(product).con(con).kval(w))
                    For index = 0 To 3
                        Buffer(tempIndex + byteIndex + index) = buf(index)
                    Next
                    tempIndex = tempIndex + 4
                Next w

                buf = System.BitConverter.GetBytes(Prods(product).con(con).slope)
                For index = 0 To 3
                    Buffer(tempIndex + byteIndex + index) = buf(index)
                Next
                tempIndex = tempIndex + 4

                buf = System.BitConverter.GetBytes(Prods(product).con(con).bias)
                For index = 0 To 3
                    Buffer(tempIndex + byteIndex + index) = buf(index)
                Next
                tempIndex = tempIndex + 4

                buf = System.BitConverter.GetBytes(Prods(product).con(con).hi_range)
                For index = 0 To 3
                    Buffer(tempIndex + byteIndex + index) = buf(index)
                Next
                tempIndex = tempIndex + 4

                buf = System.BitConverter.GetBytes(Prods(product).con(con).lo_range)
                For index = 0 To 3
                    Buffer(tempIndex + byteIndex + index) = buf(index)
                Next
                tempIndex = tempIndex + 4

                buf = System.BitConverter.GetBytes(Prods(product).con(con).variance)
                For index = 0 To 3
                    Buffer(tempIndex + byteIndex + index) = buf(index)
                Next
                tempIndex = tempIndex + 4
            Next con

            ' After each product tempIndex is 492, so byteIndex reaches 4920 after ten records.
            byteIndex = byteIndex + tempIndex
            product = product + 1
        Loop Until product > 9

        Debug.WriteLine("Buffer size = " & Buffer.Length)
        ' The full 4921-byte buffer is written, including the unused last byte.
        file.Write(Buffer, 0, Buffer.Length)

        file.Close()

        ' The saved path is added to the main form's recent-file list and shown as the window
        ' title.
        Call FormMain.SaveMRU(fileName)
        Me.Text = fileName
        Dim temp() As String

        ' Keep every segment except the file name, so SaveDirectory ends with a separator.
        temp = fileName.Split(IO.Path.DirectorySeparatorChar)
        fileName = ""
        For product = 0 To UBound(temp) - 1
            fileName = fileName & temp(product) & IO.Path.DirectorySeparatorChar
        Next
        ' The directory is kept in the current user's registry so later save dialogs start there.
        SaveDirectory = fileName
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Veldevex\ZX-101RZRZ", "SaveDirectory", SaveDirectory)

        FileManager(FileIndex).Dirty = False

    End Sub
    ''' <summary>
    ''' Copies Prods into the grid, either all ten rows (prod &lt; 0) or a single row. For a single
    ''' row with fromSpread True, that row is first read from the grid, so edits typed into its
    ''' cells survive the refresh.
    ''' </summary>
    Public Sub LoadProduct(Optional ByVal prod As Integer = -1, Optional ByVal fromSpread As Boolean = True)
        Debug.WriteLine("Load 44 Product")
        Dim productIndex As Integer
        Dim conIndex As Integer

        ' For the full load, the loop range becomes 0 to 9; otherwise it covers just prod to prod.
        productIndex = prod
        If (prod < 0) Then
            productIndex = 0
            prod = 9
        ElseIf fromSpread = True Then
            ReadData(prod)
        End If
        Debug.WriteLine("Loading Products " & productIndex & " to " & prod)

        For productIndex = productIndex To prod
            ' Names can be Nothing after a blank or a partial load; they show as empty. Otherwise
            ' the zero-byte padding from the file is trimmed.
            If (Prods(productIndex).pname <> Nothing) Then
                Spread.Rows(productIndex).Cells(0).Value = Prods(productIndex).pname.Trim(vbNullChar)
            Else
                Spread.Rows(productIndex).Cells(0).Value = ""
            End If

            ' Constituents 1 to 3 go to columns 1 to 3, but constituent 4 goes to column 5 because
            ' column 4 holds the averaging checkbox.
            For conIndex = 1 To 3
                If (Prods(productIndex).con(conIndex).cname <> Nothing) Then
                    Spread.Rows(productIndex).Cells(conIndex).Value = Prods(productIndex).con(conIndex).cname.Trim(vbNullChar)
                Else
                    Spread.Rows(productIndex).Cells(conIndex).Value = ""
                End If
            Next
            If ((Prods(productIndex).enable_flags And AVERAGE_ENABLED) <> 0) Then
                Spread.Rows(productIndex).Cells(4).Value = True
            Else
                Spread.Rows(productIndex).Cells(4).Value = False
            End If

            If (Prods(productIndex).con(4).cname <> Nothing) Then
                Spread.Rows(productIndex).Cells(5).Value = Prods(productIndex).con(4).cname.Trim(vbNullChar)
            Else
                Spread.Rows(productIndex).Cells(5).Value = ""
            End If

            ' Values above 16 are reset to 0 before being used as an index into Wavelength, and
            ' the change stays in Prods.
            If (Prods(productIndex).curve_order(1) > 16) Then
                Prods(productIndex).curve_order(1) = 0
            End If

            If (Prods(productIndex).curve_order(2) > 16) Then
                Prods(productIndex).curve_order(2) = 0
            End If

            If (Prods(productIndex).curve_order(3) > 16) Then
                Prods(productIndex).curve_order(3) = 0
            End If

            ' The combo cells get the wavelength text, which must match one of the items added in
            ' Load.
            Spread.Rows(productIndex).Cells(6).Value = CStr(Wavelength(Prods(productIndex).curve_order(1)))
            Spread.Rows(productIndex).Cells(7).Value = CStr(Wavelength(Prods(productIndex).curve_order(2)))
            Spread.Rows(productIndex).Cells(8).Value = CStr(Wavelength(Prods(productIndex).curve_order(3)))

            Spread.Rows(productIndex).Cells(9).Value = Prods(productIndex).hi_atemp
            Spread.Rows(productIndex).Cells(10).Value = Prods(productIndex).lo_atemp
        Next
    End Sub

    ''' <summary>
    ''' Reads the grid-editable fields back into Prods for all rows or one row. Constituent data
    ''' isn't read here because it is only changed through FormConstituentEdit.
    ''' </summary>
    Private Sub ReadData(Optional ByVal prod As Integer = -1)
        Dim productIndex As Integer

        productIndex = prod
        If (prod < 0) Then
            productIndex = 0
            prod = 9
        End If

        For productIndex = productIndex To prod

            ' The raw cell value is stored as is; SaveTheFile pads or cuts it to 12 bytes.
            Prods(productIndex).pname = Spread.Rows(productIndex).Cells(0).Value

            ' Only the AVERAGE_ENABLED bit is changed; the other bits in enable_flags are kept.
            If Spread.Rows(productIndex).Cells(4).Value = True Then
                Prods(productIndex).enable_flags = Prods(productIndex).enable_flags Or AVERAGE_ENABLED
            Else
                Prods(productIndex).enable_flags = Prods(productIndex).enable_flags And (Not AVERAGE_ENABLED)
            End If

            ' WaveNumber turns the chosen wavelength text back into the index that Open and
            ' SaveTheFile store as curve_order.
            Prods(productIndex).curve_order(1) = WaveNumber(Spread.Rows(productIndex).Cells(6).Value)
            Prods(productIndex).curve_order(2) = WaveNumber(Spread.Rows(productIndex).Cells(7).Value)
            Prods(productIndex).curve_order(3) = WaveNumber(Spread.Rows(productIndex).Cells(8).Value)

            ' Val reads the leading number in the text, so a cell such as "12abc" gives 12 and
            ' non-numeric text gives 0.
            Prods(productIndex).hi_atemp = Val(Spread.Rows(productIndex).Cells(9).Value)
            Prods(productIndex).lo_atemp = Val(Spread.Rows(productIndex).Cells(10).Value)

        Next

    End Sub

    ''' <summary>
    ''' Opens the editor for the clicked cell: columns 1, 2, 3 and 5 edit constituents 1 to 4, and
    ''' column 11 edits the product's currents. Any other column clears the selection. Results are
    ''' copied back only if the dialog returns OK.
    ''' </summary>
    Private Sub CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Spread.CellClick
        Dim i As Integer
        Dim v As Integer
        Dim v_old As Integer
        Dim k As Integer


        ' A click on a header gives a row index of -1, and only rows 0 to 9 have products.
        If ((e.RowIndex > 9) Or (e.RowIndex < 0)) Then
            Exit Sub
        End If
        ProdToEdit = e.RowIndex

        Select Case e.ColumnIndex
            Case 1
                ConToEdit = 1
            Case 2
                ConToEdit = 2
            Case 3
                ConToEdit = 3
            Case 5
                ConToEdit = 4
            ' 99 is this form's marker for the currents editor and not a constituent index.
            Case 11
                ConToEdit = 99
            Case Else
                ProdToEdit = -1
                ConToEdit = -1
        End Select

        ' The Case Else branch leaves both values at -1, so clicks on other columns end here
        ' without opening a dialog.
        If (ConToEdit > 0 And ProdToEdit >= 0) Then
            If (ConToEdit = 99) Then
                TheProdName = Prods(ProdToEdit).pname
                KsToEdit(0) = 0
                KsToEdit(numKs) = 0
                ' Each current pair is joined as high×256 + low; for example bytes 3 and 20 give
                ' 3×256 + 20 = 788. KsToEdit(0) and KsToEdit(numKs) are set to zero so the dialog
                ' sees no stale value there.
                For i = 1 To 18
                    KsToEdit(i) = (Prods(ProdToEdit).currents(i, 1) * 256) + Prods(ProdToEdit).currents(i, 2)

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
            End If

            If (ConToEdit = 99) Then
                If (FormCurrentSettings.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                    ' Only currents 1 to 16 come back from the dialog. Each is split by
                    ' subtracting 256 until at most 255 is left: 788 → 532 → 276 → 20, giving a
                    ' high byte of 3 and a low byte of 20.
                    For i = 1 To 16
                        v = 0
                        v_old = CInt(KsToEdit(i))
                        Do While (v_old > 255)
                            v_old = v_old - 256
                            v = v + 1
                        Loop
                        Prods(ProdToEdit).currents(i, 1) = v
                        Prods(ProdToEdit).currents(i, 2) = v_old
                    Next
                    'Set 17 And 18 To 0
                    Prods(ProdToEdit).currents(17, 1) = 0
                    Prods(ProdToEdit).currents(17, 2) = 0
                    Prods(ProdToEdit).currents(18, 1) = 0
                    Prods(ProdToEdit).currents(18, 2) = 0

                    ' If confirmed, currents 1 to 16 of this product are copied to all ten
                    ' products, including itself; entries 17 and 18 of the other products are left
                    ' as they were.
                    If (MsgBox("Set all products to these settings?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Set All?") = MsgBoxResult.Yes) Then
                        For i = 0 To 9
                            For k = 1 To 16

                                Prods(i).currents(k, 1) = Prods(ProdToEdit).currents(k, 1)
                                Prods(i).currents(k, 2) = Prods(ProdToEdit).currents(k, 2)
                            Next
                        Next
                    End If
                    FileManager(FileIndex).Dirty = True
                End If
            Else
                ' The dialog's values come back as shared variables and are narrowed to Single to
                ' match the file's four-byte floats.
                If (FormConstituentEdit.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                    Prods(ProdToEdit).con(ConToEdit).cname = NameToEdit
                    For i = 0 To numKs
                        Prods(ProdToEdit).con(ConToEdit).kval(i) = CSng(KsToEdit(i))
                    Next
                    Prods(ProdToEdit).con(ConToEdit).slope = CSng(SlopeToEdit)
                    Prods(ProdToEdit).con(ConToEdit).bias = CSng(BiasToEdit)
                    Prods(ProdToEdit).con(ConToEdit).variance = CSng(VarianceToEdit)
                    Prods(ProdToEdit).con(ConToEdit).hi_range = CSng(HiToEdit)
                    Prods(ProdToEdit).con(ConToEdit).lo_range = CSng(LoToEdit)
                    ' Refreshing only this row also runs ReadData for it, so unsaved grid edits in
                    ' that row are kept.
                    LoadProduct(ProdToEdit)
                    FileManager(FileIndex).Dirty = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Any committed cell edit counts as a change, so the menus are enabled with the document
    ''' marked dirty.
    ''' </summary>
    Private Sub Spread_CellEndEdit(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Spread.CellEndEdit
        FileManager(FileIndex).Dirty = True
        Dim p As FormMain = Me.ParentForm
        FormMain.EnableMenus("zbk", True, highlight)
    End Sub

    Public Sub Print()
    End Sub
End Class
