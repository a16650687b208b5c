Option Explicit On

Imports System.IO

Public Class FormConFile

    Public FileIndex As Integer
    Public highlight As Boolean
    Private usedPoint As Boolean
    Private PrintOut As String
    Private currentPage As Integer

    Private Sub FormConFile_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Setup the form

        Width = Math.Floor(FormMain.Width * 0.75)
        Height = Math.Floor(FormMain.Height * 0.5)

        ' Untitled windows are named by position, e.g. FileIndex 0 gives "Document 1".
        If FileManager(FileIndex).Name = "" Then
            Text = "Document " + (FileIndex + 1).ToString
        End If
        highlight = False
        MdiParent = FormMain
        ' The strip stays hidden, and its Data menu merges into the parent's menu at position 2.
        ' That also gives the Insert key its shortcut.
        MenuStrip1.Visible = False

        SetupGrid()
    End Sub
    Private Sub SetupGrid()
        Spread.RowCount = 0

        Dim style As New DataGridViewCellStyle

        'Headers - balance colour with background
        'Colour and style
        style.Alignment = DataGridViewContentAlignment.MiddleCenter
        style.Font = New Font("Microsoft Sans Serif", 9, System.Drawing.FontStyle.Bold)

        'Apply these to grid
        Spread.ColumnHeadersDefaultCellStyle = style
        Spread.RowHeadersDefaultCellStyle = style

        'Headers resize to fit contents
        Spread.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.AutoSizeToDisplayedHeaders
        Spread.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
    End Sub
    Private Sub FormActivated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        UpdateMenus()
    End Sub
    Private Sub UpdateMenus()
        'Enable menu when getting focus
        FormMain.EnableMenus("zcn", FileManager(FileIndex).Dirty, highlight)
    End Sub
    Private Sub InsertToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InsertToolStripMenuItem.Click
        'Insert a new row

        Spread.RowCount = Spread.RowCount + 1
        ' A new row's ID defaults to its 1-based row number.
        Spread.Rows(Spread.RowCount - 1).Cells(0).Value = CStr(Spread.RowCount)
        Spread.CurrentCell = Spread(0, Spread.RowCount - 1)
        FileManager(FileIndex).Dirty = True

    End Sub
    Public Sub Open(ByVal fileName As String)
        Dim FileRead As StreamReader
        Dim Line As String
        Dim HeadArray() As String

        'Check that file exists
        If Not File.Exists(fileName) Then
            Me.Hide()
            MsgBox("File not found.", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Error")
            Me.Close()
            Exit Sub
        End If

        'Now proceed to load up file
        On Error GoTo PROC_ERR

        ' The window title is the last path segment.
        HeadArray = fileName.Split(IO.Path.DirectorySeparatorChar)
        Text = HeadArray(UBound(HeadArray))
        FileRead = New StreamReader(fileName)
        Line = FileRead.ReadLine

        'Check for header. Bail if not present.
        HeadArray = Line.Split(vbTab)
        ' The first line needs at least one tab. Otherwise control falls through to PROC_ERR and
        ' the form closes. An empty file raises an error on Split and ends there too.
        If UBound(HeadArray) < 1 Then 'Have to treat specially as need to check each line to see what action to take
            'Ignore
        Else
            While Line IsNot Nothing
                ' Loading stops at the first line PasteCon rejects, and everything after it is
                ' ignored.
                If Not PasteCon(Line) Then Exit While
                Line = FileRead.ReadLine
            End While
            FileRead.Close()
            ' PasteCon marks the file dirty for every row, so a fresh load is reset to clean here.
            FileManager(FileIndex).Dirty = False
            Exit Sub
        End If


PROC_ERR:
        If FileRead IsNot Nothing Then FileRead.Close()
        Me.Hide()
        MsgBox("File format is incorrect for this instrument.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Read Error.")
        Close()
        Exit Sub
    End Sub
    ' Asked while the grid still holds its rows: at FormClosed its controls may be gone.
    Private Sub AskToSave(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If FileManager(FileIndex).Dirty Then
            If MsgBox("The document has been changed." + vbCrLf + vbCrLf + "Do you want to save the changes?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, Text) = MsgBoxResult.Yes Then
                SaveFile()
            End If
        End If
    End Sub
    Private Sub ClosingForm(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        'If last file, clean up
        If FormMain.MdiChildren.Length = 1 Then
            Me.Hide()
            FormMain.EnableMenus("", False, highlight)
        End If

    End Sub

    Private Sub Spread_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Spread.CellEndEdit
        'Purpose is to handle values

        'Process all numbers
        If Spread.CurrentCell.ColumnIndex > 0 Then
            ' Val keeps only the leading number, so "12.5abc" becomes 12.5 and text with no number
            ' becomes 0.
            Spread.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = Val(Spread.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
        End If

        'First entry is constituent name
        If Spread.CurrentCell.ColumnIndex = 0 Then
            ' An empty sample ID is stored as "0" rather than left blank.
            If Spread.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = "" Then Spread.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = "0"
        End If

        usedPoint = False
        FileManager(FileIndex).Dirty = True
        FormMain.EnableMenus("zcn", True, highlight)
    End Sub
    Private Sub Spread_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Spread.SelectionChanged
        highlight = Spread.SelectedCells.Count > 0
        UpdateMenus()
    End Sub
    Private Sub Spread_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles Spread.EditingControlShowing

        Dim cond As TextBox = DirectCast(e.Control, TextBox)
        ' DataGridView reuses its editing TextBox, so removing first keeps the handler from being
        ' attached once per edit.
        RemoveHandler cond.KeyPress, AddressOf txtEdit_Keypress
        AddHandler cond.KeyPress, AddressOf txtEdit_Keypress

    End Sub
    Private Sub txtEdit_Keypress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        'Only accept numbers in cells 1-12
        Dim tb As TextBox = DirectCast(sender, TextBox)

        If Spread.CurrentCell.ColumnIndex > 0 Then
            ' usedPoint allows one decimal point in a cell: the text outside the selection may hold
            ' none.
            usedPoint = tb.Text.Remove(tb.SelectionStart, tb.SelectionLength).Contains(".")
            If IsNumeric(e.KeyChar.ToString) Or e.KeyChar = "-" Or e.KeyChar = Chr(8) Or (e.KeyChar = "." And Not usedPoint) Then
                e.Handled = False
                If e.KeyChar = "." Then usedPoint = True
            Else
                e.Handled = True
            End If
        ElseIf Spread.CurrentCell.ColumnIndex = 0 Then
            If e.KeyChar = "," Then
                e.Handled = True
            End If
        End If

    End Sub
    Public Sub SaveFile()
        'Save File
        Dim sfd As SaveFileDialog

        'Handle special for new files
        If Len(FileManager(FileIndex).Name) < 4 Then
            sfd = SaveFileDialog
            With sfd
                .AddExtension = True
                .DefaultExt = "zcn"
                .FileName = ""
                .Filter = "Constituent Data (*.zcn) | *.zcn"
                .InitialDirectory = SaveDirectory
                If .ShowDialog = DialogResult.OK Then
                    SaveTheFile(.FileName)
                End If
            End With

            sfd = Nothing

        Else
            SaveTheFile(FileManager(FileIndex).Name)
        End If

    End Sub
    Public Sub SaveAs()
        Dim sfd As SaveFileDialog

        'Handle special for new files
        sfd = SaveFileDialog
        With sfd
            .AddExtension = True
            .DefaultExt = "zcn"
            .FileName = ""
            .Filter = "Constituent Data (*.zcn) | *.zcn"
            .InitialDirectory = SaveDirectory
            If .ShowDialog = DialogResult.OK Then
                SaveTheFile(.FileName)
            End If
        End With

        sfd = Nothing

    End Sub
    Public Sub SaveTheFile(ByVal fileName As String)
        'Save the file

        Dim i, j As Integer
        Dim head As Object

        Dim FileWrite As New StreamWriter(fileName, False)

        For i = 1 To Spread.RowCount
            head = Spread.Rows(i - 1).Cells(0).Value & vbTab
            For j = 1 To 12
                head = head & Spread.Rows(i - 1).Cells(j).Value & vbTab
            Next
            ' No line break follows the last row.
            If i < Spread.RowCount Then head = head & vbCrLf
            FileWrite.Write(head)
        Next

        FileWrite.Close()

        FileManager(FileIndex).Name = fileName
        FormMain.SaveMRU(fileName)
        Dim dirList() As String = fileName.Split(IO.Path.DirectorySeparatorChar)

        fileName = ""

        ' This rebuilds the folder with a trailing separator, so "C:\Data\a.zcn" gives "C:\Data\".
        For i = 0 To UBound(dirList) - 1
            fileName = fileName & dirList(i) & IO.Path.DirectorySeparatorChar
        Next

        SaveDirectory = fileName
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Veldevex\ZX-101RZRZ", "SaveDirectory", SaveDirectory)

        Text = FileManager(FileIndex).Name
        FileManager(FileIndex).Dirty = False
        FormMain.EnableMenus("zcn", False, highlight)

    End Sub
    Public Sub Print()
        Dim i As Integer
        PrintOut = ""

        For i = 1 To Spread.RowCount
            PrintOut = PrintOut + PrintConText(i)
        Next

        ' Restarting the page count makes the heading print on the first page of each job.
        currentPage = 0

        PrintDialog.Document = PrintDocument
        If PrintDialog.ShowDialog = DialogResult.Cancel Then
            Exit Sub
        End If

        PrintDocument.Print()

    End Sub

    Dim f As Integer
    Private Sub PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument.PrintPage

        Dim LinesPerPage As Integer
        Dim X, Y, marginTop, marginLeft, pageHeight, pageWidth, swap As Integer
        Dim font, fontH1 As Font
        Dim rect1 As RectangleF
        Dim printFormat As StringFormat
        Dim heading As String

        currentPage = currentPage + 1
        heading = "File : " + FileManager(FileIndex).Name

        'Page setup and font defintions

        font = New Font("Courier New", 10, FontStyle.Regular)
        fontH1 = New Font("Courier New", 10, FontStyle.Bold)

        ' The page is laid out in points, as Mono's printer graphics place and measure text in
        ' points whatever the page unit; the page settings are in hundredths of an inch.
        e.Graphics.PageUnit = GraphicsUnit.Point
        With PrintDocument.DefaultPageSettings
            ' Adding 80 and pulling the margins in by 40 widens the print area by 40 on each side.
            ' With 100 margins, the left edge is at 60 hundredths, 43 points.
            pageHeight = (.PaperSize.Height - .Margins.Top - .Margins.Bottom + 80) * 0.72
            pageWidth = (.PaperSize.Width - .Margins.Left - .Margins.Right + 80) * 0.72

            marginLeft = (.Margins.Left - 40) * 0.72
            marginTop = (.Margins.Top - 40) * 0.72
        End With

        'swap PageHeight and PageWidth if landscape
        If PrintDocument.DefaultPageSettings.Landscape = True Then
            ' In landscape the paper's width and height are swapped to match the page.
            swap = pageHeight : pageHeight = pageWidth : pageWidth = swap
        End If

        'work out the number of lines per page
        LinesPerPage = pageHeight / font.Height

        rect1 = New RectangleF(marginLeft, marginTop, pageWidth, pageHeight)

        printFormat = New StringFormat(StringFormatFlags.LineLimit)

        If currentPage = 1 Then
            ' The three blank lines leave room for the heading and rule, which are drawn in the
            ' same rectangle.
            e.Graphics.MeasureString("" + vbCrLf + vbCrLf + vbCrLf + Mid(PrintOut, f + 1), font, _
                                     New SizeF(pageWidth, pageHeight), printFormat, X, Y)

            e.Graphics.DrawString(heading, fontH1, Brushes.Black, rect1, printFormat)
            e.Graphics.DrawLine(Pens.Black, marginLeft, marginTop + 20 * 0.72!, pageWidth, marginTop + 20 * 0.72!)

            e.Graphics.DrawString("" + vbCrLf + vbCrLf + vbCrLf + Mid(PrintOut, f + 1), font, _
                                     Brushes.Black, rect1, printFormat)
        Else
            e.Graphics.MeasureString(Mid(PrintOut, f + 1), font, _
                                     New SizeF(pageWidth, pageHeight), printFormat, X, Y)

            e.Graphics.DrawString(Mid(PrintOut, f + 1), font, _
                                     Brushes.Black, rect1, printFormat)
        End If

        ' X is the number of characters that fit on this page, so f is the offset into PrintOut
        ' where the next page starts. On the first page the count includes the three leading line
        ' breaks, which are not in PrintOut.
        If currentPage = 1 Then X = X - 6
        f = f + X

        If f < PrintOut.Length Then
            e.HasMorePages = True
        Else
            e.HasMorePages = False
            ' f is a form field, not a local, so it must go back to 0 after the last page or the
            ' next print job starts mid-text.
            f = 0
        End If

    End Sub
    Private Function PrintConText(ByVal index As Integer) As String
        'Print out constituent data for one row
        Dim i As Integer
        Dim outString As String

        outString = "Sample ID: " & Spread.Rows(index - 1).Cells(0).Value & vbCrLf

        For i = 1 To 6
            outString = outString & " CON " & i & "   "
        Next
        outString = outString & vbCrLf
        For i = 1 To 6
            ' Decimals shrink as the value grows, so 2.5, 42 and 150 all print seven characters
            ' wide ("2.50000", "42.0000", "150.000") and stay under the nine-character headers.
            ' Digit grouping is off.
            If Val(Spread.Rows(index - 1).Cells(i).Value) < 10 Then
                outString = outString & FormatNumber(Val(Spread.Rows(index - 1).Cells(i).Value), 5, , , TriState.False) & "  "
            ElseIf Val(Spread.Rows(index - 1).Cells(i).Value) < 100 Then
                outString = outString & FormatNumber(Val(Spread.Rows(index - 1).Cells(i).Value), 4, , , TriState.False) & "  "
            Else
                outString = outString & FormatNumber(Val(Spread.Rows(index - 1).Cells(i).Value), 3, , , TriState.False) & "  "
            End If

        Next
        outString = outString & vbCrLf
        For i = 7 To 12
            ' CON 10 to CON 12 drop the leading space so every header stays nine characters.
            If i < 10 Then
                outString = outString & " CON " & i & "   "
            Else
                outString = outString & "CON " & i & "   "
            End If
        Next
        outString = outString & vbCrLf
        For i = 7 To 12
            If Val(Spread.Rows(index - 1).Cells(i).Value) < 10 Then
                outString = outString & FormatNumber(Val(Spread.Rows(index - 1).Cells(i).Value), 5, , , TriState.False) & "  "
            ElseIf Val(Spread.Rows(index - 1).Cells(i).Value) < 100 Then
                outString = outString & FormatNumber(Val(Spread.Rows(index - 1).Cells(i).Value), 4, , , TriState.False) & "  "
            Else
                outString = outString & FormatNumber(Val(Spread.Rows(index - 1).Cells(i).Value), 3, , , TriState.False) & "  "
            End If

        Next

        outString = outString & vbCrLf & vbCrLf
        PrintConText = outString

    End Function

    Public Sub Cut()
        Dim cell As DataGridViewCell
        Dim cond As TextBox

        Clipboard.Clear()
        PrintOut = ""

        Dim main As FormMain = Me.ParentForm
        If Spread.IsCurrentCellInEditMode = False Then


            Dim dObj As DataObject = Spread.GetClipboardContent
            Clipboard.SetDataObject(dObj)
            For Each cell In Spread.SelectedCells
                cell.Value = 0
            Next
            FileManager(FileIndex).Dirty = True

        Else
            cond = Spread.EditingControl
            If cond.SelectedText <> "" Then Clipboard.SetText(cond.SelectedText)
            cond.SelectedText = ""
        End If

        FormMain.EnableMenus("zcn", FileManager(FileIndex).Dirty, highlight)

    End Sub
    Public Sub Copy()
        Dim cond As TextBox

        Clipboard.Clear()
        PrintOut = ""
        Dim main As FormMain = Me.ParentForm
        If Spread.IsCurrentCellInEditMode = False Then


            Dim dObj As DataObject = Spread.GetClipboardContent
            Clipboard.SetDataObject(dObj)

        Else
            cond = Spread.EditingControl
            If cond.SelectedText <> "" Then Clipboard.SetText(cond.SelectedText)

        End If

        FormMain.EnableMenus("zcn", FileManager(FileIndex).Dirty, highlight)

    End Sub
    Public Sub Paste()

        Dim str As String
        Dim Lines() As String

        If Clipboard.ContainsText() Then

            ' Line breaks (CRLF, LF or CR) become CR, and one after the last line is dropped.
            str = Clipboard.GetText.Replace(vbCrLf, vbCr)
            str = str.Replace(vbLf, vbCr).TrimEnd(ControlChars.Cr)

            'See how many lines to paste
            Lines = str.Split(vbCr)

            'Now paste across the lines
            Dim line, i As Integer


            'Tricky part is deciding what to paste - if header format, add the row as constituent data
            'if line by line but not with column headers, add a constituent per time but to the currently selected column
            'if data pasted into a grid - if same as previous case ...

            line = 0

            ' Several pieces are treated as whole rows; PasteCon skips any piece without a tab.
            If UBound(Lines) > 0 Then 'Paste entire file
                For i = 0 To UBound(Lines)
                    PasteCon(Lines(i))
                Next i
            Else
                Dim subs() As String = Lines(0).Split(vbTab)

                ' A single line with tabs becomes a new row. A single value goes into the current
                ' cell, if there is one, as a number outside the ID column.
                If UBound(subs) > 0 Then
                    PasteCon(Lines(line))
                ElseIf Spread.CurrentCell IsNot Nothing Then
                    If Spread.CurrentCell.ColumnIndex > 0 Then
                        Spread.CurrentCell.Value = Val(Lines(0).Replace(",", ""))
                    Else
                        Spread.CurrentCell.Value = Lines(0)
                    End If
                    FileManager(FileIndex).Dirty = True

                End If

            End If
            FormMain.EnableMenus("zcn", FileManager(FileIndex).Dirty, highlight)
        End If


    End Sub
    Private Function PasteCon(ByVal con As String) As Boolean
        'Paste in a header

        PasteCon = False

        On Error GoTo PROC_ERR

        Dim index As Integer
        Dim hold() As String

        hold = con.Split(vbTab)

        ' A line is skipped when it has no tab, an empty ID, or an ID that is one control
        ' character.
        If UBound(hold) < 1 Or hold(0).Length = 0 Or (hold(0).Length = 1 And Asc(hold(0).Substring(0, 1)) < 32) Then Exit Function

        ' SaveTheFile ends every field with a tab, so a saved row splits into 14 entries and the
        ' last is empty. ReDim Preserve cuts that to 13 (ID plus CON 1-12), or pads a shorter row
        ' up to 13.
        If UBound(hold) <> 12 Then ReDim Preserve hold(12)

        'Hold has the header data
        Spread.RowCount = Spread.RowCount + 1
        Spread.CurrentCell = Spread(0, Spread.RowCount - 1)
        Spread.Rows(Spread.RowCount - 1).Cells(0).Value = TrimWhitespace(hold(0))

        ' A row copied from the grid holds its numbers as shown, with digit grouping.
        For index = 1 To 12
            Spread.Rows(Spread.RowCount - 1).Cells(index).Value = Val(TrimWhitespace(hold(index)).Replace(",", ""))
        Next index

        FileManager(FileIndex).Dirty = True
        PasteCon = True

        Exit Function


PROC_ERR:

    End Function
    Public Sub Search()
        Dim p, i As Integer

        If FormEnterID.ShowDialog = DialogResult.OK Then
            'Find row and return
            p = -1
            For i = 1 To Spread.RowCount
                ' After Exit For, i equals p, so the row below is the match. Compared as text: a cut
                ' ID cell holds the number 0.
                If CStr(Spread.Rows(i - 1).Cells(0).Value) = IDSearch Then
                    p = i
                    Exit For
                End If
            Next i

            If p > -1 Then
                ' Clearing the current cell lets the row selection show on its own.
                Spread.CurrentCell = Nothing
                Spread.Rows(i - 1).Selected = True
                Spread.FirstDisplayedScrollingRowIndex = i - 1
            Else
                MsgBox("Sample " + IDSearch + " is not present in the file.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Not found")
            End If
        End If


    End Sub

End Class
