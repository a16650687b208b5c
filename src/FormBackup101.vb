' Backs an MDI child window that edits one instrument settings document: ten products, each with
' four constituents, plus two switches. These are held in the Prods and Switch arrays and shown in
' the Spread grid, with row 0 for the switches and rows 1 to 10 for the products. Open and
' SaveTheFile move the arrays to and from a fixed-layout binary file. LoadProduct copies the
' arrays into the grid, and ReadData copies the grid back; save, upload and print each call
' ReadData first. K values, slope, bias, ranges and currents are not in the grid: CellClick copies
' them into shared variables such as KsToEdit, opens an editor dialog, and copies them back on OK.
' Edits, downloads and blanking set FileManager(FileIndex).Dirty, which drives the save prompt on
' close and the state passed to FormMain.EnableMenus.
Option Strict Off
Option Explicit On

Imports System.Drawing.Printing

Public Class FormBackup101
    ''' <summary>
    ''' Index into FileManager for this window's document; Load, the save routines, the menu calls
    ''' and the print header all reach the name and Dirty flag through it.
    ''' </summary>
    Public FileIndex As Integer
    ''' <summary>
    ''' Passed unchanged as the third argument of every FormMain.EnableMenus call here; Load sets it
    ''' False and nothing else in this form changes it.
    ''' </summary>
    Public highlight As Boolean

    ''' <summary>
    ''' Slots 1 to 10 hold the products shown in grid rows 1 to 10 (labelled P0 to P9); slot 0 is
    ''' never sized in Load and no loop here reaches it.
    ''' </summary>
    Dim Prods(10) As Product101XLUSB
    ''' <summary>
    ''' Slots 1 and 2 are the two switches, both edited from grid row 0; slot 0 is not used.
    ''' </summary>
    Dim Switch(2) As Switch101XL
    ''' <summary>
    ''' Index of the next printOut line to print; Print resets it and PrintPage advances it, so each
    ''' page continues where the previous one stopped.
    ''' </summary>
    Dim iLine As Integer
    ''' <summary>
    ''' The whole report, built by Print, with &lt;crlf&gt; between lines and a trailing &lt;B&gt;
    ''' or &lt;b&gt; marking heading lines.
    ''' </summary>
    Dim printOut As String

    Private Sub FormBackup101_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Sized to three quarters of the main window's width and half its height; the same sizing
        ' is repeated at the end of Load.
        Me.Width = Math.Floor(FormMain.Width * 0.75)
        Me.Height = Math.Floor(FormMain.Height * 0.5)
        ' FileIndex counts from 0, so the first unsaved document is titled Document 1.
        If FileManager(FileIndex).Name = "" Then MyBase.Text = "Document " & FileIndex + 1 'Support documents not opened from a file.
        highlight = False
        Me.MdiParent = FormMain
        MenuStrip1.Visible = False
        ' Clears the shared edit targets so nothing is selected until CellClick sets them.
        ProdToEdit = -1
        ConToEdit = -1

        ' Row 0 is the switch row and rows 1 to 10 are products.
        Spread.RowCount = 11

        Dim row As Integer
        For row = 1 To 10
            ' Row r shows product r-1, so row 1 is labelled P0 and row 10 is labelled P9.
            Spread.Rows.Item(row).HeaderCell.Value = "P" & row - 1 'String for display in row header
            Spread.Rows.Item(row).Resizable = DataGridViewTriState.False
            ' Sizes the nested arrays before anything reads them: con 1 to 4, each with kval 0 to
            ' 17, currents 16 by 2, and curve_order 1 to 3. Open, ReadData and the editors index
            ' into these without checking.
            ReDim Prods(row).con(4)
            Dim cons As Integer
            For cons = 1 To 4
                ReDim Prods(row).con(cons).kval(17)
            Next cons
            ReDim Prods(row).currents(16, 2)
            ReDim Prods(row).curve_order(3)
            Dim c1, c2, c3 As DataGridViewComboBoxCell

            ' Columns 11 to 13 are combo cells for curve points A, B and C.
            c1 = Spread.Rows.Item(row).Cells(11)
            c2 = Spread.Rows.Item(row).Cells(12)
            c3 = Spread.Rows.Item(row).Cells(13)


            ' Each list is "0" followed by every Wavelength entry as text; LoadProduct later sets
            ' these cells to CStr(Wavelength(...)), which must match one of these items.
            c1.Items.Add("0")
            c2.Items.Add("0")
            c3.Items.Add("0")
            Dim wl As Integer
            For wl = 1 To numWavelengths
                c1.Items.Add(CStr(Wavelength(wl)))
                c2.Items.Add(CStr(Wavelength(wl)))
                c3.Items.Add(CStr(Wavelength(wl)))
            Next wl
            c1.Value = "0"
            c2.Value = "0"
            c3.Value = "0"
            ' Columns 14 and 15 hold the high and low ambient temperatures as Double.
            Spread.Rows.Item(row).Cells(14).Value = CDbl(0)
            Spread.Rows.Item(row).Cells(15).Value = CDbl(0)
        Next row
        Dim cell As New DataGridViewTextBoxCell

        cell.Style.NullValue = Nothing

        ' In row 0, columns 1 and 6 to 15 become read-only grey text cells, which leaves columns 2
        ' to 5 for the two switches; columns above 15 are not touched.
        For col = 1 To 15
            If col < 2 Or col > 5 Then
                Spread.Rows.Item(0).Cells.Item(col) = New DataGridViewTextBoxCell
                Spread.Rows.Item(0).Cells.Item(col).ReadOnly = True
                Spread.Rows.Item(0).Cells.Item(col).Style.BackColor = Spread.GridColor
                Spread.Rows.Item(0).Cells.Item(col).Value = ""
            End If
        Next col


        Spread.Rows.Item(0).Cells.Item(0).Value = "SWITCH"
        Spread.Rows.Item(0).Cells.Item(0).ReadOnly = True
        ' Columns 2 and 4 of row 0 are the cells that CellClick maps to switches 1 and 2.
        Spread.Rows.Item(0).Cells.Item(2).Value = "P0-P1"
        Spread.Rows.Item(0).Cells.Item(4).Value = "P0-P3"

        ' Switch kval arrays take 18 entries, 0 to 17, like the constituents' arrays.
        ReDim Switch(1).kval(17)
        ReDim Switch(2).kval(17)


        ' KsToEdit is the buffer shared by CellClick and the editor dialogs; it is sized to numKs,
        ' so the loops from 0 to numKs fit.
        ReDim ModInstrumentSettings.KsToEdit(numKs)
        Dim oStyle As New DataGridViewCellStyle
        oStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        oStyle.Font = New Font("Microsoft Sans Serif", 9, FontStyle.Bold)
        Spread.ColumnHeadersDefaultCellStyle = oStyle
        Spread.RowHeadersDefaultCellStyle = oStyle
        Spread.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.AutoSizeToDisplayedHeaders
        Spread.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Width = Math.Floor(FormMain.Width * 0.75)
        Me.Height = Math.Floor(FormMain.Height * 0.5)
        ' KeyPreview lets ThisKey see Ctrl+Alt+E even while the grid has focus.
        Me.KeyPreview = True

    End Sub


    ''' <summary>
    ''' Left empty so the grid's default error dialog is suppressed, for example when a combo cell
    ''' is given a value that is not in its item list.
    ''' </summary>
    Private Sub Dgv_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles Spread.DataError
    End Sub


    ''' <summary>
    ''' Passes False as the second argument whenever the form takes focus, while FormActivated
    ''' passes the real Dirty state through UpdateMenus.
    ''' </summary>
    Private Sub FormBackup101_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.GotFocus
        FormMain.EnableMenus("zbk", False, highlight)
    End Sub


    Private Sub FormActivated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        UpdateMenus()
    End Sub

    ''' <summary>
    ''' Passes this document's Dirty flag, so the menu state follows the document that is active.
    ''' </summary>
    Private Sub UpdateMenus()
        FormMain.EnableMenus("zbk", FileManager(FileIndex).Dirty, highlight)
    End Sub

    ''' <summary>
    ''' Get101XLProduct fills Prods and Switch from the instrument; the document is then marked
    ''' changed, so closing will prompt to save.
    ''' </summary>
    Private Sub DownloadFromInstrumentToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DownloadFromInstrumentToolStripMenuItem.Click
        Get101XLProduct(Prods, Switch)
        FileManager(FileIndex).Dirty = True
    End Sub

    Private Sub UploadToInstrumentToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UploadToInstrumentToolStripMenuItem.Click
        ' Nothing is sent unless Yes is chosen.
        If MsgBox("Uploading this file will overwrite the product information currently in the ZX-101RZ. Do you wish to continue?", _
                MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.Question, "Are you sure?") <> MsgBoxResult.Yes Then Exit Sub
        ' ReadData runs first so that names, enable flags, curve points and ambient temperatures
        ' typed into the grid reach Prods before sending.
        ReadData()
        Send101XLProduct(Prods, Switch)
    End Sub

    ''' <summary>
    ''' Zeroes the names, flags, K values 0 to 16, slope, bias, variance, ranges, curve points and
    ''' temperatures of every product, and every switch field; product currents keep their values.
    ''' </summary>
    Private Sub BlankSettingsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BlankSettingsToolStripMenuItem.Click
        For prod = 1 To 10
            Prods(prod).enable_flags = 0
            Prods(prod).pname = ""
            For con = 1 To 4
                For k = 0 To 16
                    Prods(prod).con(con).kval(k) = CSng(0.0)
                Next k
            Next con
            For con = 1 To 4
                Prods(prod).con(con).cname = ""
            Next con

            For con = 1 To 4
                Prods(prod).con(con).slope = CSng(0.0)
            Next con
            For con = 1 To 4
                Prods(prod).con(con).bias = CSng(0.0)
            Next con
            For con = 1 To 4
                Prods(prod).con(con).variance = CSng(0.0)
            Next con
            ' Standard is cleared only when FW211Advaned is set, as in the save, print and edit
            ' paths.
            If FW211Advaned Then
                For con = 1 To 4
                    Prods(prod).con(con).Standard = CSng(0.0)
                Next con
            End If

            For con = 1 To 4
                Prods(prod).con(con).lo_range = CSng(0.0)
            Next con
            For con = 1 To 4
                Prods(prod).con(con).hi_range = CSng(0.0)
            Next con
            For con = 1 To 3
                Prods(prod).curve_order(con) = 0
            Next con
            Prods(prod).hi_atemp = CSng(0.0)
            Prods(prod).lo_atemp = CSng(0.0)
        Next prod

        For sw = 1 To 2
            Switch(sw).enable_flags = 0
            For k = 0 To 16
                Switch(sw).kval(k) = CSng(0.0)
            Next k
            Switch(sw).slope = CSng(0.0)
            Switch(sw).bias = CSng(0.0)
            Switch(sw).upper_level = CSng(0.0)
            Switch(sw).lower_level = CSng(0.0)
        Next sw
        ' LoadProduct with no argument redraws all ten rows without calling ReadData, so the grid
        ' is overwritten by the blank values rather than read back.
        LoadProduct()
        FileManager(FileIndex).Dirty = True
    End Sub

    Private Sub CommOptionsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CommOptionsToolStripMenuItem.Click
        FormCommOptions.ShowDialog()
    End Sub


    ' *** File Access Routines - Open/Save ***
    Public Sub Open(ByVal fileName As String)
        ' Counts parse attempts: 1 for the first layout, set to 2 once the error handler starts
        ' the second.
        Dim trt As Integer = 1


        ' A missing file hides this window, reports the problem and closes it without loading
        ' anything.
        If Not System.IO.File.Exists(fileName) Then
            Me.Hide()
            MsgBox("File not found.", MsgBoxStyle.Critical, "Error")
            Me.Close()
            Exit Sub
        End If

        ' The window title is the part after the last separator.
        Dim parts() As String = fileName.Split(IO.Path.DirectorySeparatorChar)
        MyBase.Text = parts(UBound(parts))

        ' The whole file is read into one buffer; an empty file gives a zero-length buffer and
        ' fails the size check below.
        Dim fs As New IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read)
        Dim buffer(fs.Length - 1) As Byte
        fs.Read(buffer, 0, buffer.Length)
        Debug.WriteLine("Buffer Length = " & buffer.Length)
        Debug.WriteLine("Instrument Size = " & 4730)
        ' Accepted lengths are 4730 bytes, the layout parsed below, or 4731, the size SaveTheFile
        ' writes without FW211Advaned (buffer(4730) holds 4731 bytes). Any other length closes the
        ' window.
        If buffer.Length <> 4730 Then
            If buffer.Length - 1 <> 4730 Then
                fs.Close()
                Me.Hide()
                MsgBox("File format is not correct for this instrument.", MsgBoxStyle.Critical, "Incorrect File.")
                Close()
                Exit Sub
            End If
        End If
        ' From here on, any exception while parsing jumps to trt2, which parses the same buffer
        ' again.
        On Error GoTo trt2

        Dim offset As Integer
        Dim i As Integer
        Dim j As Integer
        Dim prod As Integer
        offset = 0
        i = 0
        ' Each product takes 456 bytes: a 12-byte name, 32 current bytes (16 high/low pairs), 1
        ' flag byte, two 4-byte singles and 3 curve bytes, then four 100-byte constituents. Each
        ' constituent is a 12-byte name, 17 K singles, then slope, bias, high range, low range and
        ' variance. Ten products end at offset 4560.
        For prod = 1 To 10
            ' The name starts at offset itself; i is then set to 12 so that the remaining fields
            ' are indexed from the product's start.
            Prods(prod).pname = ByteToString(buffer, offset, 12)
            i = 12
            For j = 1 To 16
                For a = 1 To 2
                    Prods(prod).currents(j, a) = buffer(offset + i)
                    i += 1
                Next a
            Next j
            Prods(prod).enable_flags = buffer(offset + i)
            i += 1
            Prods(prod).hi_atemp = BitConverter.ToSingle(buffer, offset + i)
            i += 4
            Prods(prod).lo_atemp = BitConverter.ToSingle(buffer, offset + i)
            i += 4

            For j = 1 To 3
                Prods(prod).curve_order(j) = buffer(offset + i)
                i += 1
            Next j
            For con = 1 To 4
                Prods(prod).con(con).cname = ByteToString(buffer, offset + i, 12)
                i += 12
                For k = 0 To 16
                    Prods(prod).con(con).kval(k) = BitConverter.ToSingle(buffer, offset + i)
                    i += 4
                Next k
                Prods(prod).con(con).slope = BitConverter.ToSingle(buffer, offset + i)
                i += 4
                Prods(prod).con(con).bias = BitConverter.ToSingle(buffer, offset + i)
                i += 4
                Prods(prod).con(con).hi_range = BitConverter.ToSingle(buffer, offset + i)
                i += 4
                Prods(prod).con(con).lo_range = BitConverter.ToSingle(buffer, offset + i)
                i += 4
                Prods(prod).con(con).variance = BitConverter.ToSingle(buffer, offset + i)
                i += 4
            Next con
            ' offset advances by the 456 bytes just read, so product 2 starts at 456.
            offset += i
        Next prod
        ' Each switch takes 85 bytes: 1 flag byte, 17 K singles, then slope, bias, upper level and
        ' lower level. Switch 1 occupies bytes 4560 to 4644 and switch 2 occupies 4645 to 4729.
        For sw = 1 To 2
            Switch(sw).enable_flags = buffer(offset)
            i = 1
            For k = 0 To 16
                Switch(sw).kval(k) = BitConverter.ToSingle(buffer, offset + i)
                i += 4
            Next k
            Switch(sw).slope = BitConverter.ToSingle(buffer, offset + i)
            i += 4
            Switch(sw).bias = BitConverter.ToSingle(buffer, offset + i)
            i += 4
            Switch(sw).upper_level = BitConverter.ToSingle(buffer, offset + i)
            i += 4
            Switch(sw).lower_level = BitConverter.ToSingle(buffer, offset + i)
            i += 4
            offset += i
        Next sw
        fs.Close()
        ' The arrays are complete only at this point, so the grid is filled once, at the end.
        LoadProduct()
        Exit Sub

' Reached on any parsing exception. While trt is 1, the buffer is parsed again from offset 0 with
' the same layout, except that each constituent's low range is read before its high range.
' Otherwise the window reports the format error and closes.
trt2:
        Debug.WriteLine("Trt again: Buffer Length = " & buffer.Length)
        If trt = 1 Then


            ' Marks that the second layout is being tried.
            trt = 2
            offset = 0
            i = 0
            For prod = 1 To 10
                Prods(prod).pname = ByteToString(buffer, offset, 12)

                i = 12
                For j = 1 To 16
                    For a = 1 To 2
                        Prods(prod).currents(j, a) = buffer(offset + i)
                        i += 1
                    Next a
                Next j
                Prods(prod).enable_flags = buffer(offset + i)
                i += 1
                Prods(prod).hi_atemp = BitConverter.ToSingle(buffer, offset + i)
                i += 4
                Prods(prod).lo_atemp = BitConverter.ToSingle(buffer, offset + i)
                i += 4

                For j = 1 To 3
                    Prods(prod).curve_order(j) = buffer(offset + i)
                    i += 1
                Next j
                For con = 1 To 4
                    Prods(prod).con(con).cname = ByteToString(buffer, offset + i, 12)
                    i += 12
                    For k = 0 To 16
                        Prods(prod).con(con).kval(k) = BitConverter.ToSingle(buffer, offset + i)
                        i += 4
                    Next k
                    Prods(prod).con(con).slope = BitConverter.ToSingle(buffer, offset + i)
                    i += 4
                    Prods(prod).con(con).bias = BitConverter.ToSingle(buffer, offset + i)
                    i += 4
                    ' Low range comes before high range here; this is the only difference from the
                    ' first pass.
                    Prods(prod).con(con).lo_range = BitConverter.ToSingle(buffer, offset + i)
                    i += 4
                    Prods(prod).con(con).hi_range = BitConverter.ToSingle(buffer, offset + i)
                    i += 4
                    Prods(prod).con(con).variance = BitConverter.ToSingle(buffer, offset + i)
                    i += 4
                Next con
                offset += i

            Next prod
            For sw = 1 To 2
                Switch(sw).enable_flags = buffer(offset)
                i = 1
                For k = 0 To 16
                    Switch(sw).kval(k) = BitConverter.ToSingle(buffer, offset + i)
                    i += 4
                Next k
                Switch(sw).slope = BitConverter.ToSingle(buffer, offset + i)
                i += 4
                Switch(sw).bias = BitConverter.ToSingle(buffer, offset + i)
                i += 4
                Switch(sw).upper_level = BitConverter.ToSingle(buffer, offset + i)
                i += 4
                Switch(sw).lower_level = BitConverter.ToSingle(buffer, offset + i)
                i += 4
                offset += i
            Next sw
            fs.Close()
            LoadProduct()
        Else
            fs.Close()
            Me.Hide()
            MsgBox("File format is not correct for this instrument.", MsgBoxStyle.Critical, "Incorrect File.")
            Close()

        End If

    End Sub

    ' Asked while the grid still holds its values: at FormClosed its controls may be gone.
    Private Sub AskToSave(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Answering No closes the window without saving. The close is never cancelled, so
        ' cancelling the dialog inside SaveFile also closes the window unsaved.
        If FileManager(FileIndex).Dirty Then
            If MsgBox("The document has been changed." & vbCrLf & vbCrLf & "Do you want to save the changes?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, Text) = MsgBoxResult.Yes Then Me.SaveFile()
        End If
    End Sub

    Private Sub ClosingForm(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' When FormMain.MdiChildren reports a single child, this window is hidden and the menus
        ' are reset with an empty file type and False.
        If FormMain.MdiChildren.Length = 1 Then
            Me.Hide()
            FormMain.EnableMenus("", False, highlight)
        End If

    End Sub

    Public Sub SaveFile()
        ' Names shorter than 4 characters, including the empty name of a new document, go through
        ' the save dialog; longer names overwrite the current file. Cancelling the dialog saves
        ' nothing and leaves Dirty set.
        If Len(FileManager(FileIndex).Name) < 4 Then
            With SaveFileDialog
                .AddExtension = True
                .DefaultExt = "zbk"
                .FileName = ""
                .Filter = "Instrument Settings Files (*.zbk) | *.zbk"
                .InitialDirectory = SaveDirectory
                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                    SaveTheFile(.FileName)
                End If
            End With
        Else
            SaveTheFile(FileManager(FileIndex).Name)
        End If
    End Sub
    Public Sub SaveAs()
        ' Always asks for a path, even when the document already has one; SaveTheFile then makes
        ' the chosen path the document's name.
        With SaveFileDialog
            .AddExtension = True
            .DefaultExt = "zbk"
            .FileName = ""
            .Filter = "Instrument Settings Files (*.zbk) | *.zbk"
            .InitialDirectory = SaveDirectory
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                SaveTheFile(.FileName)
            End If
        End With
    End Sub
    Public Sub SaveTheFile(ByVal fileName As String)
        ' ReadData runs first so grid edits reach the arrays; the layout written below is the one
        ' Open parses first, with high range before low range.
        ReadData()
        Dim fs As New IO.FileStream(fileName, IO.FileMode.Create, IO.FileAccess.Write)
        ' buffer(4730) holds 4731 bytes: 4730 bytes of data plus one trailing zero. With
        ' FW211Advaned each of the 40 constituents gains a 4-byte Standard, adding 160 bytes, so
        ' the data ends at 4890 and buffer(4890) again leaves one zero byte at the end.
        Dim buffer(4730) As Byte
        If FW211Advaned Then buffer = New Byte(4890) {}

        Dim offset As Integer = 0
        Dim index As Integer = 0
        Dim instr() As Byte
        Dim tmp() As Byte
        For prod = 1 To 10
            ' Names are cut or zero-padded to exactly 12 bytes: ReDim Preserve to 13 entries pads
            ' shorter arrays with zeros, and only entries 0 to 11 are copied.
            instr = StrToByteArray(Prods(prod).pname)
            ReDim Preserve instr(12)
            For i = 0 To 11
                buffer(offset + i) = instr(i)
            Next i
            index = 12
            For i = 1 To 16
                For a = 1 To 2
                    buffer(offset + index) = Prods(prod).currents(i, a)
                    index += 1
                Next a
            Next i
            buffer(offset + index) = Prods(prod).enable_flags
            index += 1
            tmp = BitConverter.GetBytes(Prods(prod).hi_atemp)
            For i = 0 To 3
                buffer(index + offset + i) = tmp(i)
            Next i
            index += 4
            tmp = BitConverter.GetBytes(Prods(prod).lo_atemp)
            For i = 0 To 3
                buffer(index + offset + i) = tmp(i)
            Next i
            index += 4
            ' Two bytes are copied for each curve point but index moves by only 1, so the next
            ' write overwrites the second byte and each point ends up as one byte, as Open reads
            ' it.
            For i = 1 To 3
                tmp = BitConverter.GetBytes(Prods(prod).curve_order(i))
                For j = 0 To 1
                    buffer(index + offset + j) = tmp(j)
                Next j
                index += 1
            Next i

            For i = 1 To 4
                instr = StrToByteArray(Prods(prod).con(i).cname)
                ReDim Preserve instr(12)
                For j = 0 To 11
                    buffer(index + offset + j) = instr(j)
                Next j
                index += 12
                For j = 0 To 16
                    tmp = BitConverter.GetBytes(Prods(prod).con(i).kval(j))
                    For k = 0 To 3
                        buffer(index + offset + k) = tmp(k)
                    Next k
                    index += 4
                Next j

                tmp = BitConverter.GetBytes(Prods(prod).con(i).slope)
                For k = 0 To 3
                    buffer(index + offset + k) = tmp(k)
                Next k
                index += 4

                tmp = BitConverter.GetBytes(Prods(prod).con(i).bias)
                For k = 0 To 3
                    buffer(index + offset + k) = tmp(k)
                Next k
                index += 4

                tmp = BitConverter.GetBytes(Prods(prod).con(i).hi_range)
                For k = 0 To 3
                    buffer(index + offset + k) = tmp(k)
                Next k
                index += 4

                tmp = BitConverter.GetBytes(Prods(prod).con(i).lo_range)
                For k = 0 To 3
                    buffer(index + offset + k) = tmp(k)
                Next k
                index += 4
                tmp = BitConverter.GetBytes(Prods(prod).con(i).variance)
                For k = 0 To 3
                    buffer(index + offset + k) = tmp(k)
                Next k
                index += 4
                ' Standard follows variance only when FW211Advaned is set, which makes each
                ' constituent 104 bytes instead of 100.
                If FW211Advaned Then
                    tmp = BitConverter.GetBytes(Prods(prod).con(i).Standard)
                    For k = 0 To 3
                        buffer(index + offset + k) = tmp(k)
                    Next k
                    index += 4
                End If
            Next i
            ' offset moves by this product's size: 456 bytes, or 472 with FW211Advaned.
            offset += index
        Next prod

        ' Each switch is 85 bytes in both layouts.
        For sw = 1 To 2
            buffer(offset) = Switch(sw).enable_flags
            index = 1
            For k = 0 To 16
                tmp = BitConverter.GetBytes(Switch(sw).kval(k))
                For i = 0 To 3
                    buffer(index + offset + i) = tmp(i)
                Next i
                index += 4
            Next k
            tmp = BitConverter.GetBytes(Switch(sw).slope)
            For i = 0 To 3
                buffer(index + offset + i) = tmp(i)
            Next i
            index += 4
            tmp = BitConverter.GetBytes(Switch(sw).bias)
            For i = 0 To 3
                buffer(index + offset + i) = tmp(i)
            Next i
            index += 4

            tmp = BitConverter.GetBytes(Switch(sw).upper_level)
            For i = 0 To 3
                buffer(index + offset + i) = tmp(i)
            Next i
            index += 4

            tmp = BitConverter.GetBytes(Switch(sw).lower_level)
            For i = 0 To 3
                buffer(index + offset + i) = tmp(i)
            Next i
            index += 4
            offset += index
        Next sw
        Debug.WriteLine("Buffer size = " & buffer.Length)
        ' The whole buffer is written, including the final zero byte.
        fs.Write(buffer, 0, buffer.Length)
        fs.Close()
        ' Only after the write does the document take the new name, join the recent-files list and
        ' clear Dirty.
        FileManager(FileIndex).Name = fileName
        FormMain.SaveMRU(fileName)
        Me.Text = fileName
        ' Rebuild the folder with a trailing separator: "C:\Data\a.zbk" gives "C:\Data\". It is
        ' kept in the current user's registry as the next save folder.
        Dim parts() As String = fileName.Split(IO.Path.DirectorySeparatorChar)
        fileName = ""
        For index = 0 To UBound(parts) - 1
            fileName &= parts(index) & IO.Path.DirectorySeparatorChar
        Next index
        SaveDirectory = fileName
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Veldevex\ZX-101RZRZ", "SaveDirectory", SaveDirectory)
        FileManager(FileIndex).Dirty = False
    End Sub

    ''' <summary>
    ''' Builds the full report text first, then prints it page by page through PrintPage.
    ''' </summary>
    Public Sub Print()
        ' Grid edits reach Prods only through ReadData, as SaveTheFile takes them.
        ReadData()
        ' Switches come first, then each product in order; products without a name add nothing.
        printOut = PrintSwitches()
        For prod = 1 To 10
            printOut &= PrintProduct(prod)
        Next prod
        iLine = 0
        PrintDialog.Document = PrintDocument
        ' Any result other than Cancel prints; PrintDocument.Print raises PrintPage once per page
        ' until HasMorePages stays False.
        If PrintDialog.ShowDialog() <> Windows.Forms.DialogResult.Cancel Then
            PrintDocument.Print()
        End If
    End Sub

    Private Sub PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument.PrintPage
        Static printStart As Integer
        Dim sb() As String

        ' The header shows the document's file name, which is empty for a document that has never
        ' been saved.
        Dim TheHeader As String = "Veldevex Instrument Settings : " & FileManager(FileIndex).Name
        Dim newStringFormat As StringFormat
        Dim newFontNorm As New Font("Courier New", 10, FontStyle.Regular)
        Dim newFontBold As New Font("Courier New", 12, FontStyle.Bold)
        Dim newFontHead As New Font("Courier New", 14, FontStyle.Bold)

        Dim LinesPerPage As Integer
        Dim LineHeight As Integer
        Dim LinesPrinted As Integer
        Dim Charsfitted As Integer
        Dim LineWidth As Integer
        Dim LeftMargin As Integer
        Dim TopMargin As Integer
        Dim swap As Integer

        ' The page is laid out in points, as Mono's printer graphics place and measure text in
        ' points whatever the page unit; the page settings are in hundredths of an inch.
        e.Graphics.PageUnit = GraphicsUnit.Point
        With PrintDocument.DefaultPageSettings
            ' The print area reaches 40 past each margin. Paper 1100 high with top and bottom
            ' margins of 100 gives LineHeight 980 and TopMargin 60 hundredths: 706 and 43 points.
            LineHeight = (.PaperSize.Height - .Margins.Top - .Margins.Bottom + 80) * 0.72
            ' Paper 850 wide with left and right margins of 100 gives (850 - 200 + 80) * 0.72 =
            ' 525.6, stored as 526 points; a left margin of 100 gives LeftMargin (100 - 40) * 0.72
            ' = 43.
            LineWidth = (.PaperSize.Width - .Margins.Left - .Margins.Right + 80) * 0.72
            LeftMargin = (.Margins.Left - 40) * 0.72
            TopMargin = (.Margins.Top - 40) * 0.72
        End With
        ' In landscape the height and width derived above are swapped.
        If PrintDocument.DefaultPageSettings.Landscape Then
            swap = LineHeight
            LineHeight = LineWidth
            LineWidth = swap
        End If
        LinesPerPage = (LineHeight / newFontNorm.Height)
        Dim myPrintArea As New RectangleF(LeftMargin, TopMargin, LineWidth, LineHeight)
        Dim lines As Integer

        ' LineLimit keeps DrawString from drawing a partly visible last line inside the rectangle.
        newStringFormat = New StringFormat(StringFormatFlags.LineLimit)

        e.Graphics.MeasureString(vbCrLf & vbCrLf & vbCrLf & Mid(printOut, printStart + 1), newFontNorm, New SizeF(LineWidth, LineHeight), _
        newStringFormat, Charsfitted, lines)

        ' The bold header and a rule 14.4 points below the top margin are drawn on every page.
        e.Graphics.DrawString(TheHeader, newFontBold, Brushes.Black, myPrintArea, newStringFormat)
        e.Graphics.DrawLine(Pens.Black, LeftMargin, TopMargin + 20 * 0.72!, LineWidth, TopMargin + 20 * 0.72!)
        e.Graphics.DrawString(vbCrLf & vbCrLf & vbCrLf, newFontNorm, Brushes.Black, myPrintArea, newStringFormat)
        ' Both entries are the same marker, so splitting on them equals splitting on <crlf> alone;
        ' a line ending in <B> or <b> keeps that marker in its entry.
        Dim delemiters(1) As String
        delemiters(0) = "<crlf>"
        delemiters(1) = "<crlf>"

        sb = printOut.Split(delemiters, StringSplitOptions.None)

        Dim printLine As Point
        ' Body text starts 28.8 points below the top margin, under the rule.
        printLine = New Point(LeftMargin, TopMargin + 40 * 0.72)
        Dim SizeOfElement As New SizeF

        e.HasMorePages = False
        ' Starts at iLine, the first line not yet printed, so a later page resumes where the
        ' previous one stopped.
        For LinesPrinted = iLine To UBound(sb)
            ' <B> lines print in the 14-point heading font and <b> lines in 12-point bold, each
            ' with its last three characters (the marker) cut off; other lines print as they are.
            If InStr(sb(LinesPrinted), "<B>") > 0 Then
                e.Graphics.DrawString(sb(LinesPrinted).Substring(0, sb(LinesPrinted).Length - 3), newFontHead, Brushes.Black, printLine.X, printLine.Y)
                SizeOfElement = e.Graphics.MeasureString(sb(LinesPrinted), newFontBold)
            ElseIf InStr(sb(LinesPrinted), "<b>") > 0 Then
                e.Graphics.DrawString(sb(LinesPrinted).Substring(0, sb(LinesPrinted).Length - 3), newFontBold, Brushes.Black, printLine.X, printLine.Y)
                SizeOfElement = e.Graphics.MeasureString(sb(LinesPrinted), newFontBold)
            Else
                e.Graphics.DrawString(sb(LinesPrinted), newFontNorm, Brushes.Black, printLine.X, printLine.Y)
                SizeOfElement = e.Graphics.MeasureString(sb(LinesPrinted), newFontNorm)
            End If
            ' Moves down by the measured height of the line just drawn.
            printLine.Y += SizeOfElement.Height


            ' Counted before the page check, so the line just drawn is not printed again on the
            ' next page.
            iLine += 1

            printLine.X = LeftMargin
            ' Once the next line position passes LineHeight, this page ends and PrintPage is
            ' called again for the rest.
            If printLine.Y > LineHeight Then
                e.HasMorePages = True
                Exit Sub
            End If
        Next
    End Sub
    ''' <summary>
    ''' Builds the report section for both switches, numbered 0 and 1. Levels show two decimals
    ''' without digit grouping (the last FormatNumber argument), so 1234.5 prints as 1234.50.
    ''' </summary>
    Private Function PrintSwitches() As String
        Dim Sw As Integer

        Dim userK(32) As Double
        PrintSwitches = ""
        Dim sn As Integer
        For sn = 1 To 2
            PrintSwitches &= "Switch # " & sn - 1 & "<B><crlf>"
            PrintSwitches &= "Upper Level : " & FormatNumber(Switch(sn).upper_level, 2, , , TriState.False) & "<crlf>"
            PrintSwitches &= "Lower Level : " & FormatNumber(Switch(sn).lower_level, 2, , , TriState.False) & "<crlf>"
            ' Only K values 0 to 16 are copied into the 33-entry array; the other entries stay 0
            ' for KsToString.
            For Sw = 0 To 16
                userK(Sw) = Switch(sn).kval(Sw)
            Next Sw
            PrintSwitches &= KsToString(userK, True)

            ' A line holding only a space separates the switches.
            PrintSwitches &= " <crlf>"
        Next sn

    End Function


    ''' <summary>
    ''' Returns the report section for product index, or an empty string when its trimmed name is
    ''' empty, so unnamed products are left out of the printout.
    ''' </summary>
    Private Function PrintProduct(ByVal index As Integer) As String    ' *** Print Chore Routine for Product Settings ***
        Dim PT As Integer
        Dim k As Integer
        Dim name As String
        PrintProduct = ""
        Dim userK(32) As Double
        With Prods(index)
            name = TrimWhitespace(.pname & "")
            If name = "" Or name = Nothing Then Exit Function
            ' Products are numbered from 0, so index 1 prints as Product # 0, matching the grid's
            ' P0.
            PrintProduct &= "Product # " & index - 1 & " " & name
            If (.enable_flags And PRODUCT_ENABLED) Then PrintProduct &= " (enabled)"
            PrintProduct &= "<B><crlf>"
            ' Points A to C show the Wavelength entry that each curve_order selects.
            PrintProduct &= "Point A : " & Wavelength(CInt(.curve_order(1))) & "<crlf>"
            PrintProduct &= "Point B : " & Wavelength(CInt(.curve_order(2))) & "<crlf>"
            PrintProduct &= "Point C : " & Wavelength(CInt(.curve_order(3))) & "<crlf>"

            PrintProduct &= "Hi ATmp : " & FormatNumber(.hi_atemp, 2, , , TriState.False) & "<crlf>"
            PrintProduct &= "Lo ATmp : " & FormatNumber(.lo_atemp, 2, , , TriState.False) & "<crlf>"
            For PT = 1 To 4
                name = TrimWhitespace(.con(PT).cname & "")
                ' Constituents without a name are skipped; the others print with a tab in front.
                If name = "" Or name = Nothing Then Continue For
                PrintProduct &= vbTab & "Constituent # " & PT & " " & name
                ' Constituent PT is reported as enabled when bit PT-1 is set: bit value 1 for
                ' constituent 1, up to 8 for constituent 4.
                If (.enable_flags And (1 << (PT - 1))) Then PrintProduct &= " (enabled)"
                PrintProduct &= "<b><crlf>"
                ' With Option Strict Off, PT = 3 becomes -1 (all bits set) when true and 0
                ' otherwise, so this tests the AVERAGE_ENABLED bit for constituent 3 only. In that
                ' case "Average Enabled" replaces the K values, while slope and the rest still
                ' print.
                If (.enable_flags And AVERAGE_ENABLED And PT = 3) Then
                    PrintProduct &= vbTab & "Average Enabled<crlf>"
                Else
                    For k = 0 To 16
                        userK(k) = .con(PT).kval(k)
                    Next k
                    PrintProduct &= KsToString(userK, True)
                End If
                ' Each value is padded to 9 characters so that the numbers line up: 3.5 gives five
                ' spaces followed by 3.50.
                PrintProduct &= vbTab & "Slope      :" & _
                        FormatNumber(.con(PT).slope, 2, , , TriState.False).ToString.PadLeft(9) & "<crlf>" 'Format number to two decimal points.
                PrintProduct &= vbTab & "Bias       :" & _
                        FormatNumber(.con(PT).bias, 2, , , TriState.False).ToString.PadLeft(9) & "<crlf>" 'Format number to two decimal points.
                PrintProduct &= vbTab & "Variance   :" & _
                        FormatNumber(.con(PT).variance, 2, , , TriState.False).ToString.PadLeft(9) & "<crlf>" 'Format number to two decimal points.
                PrintProduct &= vbTab & "High Value :" & _
                        FormatNumber(.con(PT).hi_range, 2, , , TriState.False).ToString.PadLeft(9) & "<crlf>" 'Format number to two decimal points.
                PrintProduct &= vbTab & "Low Value  :" & _
                        FormatNumber(.con(PT).lo_range, 2, , , TriState.False).ToString.PadLeft(9) & "<crlf>" 'Format number to two decimal points.
                If FW211Advaned Then PrintProduct &= vbTab & "Standard   :" & _
                        FormatNumber(.con(PT).Standard, 2, , , TriState.False).ToString.PadLeft(9) & "<crlf>" 'Format number to two decimal points.
            Next PT
            PrintProduct &= " <crlf>"
        End With
    End Function
    ''' <summary>
    ''' Copies Prods into the grid: all ten rows when prod is negative (the default), otherwise one
    ''' row. For a single row with fromSpread True, ReadData(prod) runs first, so the row's grid
    ''' flags, curve points and temperatures are kept in Prods before the row is redrawn from it.
    ''' </summary>
    Public Sub LoadProduct(Optional ByVal prod As Integer = -1, Optional ByVal fromSpread As Boolean = True)
        Dim c1 As Integer
        Dim c2 As Integer
        If prod < 0 Then
            c1 = 1
            c2 = 10
        Else
            c1 = prod
            c2 = prod
            If fromSpread Then ReadData(prod)
        End If

        For a = c1 To c2
            ' Names come from fixed 12-byte file fields, so trailing NUL characters are trimmed
            ' for display; a Nothing or empty name shows as an empty cell.
            If Prods(a).pname <> Nothing Then
                Spread.Rows.Item(a).Cells(0).Value = Prods(a).pname.Trim(vbNullChar)
            Else
                Spread.Rows.Item(a).Cells(0).Value = ""
            End If
            ' Each checkbox column mirrors one enable_flags bit: column 1 for the product, columns
            ' 3, 5, 7 and 10 for constituents 1 to 4, and column 8 for averaging.
            If Prods(a).enable_flags And PRODUCT_ENABLED Then
                Spread.Rows.Item(a).Cells(1).Value = True
            Else
                Spread.Rows.Item(a).Cells(1).Value = False
            End If

            If Prods(a).con(1).cname <> Nothing Then
                Spread.Rows.Item(a).Cells(2).Value = Prods(a).con(1).cname.Trim(vbNullChar)
            Else
                Spread.Rows.Item(a).Cells(2).Value = ""
            End If
            If Prods(a).enable_flags And CON1_ENABLED Then
                Spread.Rows.Item(a).Cells(3).Value = True
            Else
                Spread.Rows.Item(a).Cells(3).Value = False
            End If
            If Prods(a).con(2).cname <> Nothing Then
                Spread.Rows.Item(a).Cells(4).Value = Prods(a).con(2).cname.Trim(vbNullChar)
            Else
                Spread.Rows.Item(a).Cells(4).Value = ""
            End If
            If Prods(a).enable_flags And CON2_ENABLED Then
                Spread.Rows.Item(a).Cells(5).Value = True
            Else
                Spread.Rows.Item(a).Cells(5).Value = False
            End If
            If Prods(a).con(3).cname <> Nothing Then
                Spread.Rows.Item(a).Cells(6).Value = Prods(a).con(3).cname.Trim(vbNullChar)
            Else
                Spread.Rows.Item(a).Cells(6).Value = ""
            End If
            If Prods(a).enable_flags And CON3_ENABLED Then
                Spread.Rows.Item(a).Cells(7).Value = True
            Else
                Spread.Rows.Item(a).Cells(7).Value = False
            End If
            If Prods(a).enable_flags And AVERAGE_ENABLED Then
                Spread.Rows.Item(a).Cells(8).Value = True
            Else
                Spread.Rows.Item(a).Cells(8).Value = False
            End If
            If Prods(a).con(4).cname <> Nothing Then
                Spread.Rows.Item(a).Cells(9).Value = Prods(a).con(4).cname.Trim(vbNullChar)
            Else
                Spread.Rows.Item(a).Cells(9).Value = ""
            End If
            If Prods(a).enable_flags And CON4_ENABLED Then
                Spread.Rows.Item(a).Cells(10).Value = True
            Else
                Spread.Rows.Item(a).Cells(10).Value = False
            End If
            ' The combo cells get the wavelength text, which must be one of the items Load added.
            Spread.Rows.Item(a).Cells(11).Value = CStr(Wavelength(Prods(a).curve_order(1)))
            Spread.Rows.Item(a).Cells(12).Value = CStr(Wavelength(Prods(a).curve_order(2)))
            Spread.Rows.Item(a).Cells(13).Value = CStr(Wavelength(Prods(a).curve_order(3)))
            Spread.Rows.Item(a).Cells(14).Value = Prods(a).hi_atemp
            Spread.Rows.Item(a).Cells(15).Value = Prods(a).lo_atemp

        Next a
    End Sub

    ''' <summary>
    ''' Copies the grid's product rows back into Prods: all ten when prod is negative, otherwise
    ''' one. Fields edited only in dialogs, such as K values, slope and currents, are left as they
    ''' are.
    ''' </summary>
    Private Sub ReadData(Optional ByVal prod As Integer = -1)
        Dim trt As Integer
        Dim c1 As Integer
        Dim c2 As Integer

        If prod < 0 Then
            c1 = 1
            c2 = 10
        Else
            c1 = prod
            c2 = prod
        End If
        For trt = c1 To c2
            ' The name is taken from the grid as it stands; SaveTheFile later fits it to 12 bytes.
            Prods(trt).pname = Spread.Rows.Item(trt).Cells(0).Value
            ' Each checkbox sets or clears only its own bit, so the other bits in enable_flags
            ' keep their values.
            If Spread.Rows.Item(trt).Cells(1).Value = True Then
                Prods(trt).enable_flags = Prods(trt).enable_flags Or PRODUCT_ENABLED
            Else
                Prods(trt).enable_flags = Prods(trt).enable_flags And Not PRODUCT_ENABLED
            End If
            If Spread.Rows.Item(trt).Cells(3).Value = True Then
                Prods(trt).enable_flags = Prods(trt).enable_flags Or CON1_ENABLED
            Else
                Prods(trt).enable_flags = Prods(trt).enable_flags And Not CON1_ENABLED
            End If

            If Spread.Rows.Item(trt).Cells(5).Value = True Then
                Prods(trt).enable_flags = Prods(trt).enable_flags Or CON2_ENABLED
            Else
                Prods(trt).enable_flags = Prods(trt).enable_flags And Not CON2_ENABLED
            End If

            If Spread.Rows.Item(trt).Cells(7).Value = True Then
                Prods(trt).enable_flags = Prods(trt).enable_flags Or CON3_ENABLED
            Else
                Prods(trt).enable_flags = Prods(trt).enable_flags And Not CON3_ENABLED
            End If

            If Spread.Rows.Item(trt).Cells(8).Value = True Then
                Prods(trt).enable_flags = Prods(trt).enable_flags Or AVERAGE_ENABLED
            Else
                Prods(trt).enable_flags = Prods(trt).enable_flags And Not AVERAGE_ENABLED
            End If

            If Spread.Rows.Item(trt).Cells(10).Value = True Then
                Prods(trt).enable_flags = Prods(trt).enable_flags Or CON4_ENABLED
            Else
                Prods(trt).enable_flags = Prods(trt).enable_flags And Not CON4_ENABLED
            End If
            ' WaveNumber maps each combo's number back into a curve_order value.
            Prods(trt).curve_order(1) = WaveNumber(CInt(Spread.Rows.Item(trt).Cells(11).Value))
            Prods(trt).curve_order(2) = WaveNumber(CInt(Spread.Rows.Item(trt).Cells(12).Value))
            Prods(trt).curve_order(3) = WaveNumber(CInt(Spread.Rows.Item(trt).Cells(13).Value))
            ' Val reads the leading number of the text and gives 0 when there is none, so "12.5 C"
            ' is stored as 12.5.
            Prods(trt).hi_atemp = Val(Spread.Rows.Item(trt).Cells(14).Value)
            Prods(trt).lo_atemp = Val(Spread.Rows.Item(trt).Cells(15).Value)
        Next trt
    End Sub

    ' *** Row Editing Routines ** 
    Private Sub CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Spread.CellClick
        Dim k As Integer
        Dim count As Integer
        Dim tmp As Integer


        ' Only the switch row 0 and product rows 1 to 10 open editors; clicks on the header row
        ' (-1) are ignored.
        If e.RowIndex > 10 Or e.RowIndex < 0 Then Exit Sub

        ' Row 0 is marked with ProdToEdit 20, which the later branches treat as the switch row.
        If (e.RowIndex = 0) Then

            ProdToEdit = 20
        Else
            ProdToEdit = e.RowIndex

        End If

        ' Columns 2, 4, 6 and 9 are the name columns of constituents 1 to 4 (switches 1 and 2 on
        ' row 0), and column 16 opens the current settings. Any other column clears both targets,
        ' so no dialog opens.
        Select Case e.ColumnIndex
            Case 2

                ConToEdit = 1
            Case 4
                ConToEdit = 2
            Case 6
                ConToEdit = 3
            Case 9
                ConToEdit = 4
            Case 16
                ConToEdit = 99
            Case Else
                ProdToEdit = -1
                ConToEdit = -1
                Exit Select
        End Select

        ' On row 0 only switches 1 and 2 exist, so higher numbers, including the currents code 99,
        ' stop here.
        If ProdToEdit = 20 And ConToEdit > 2 Then Exit Sub

        If ConToEdit > 0 And ProdToEdit > 0 Then
            If ProdToEdit = 20 Then
                ' Copies the switch's values into the shared variables that FormConstituentEdit
                ' works on.
                For tmp = 0 To numKs

                    KsToEdit(tmp) = Switch(ConToEdit).kval(tmp)

                Next tmp
                SlopeToEdit = Switch(ConToEdit).slope
                BiasToEdit = Switch(ConToEdit).bias
                HiToEdit = Switch(ConToEdit).upper_level
                LoToEdit = Switch(ConToEdit).lower_level
            ElseIf ConToEdit = 99 Then
                ' Currents are shown as one number per entry, high byte times 256 plus low byte,
                ' so the pair 2, 10 becomes 522; entries 0 and numKs are set to 0.
                TheProdName = Prods(ProdToEdit).pname
                KsToEdit(0) = 0
                KsToEdit(numKs) = 0
                For tmp = 1 To 16
                    KsToEdit(tmp) = CDbl(Prods(ProdToEdit).currents(tmp, 1) * 256) + CDbl((Prods(ProdToEdit).currents(tmp, 2)))
                Next tmp

            Else
                ' Copies the constituent's name, K values, slope, bias, variance and ranges, plus
                ' Standard with FW211Advaned, into the shared variables.
                TheProdName = Prods(ProdToEdit).pname
                NameToEdit = Prods(ProdToEdit).con(ConToEdit).cname
                For tmp = 0 To numKs
                    KsToEdit(tmp) = Prods(ProdToEdit).con(ConToEdit).kval(tmp)
                Next tmp
                Debug.WriteLine("Hi Range: " & CStr(Prods(ProdToEdit).con(ConToEdit).hi_range))
                Debug.WriteLine("Lo Range: " & CStr(Prods(ProdToEdit).con(ConToEdit).lo_range))
                SlopeToEdit = Prods(ProdToEdit).con(ConToEdit).slope
                BiasToEdit = Prods(ProdToEdit).con(ConToEdit).bias
                VarianceToEdit = Prods(ProdToEdit).con(ConToEdit).variance
                HiToEdit = Prods(ProdToEdit).con(ConToEdit).hi_range
                LoToEdit = Prods(ProdToEdit).con(ConToEdit).lo_range
                If FW211Advaned Then StdToEdit = Prods(ProdToEdit).con(ConToEdit).Standard
            End If
            If ConToEdit = 99 Then
                If FormCurrentSettings.ShowDialog() = DialogResult.OK Then
                    ' Entries 1 to 14 are split back by repeated subtraction: 522 subtracts 256
                    ' twice, giving high byte 2 and low byte 10. Entries 15 and 16 are then set to
                    ' 0.
                    For k = 1 To 14
                        count = 0
                        tmp = KsToEdit(k)
                        While tmp >= 256
                            tmp -= 256
                            count += 1
                        End While
                        Prods(ProdToEdit).currents(k, 1) = count
                        Prods(ProdToEdit).currents(k, 2) = tmp
                    Next k
                    Prods(ProdToEdit).currents(15, 1) = 0
                    Prods(ProdToEdit).currents(15, 2) = 0
                    Prods(ProdToEdit).currents(16, 1) = 0
                    Prods(ProdToEdit).currents(16, 2) = 0
                    ' Yes copies all 16 current pairs of this product to every product, including
                    ' itself.
                    If MsgBox("Set all products to these settings?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Set All?") = MsgBoxResult.Yes Then
                        For a = 1 To 10
                            For con = 1 To 16
                                Prods(a).currents(con, 1) = Prods(ProdToEdit).currents(con, 1)
                                Prods(a).currents(con, 2) = Prods(ProdToEdit).currents(con, 2)
                            Next
                        Next

                    End If
                    FileManager(FileIndex).Dirty = True
                    FormMain.EnableMenus("zbk", True, highlight)

                End If
            ElseIf FormConstituentEdit.ShowDialog() = DialogResult.OK Then
                ' On OK the dialog's values go back: the switch's K values, slope, bias and levels
                ' for row 0, otherwise the constituent's fields.
                If ProdToEdit = 20 Then
                    For tmp = 0 To numKs
                        Switch(ConToEdit).kval(tmp) = KsToEdit(tmp)
                    Next tmp
                    Switch(ConToEdit).slope = SlopeToEdit
                    Switch(ConToEdit).bias = BiasToEdit
                    Switch(ConToEdit).upper_level = HiToEdit
                    Switch(ConToEdit).lower_level = LoToEdit
                Else
                    Prods(ProdToEdit).con(ConToEdit).cname = NameToEdit
                    For tmp = 0 To numKs
                        Prods(ProdToEdit).con(ConToEdit).kval(tmp) = KsToEdit(tmp)
                    Next tmp
                    Prods(ProdToEdit).con(ConToEdit).slope = SlopeToEdit
                    Prods(ProdToEdit).con(ConToEdit).bias = BiasToEdit

                    Prods(ProdToEdit).con(ConToEdit).variance = VarianceToEdit
                    Prods(ProdToEdit).con(ConToEdit).hi_range = HiToEdit
                    Prods(ProdToEdit).con(ConToEdit).lo_range = LoToEdit
                    If FW211Advaned Then Prods(ProdToEdit).con(ConToEdit).Standard = StdToEdit

                    ' Redraws only this row, after ReadData(ProdToEdit) has kept the row's grid
                    ' entries, so the new constituent name appears.
                    LoadProduct(ProdToEdit)

                End If
                ' Both dialog paths mark the document changed and enable the menus; Cancel leaves
                ' Dirty as it was.
                FileManager(FileIndex).Dirty = True
                FormMain.EnableMenus("zbk", True, highlight)
            End If
        End If
    End Sub

    Private Sub ThisKey(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Ctrl+Alt+E opens the current settings dialog directly; nothing is copied between it and
        ' Prods here.
        If (e.Alt AndAlso e.KeyCode = Keys.E AndAlso e.Control) Then
            FormCurrentSettings.ShowDialog()
        End If

    End Sub

    ' *** Edit Line Action Routine ***
    Private Sub Spread_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Spread.CellEndEdit
        ' Any completed cell edit marks the document changed, even when the value is unchanged.
        FileManager(FileIndex).Dirty = True
        ' Columns 14 and 15 hold temperatures, so the typed text is replaced by its Val number:
        ' "abc" becomes 0 and "21.7x" becomes 21.7.
        If e.ColumnIndex > 13 Then Spread.Rows.Item(e.RowIndex).Cells(e.ColumnIndex).Value() = Val(Spread.Rows.Item(e.RowIndex).Cells(e.ColumnIndex).Value)
        Dim parent As FormMain = CType(Me.ParentForm, FormMain)
        FormMain.EnableMenus("zbk", True, highlight)
    End Sub

End Class
