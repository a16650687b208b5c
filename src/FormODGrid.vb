' Shows one optical-data document as an editable MDI grid and keeps it in step with the shared
' FileManager and SampleFiles tables. FileIndex picks the document, and its sIndex picks the
' sample file whose samples fill the rows, with one-based sample i in grid row i-1. SetupGrid must
' lay out the columns before UpdateData fills them by position: ID, one OD column per wavelength,
' the temperatures, 12 CON, 4 PRED and four position columns. Edits, deletes, cuts and pastes
' change SampleFiles directly, set the document's Dirty flag and refresh the chart view when one
' is open. The shared save, reduce and merge routines take the document index, highlight flag and
' dialog as arguments instead of reading this form's fields.
Imports System.IO

Public Class FormODGrid
    ''' <summary>
    ''' Index into FileManager; it must be set before the form loads, because Load and every handler
    ''' read the document through it.
    ''' </summary>
    Public FileIndex As Integer
    ''' <summary>
    ''' True while at least one whole row is selected; it is passed to EnableMenus to switch the row
    ''' commands.
    ''' </summary>
    Public highlight As Boolean
    ''' <summary>
    ''' Records whether the cell now being edited has already taken a decimal point, so the key
    ''' filter lets only one through; each finished edit clears it.
    ''' </summary>
    Private usedPoint As Boolean
    ''' <summary>
    ''' Index into SampleFiles, copied from the document's sIndex at load and used by every read and
    ''' write of sample data.
    ''' </summary>
    Private dPointer As Integer

    Private Sub FormODGrid_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' Sizes the child from the main form, e.g. a 1200 by 800 main form gives a 900 by 400
        ' grid.
        Width = Math.Floor(FormMain.Width * 0.75)
        Height = Math.Floor(FormMain.Height * 0.5)

        If FileManager(FileIndex).Name = "" Then
            ' Unnamed documents get a one-based title, so FileIndex 0 shows as "Document 1".
            Text = "Document " & (FileIndex + 1).ToString
        End If
        highlight = False
        MdiParent = FormMain
        MenuStrip1.Visible = False
        dPointer = FileManager(FileIndex).sIndex
        usedPoint = False
        ' Columns must exist before UpdateData writes cells by column index.
        SetupGrid()
        UpdateData()
        Dim showConvert As Boolean = False
        If showConvert Then ToolStripMenuItem2.Text = "Convert Raw Data"
        ' Marks that a grid view is open, so SaveTheFile knows to refresh this form after a save.
        FileManager(FileIndex).GridView = True
        Debug.WriteLine("FIle Index = " & FileIndex)
    End Sub

    Public Sub SetupGrid()
        Dim i As Integer
        Dim si As Integer
        Spread.RowCount = 1
        ' The count is ID plus wavelengths plus temperatures plus 12 CON, 4 PRED and 4 position
        ' columns, e.g. 10 wavelengths and 2 temperatures give 33 columns.
        If True Then Spread.ColumnCount = numWavelengths + numTemps + 12 + 4 + 1 + 4 Else Spread.ColumnCount = numWavelengths + numTemps + 12 + 4 + 1
        Spread.Columns(0).HeaderText = "ID"
        For i = 1 To numWavelengths
            Spread.Columns(i).HeaderText = Wavelength(i)
            Spread.Columns(i).DefaultCellStyle.Format = "F3"
            Spread.Columns(i).ReadOnly = True
        Next
        si = numWavelengths
        ' One temperature is labelled ambient; otherwise two columns, sample then ambient, are
        ' labelled.
        If numTemps = 1 Then
            Spread.Columns(si + 1).HeaderText = "AmbT"
            Spread.Columns(si + 1).DefaultCellStyle.Format = "F3"
            Spread.Columns(si + 1).ReadOnly = True
        Else
            Spread.Columns(si + 1).HeaderText = "SmpT"
            Spread.Columns(si + 2).HeaderText = "AmbT"
            Spread.Columns(si + 1).DefaultCellStyle.Format = "F3"
            Spread.Columns(si + 2).DefaultCellStyle.Format = "F3"
            Spread.Columns(si + 1).ReadOnly = True
            Spread.Columns(si + 2).ReadOnly = True
        End If
        ' si tracks the last column used so far, so each block starts right after the previous
        ' one.
        si = si + numTemps
        For i = 1 To 12
            Spread.Columns(i + si).HeaderText = "CON: " & i
            Spread.Columns(i + si).DefaultCellStyle.Format = "F2"
        Next
        si = si + 12
        ' Prediction columns are read-only; of the data columns, only the CON block is left
        ' editable.
        For i = 1 To 4
            Spread.Columns(i + si).HeaderText = "PRED: " & i
            Spread.Columns(i + si).DefaultCellStyle.Format = "F2"
            Spread.Columns(i + si).ReadOnly = True
        Next
        si = si + 4
        If True Then
            Spread.Columns(1 + si).HeaderText = "LAT"
            Spread.Columns(1 + si).ReadOnly = True
            Spread.Columns(2 + si).HeaderText = "N/S"
            Spread.Columns(2 + si).ReadOnly = True
            Spread.Columns(3 + si).HeaderText = "LON"
            Spread.Columns(3 + si).ReadOnly = True
            Spread.Columns(4 + si).HeaderText = "E/W"
            Spread.Columns(4 + si).ReadOnly = True
        End If
        Dim cellStyle As New DataGridViewCellStyle
        cellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        cellStyle.Font = New Font("Microsoft Sans Serif", 9, FontStyle.Bold)
        Spread.ColumnHeadersDefaultCellStyle = cellStyle
        Spread.RowHeadersDefaultCellStyle = cellStyle
        Spread.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.AutoSizeToDisplayedHeaders
        Spread.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        ' Keeps the ID column in view while scrolling across the many wavelength columns.
        Spread.Columns(0).Frozen = True
    End Sub

    Private Sub ClosingForm(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' No prompt while a chart view is still open, because that view keeps the document alive.
        If FileManager(FileIndex).Dirty And FileManager(FileIndex).PlotView = False Then
            If MsgBox("The document has been changed." & vbNewLine & vbNewLine & "Do you want to save the changes?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, Text) = MsgBoxResult.Yes Then
                SaveFile()
            End If
        End If
        FileManager(FileIndex).GridView = False
        ' The document entry is released only after its GridView flag is cleared.
        FileManagerClose(FileIndex)
        ' When only one MDI child is counted, the main menus go back to the no-document state.
        If FormMain.MdiChildren.Length = 1 Then
            Hide()
            FormMain.EnableMenus("", False, highlight)
        End If
    End Sub

    Public Sub SaveFile()
        SaveFile(FileIndex, highlight, SaveFileDialog)
    End Sub

    ''' <summary>
    ''' Saves document FileIndex for either view of it, grid or chart, asking for a path through the
    ''' view's dialog when unnamed.
    ''' </summary>
    Public Shared Sub SaveFile(ByVal FileIndex As Integer, ByVal highlight As Boolean, ByVal SaveFileDialog As SaveFileDialog)
        Dim tempName As String
        ' A name shorter than four characters, such as the empty name of a new document, is
        ' treated as unnamed, so the user is asked for a path.
        If Len(FileManager(FileIndex).Name) < 4 Then
            With SaveFileDialog
                .AddExtension = True
                .DefaultExt = "zod"
                .FileName = ""
                .Filter = "Optical Data Files (*.zod) | *.zod"
                .InitialDirectory = SaveDirectory
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    tempName = .FileName
                    tempName.Replace(".zod", ".tmp")
                    ' SaveDirectory must end with a separator because the temporary name is
                    ' appended to it directly.
                    If Not Directory.Exists(SaveDirectory) Then Directory.CreateDirectory(SaveDirectory)
                    ' SaveTheFile sets the document name before writing, so this temporary pass
                    ' briefly names the document after tmp.zod, and the second call then renames
                    ' it to the chosen file. The temporary pass skips the MRU list, directory
                    ' update and Dirty reset.
                    SaveTheFile(FileIndex, highlight, SaveDirectory & "tmp.zod", True)
                    'reset dirty flag if save is successful and not a temp
                    SaveTheFile(FileIndex, highlight, .FileName)
                End If
            End With
        Else
            'File has a name
            SaveTheFile(FileIndex, highlight, FileManager(FileIndex).Name)
        End If
    End Sub

    Public Sub SaveAs()
        SaveAs(FileIndex, highlight, SaveFileDialog)
    End Sub

    ''' <summary>
    ''' Unlike SaveFile, always asks for a path, even for a named document, then writes the same
    ''' temporary copy and final file.
    ''' </summary>
    Public Shared Sub SaveAs(ByVal FileIndex As Integer, ByVal highlight As Boolean, ByVal SaveFileDialog As SaveFileDialog)
        Dim tempName As String
        With SaveFileDialog
            .AddExtension = True
            .DefaultExt = "zod"
            .FileName = ""
            .Filter = "Optical Data Files (*.zod) | *.zod"
            .InitialDirectory = SaveDirectory
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                tempName = .FileName
                tempName.Replace(".zod", ".tmp")
                If Not Directory.Exists(SaveDirectory) Then Directory.CreateDirectory(SaveDirectory)
                SaveTheFile(FileIndex, highlight, SaveDirectory & "tmp.zod", True)
                'reset dirty flag if save is successful and not a temp
                SaveTheFile(FileIndex, highlight, .FileName)
            End If
        End With

    End Sub

    Public Sub SaveTheFile(ByVal fileName As String, Optional ByVal tempFile As Boolean = False)
        SaveTheFile(FileIndex, highlight, fileName, tempFile)
    End Sub

    ''' <summary>
    ''' Writes one tab-separated line per sample: ID, OD per wavelength, temperatures, 12 Con, 4
    ''' Pred and SampleTime. Position values are not written. The document name changes before
    ''' writing, temporary file or not. Serves the grid and the chart views of document FileIndex.
    ''' </summary>
    Public Shared Sub SaveTheFile(ByVal FileIndex As Integer, ByVal highlight As Boolean, ByVal fileName As String, Optional ByVal tempFile As Boolean = False)
        ' Works from the document index alone, so the sample file is looked up here rather than
        ' taken from a form field.
        Dim dPointer As Integer = FileManager(FileIndex).sIndex
        With FileManager(FileIndex)
            .Name = fileName
        End With
        Dim i, j As Integer
        ' False overwrites any existing file at that path.
        Dim output As New StreamWriter(fileName, False)
        Dim line As Object
        Dim oldName As String = fileName
        Debug.Write(fileName)
        ' Example line for two wavelengths and one temperature: ID, OD1, OD2, Temp1, Con1..Con12,
        ' Pred1..Pred4, SampleTime, all tab-separated. The last sample gets no trailing newline.
        For i = 1 To SampleFiles(dPointer).numSamples
            line = SampleFiles(dPointer).SampleArray(i).ID & vbTab
            For j = 1 To numWavelengths
                line = line & SampleFiles(dPointer).SampleArray(i).OD(j) & vbTab
            Next
            For j = 1 To numTemps
                line = line & SampleFiles(dPointer).SampleArray(i).Temp(j) & vbTab
            Next
            For j = 1 To 12
                line = line & SampleFiles(dPointer).SampleArray(i).Con(j) & vbTab
            Next
            For j = 1 To 4
                line = line & SampleFiles(dPointer).SampleArray(i).Pred(j) & vbTab
            Next
            line = line & SampleFiles(dPointer).SampleArray(i).SampleTime
            If i < SampleFiles(dPointer).numSamples Then line = line & vbNewLine

            output.Write(line)
        Next
        output.Close()
        If Not tempFile Then
            ' Only a real save updates the MRU list, the remembered directory and the Dirty flag.
            FormMain.SaveMRU(fileName)
            Dim fileParts() As String
            ' Drops the file name and keeps the trailing separator: "C:\data\run.zod" gives
            ' "C:\data\". A name with no separator gives an empty directory.
            fileParts = fileName.Split(IO.Path.DirectorySeparatorChar)
            fileName = ""
            For i = 0 To UBound(fileParts) - 1
                fileName = fileName & fileParts(i) & IO.Path.DirectorySeparatorChar
            Next
            SaveDirectory = fileName
            ' The directory is written under the current user's registry hive, so the next dialog
            ' opens there.
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Veldevex\ZX-101RZRZ", "SaveDirectory", SaveDirectory)

            ' The views' UpdateData titles them with the new name.
            If FileManager(FileIndex).GridView Then FormMain.UpdateODGrid(FileIndex)
            ' Clearing Dirty after the grid refresh and before the chart refresh means only the
            ' chart sees the cleared flag.
            FileManager(FileIndex).Dirty = False
            If FileManager(FileIndex).PlotView Then FormMain.UpdateODChart(FileIndex)
            FormMain.EnableMenus("zod", False, highlight)
        End If
    End Sub

    Public Sub UpdateData()
        Dim i, j As Integer
        ' A named document is titled with its full path, which is how a save retitles an open
        ' grid.
        If FileManager(FileIndex).Name <> "" Then
            Text = FileManager(FileIndex).Name
        End If
        ' Setting RowCount to the sample count drops surplus rows, and zero samples leave an empty
        ' grid.
        Spread.RowCount = SampleFiles(dPointer).numSamples
        For i = 1 To SampleFiles(dPointer).numSamples
            Spread.Rows(i - 1).Cells(0).Value = SampleFiles(dPointer).SampleArray(i).ID
            For j = 1 To numWavelengths
                Spread.Rows(i - 1).Cells(j).Value = SampleFiles(dPointer).SampleArray(i).OD(j)
            Next
            For j = 1 To numTemps
                Spread.Rows(i - 1).Cells(numWavelengths + j).Value = SampleFiles(dPointer).SampleArray(i).Temp(j)
            Next
            For j = 1 To 12
                Spread.Rows(i - 1).Cells(j + numWavelengths + numTemps).Value = SampleFiles(dPointer).SampleArray(i).Con(j)
            Next j
            For j = 1 To 4
                Spread.Rows(i - 1).Cells(j + numWavelengths + numTemps + 12).Value = SampleFiles(dPointer).SampleArray(i).Pred(j)
            Next
            If True Then
                ' Position cells start four columns after the last PRED column. Latitude and
                ' longitude are shown as strings made by the conversion helpers.
                Spread.Rows(i - 1).Cells(5 + numWavelengths + numTemps + 12).Value = ConvertLat2String(SampleFiles(dPointer).SampleArray(i).Lat)
                Spread.Rows(i - 1).Cells(6 + numWavelengths + numTemps + 12).Value = SampleFiles(dPointer).SampleArray(i).NS
                Spread.Rows(i - 1).Cells(7 + numWavelengths + numTemps + 12).Value = ConvertLon2String(SampleFiles(dPointer).SampleArray(i).Lon)
                Spread.Rows(i - 1).Cells(8 + numWavelengths + numTemps + 12).Value = SampleFiles(dPointer).SampleArray(i).EW
            End If

        Next
    End Sub

    Private Sub Spread_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Spread.CellEndEdit
        ' Only ID and CON columns are editable. Column 0 is the ID, and any higher column is
        ' mapped into the CON block, e.g. with 10 wavelengths and 2 temperatures, column 13
        ' becomes Con(1).
        If Spread.CurrentCell.ColumnIndex > 1 Then
            ' Val keeps the leading number of the text, and text with no leading number becomes 0.
            ' The cell is rewritten with that number so the grid and the sample agree.
            Spread.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = Val(Spread.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
            SampleFiles(dPointer).SampleArray(e.RowIndex + 1).Con(e.ColumnIndex - (numWavelengths + numTemps)) = Val(Spread.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
        Else
            SampleFiles(dPointer).SampleArray(e.RowIndex + 1).ID = CStr(Spread.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
        End If
        ' Lets the next edit take a decimal point again.
        usedPoint = False
        FileManager(FileIndex).Dirty = True
        If FileManager(FileIndex).PlotView Then FormMain.UpdateODChart(FileIndex)
    End Sub


    Private Sub Spread_EditingControlShowing(sender As Object, e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles Spread.EditingControlShowing
        Dim txt As TextBox
        txt = CType(e.Control, TextBox)
        ' The editing TextBox is reused from cell to cell, so the handler is removed before it is
        ' added; without this, each edit would stack another handler.
        RemoveHandler txt.KeyPress, AddressOf txtEdit_Keypress
        AddHandler txt.KeyPress, AddressOf txtEdit_Keypress
    End Sub

    Private Sub txtEdit_Keypress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim txt As TextBox
        ' The filter applies only past column 1, so the ID column accepts any text.
        If Spread.CurrentCell.ColumnIndex > 1 Then
            ' And binds tighter than Or here, so digits and backspace always pass, and a point
            ' passes only if none was typed in this edit yet.
            If IsNumeric(e.KeyChar.ToString) Or e.KeyChar = Chr(8) Or e.KeyChar = "." And Not usedPoint Then
                e.Handled = False
                If e.KeyChar = "." Then usedPoint = True
            Else
                e.Handled = True
                ' Minus is never typed directly; it toggles the sign instead. A selection longer
                ' than one character is replaced by "-", an existing "-" is removed, and otherwise
                ' one is put in front.
                If e.KeyChar = "-" Then
                    txt = CType(Spread.EditingControl, TextBox)
                    If txt.SelectionLength > 1 Then
                        txt.Text = "-"
                    ElseIf InStr(txt.Text, "-") Then
                        txt.Text = txt.Text.Replace("-", "")
                    Else
                        txt.Text = "-" & txt.Text
                    End If
                    ' Moves the caret to the end after the text is replaced.
                    txt.SelectionStart = txt.Text.Length
                End If
            End If
        End If
    End Sub

    Private Sub FormActivated(sender As Object, e As System.EventArgs) Handles MyBase.Activated
        UpdateODMenus()
    End Sub

    ''' <summary>
    ''' Cut, Copy and Delete act on the selected rows, so a row selection turns them on.
    ''' </summary>
    Private Sub Spread_SelectionChanged(sender As Object, e As System.EventArgs) Handles Spread.SelectionChanged
        highlight = Spread.SelectedRows.Count > 0
        ' Only the active child updates the shared main menus, so a background grid does not
        ' overwrite another window's menu state.
        If FormMain.ActiveMdiChild Is Me Then UpdateODMenus()
    End Sub

    Public Sub UpdateODMenus()
        FormMain.EnableMenus("zod", FileManager(FileIndex).Dirty, highlight)

        ' isCollecting holds the sample file being collected into, and -1 when none, so Collect
        ' stays off while any collection runs.
        If isCollecting > -1 Then
            CollectToolStripMenuItem.Enabled = False
        Else
            CollectToolStripMenuItem.Enabled = True
        End If
        ' Plot view is offered only while no chart of this document is open.
        If FileManager(FileIndex).PlotView Then
            PlotViewToolStripMenuItem.Enabled = False
        Else
            PlotViewToolStripMenuItem.Enabled = True
        End If
    End Sub

    Public Sub Search()
        Dim foundRow As Integer
        If FormEnterID.ShowDialog = Windows.Forms.DialogResult.OK Then
            foundRow = IsSampleInFile(IDSearch, dPointer)
            ' IsSampleInFile gives a one-based sample position, and a value of 0 or less means not
            ' found. The match becomes the only selected row and is scrolled to the top.
            If foundRow > 0 Then
                Spread.ClearSelection()
                Spread.Rows(foundRow - 1).Selected = True
                Spread.FirstDisplayedScrollingRowIndex = foundRow - 1
            Else
                MsgBox("Sample " & IDSearch & " is not present in the file.", MsgBoxStyle.Information, "Not found")
            End If
        End If
    End Sub

    Public Sub MassDelete()
        ' Starts an empty list and tells the ID dialog which sample file to check; the dialog
        ' fills IDList from index 1.
        ReDim IDList(0)
        IDListPointer = dPointer
        If FormEnterSampleIDs.ShowDialog = Windows.Forms.DialogResult.OK Then
            If MsgBox("Delete selected samples?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Confirm") = MsgBoxResult.No Then Exit Sub
        Else
            Exit Sub
        End If
        IDListSort()
        For i As Integer = 1 To UBound(IDList)
            ' The offset treats entries as ascending sample positions, since each earlier deletion
            ' moves later samples down by one. For example, {3,5,9} deletes positions 3, 4 and 7.
            DeleteSample(dPointer, IDList(i) - (i - 1))
        Next
        If UBound(IDList) > 0 Then
            FileManager(FileIndex).Dirty = True
            If FileManager(FileIndex).PlotView Then FormMain.UpdateODChart(FileIndex)
        End If
        UpdateData()
    End Sub

    Public Sub Delete()
        ' In edit mode, only the selected text in the cell is removed; the sample array changes
        ' when the edit ends.
        If Spread.IsCurrentCellInEditMode Then
            With CType(Spread.EditingControl, TextBox)
                .SelectedText = ""
                FileManager(FileIndex).Dirty = True
            End With
        Else
            If MsgBox("Delete all selected samples?", MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.No Then
                Exit Sub
            End If
            ' Walks from the last sample down, so each deletion shifts only samples already
            ' visited, and grid row i-1 still matches sample i.
            For i As Integer = SampleFiles(dPointer).numSamples To 1 Step -1
                If Spread.Rows(i - 1).Selected Then
                    DeleteSample(dPointer, i)
                    FileManager(FileIndex).Dirty = True
                End If
            Next
            If FileManager(FileIndex).PlotView Then FormMain.UpdateODChart(FileIndex)
            UpdateData()
        End If
    End Sub

    Public Sub Cut()
        Dim txt As TextBox
        If Spread.IsCurrentCellInEditMode Then
            txt = CType(Spread.EditingControl, TextBox)
            ' The guard avoids calling SetText with an empty string, which the clipboard rejects.
            If txt.SelectedText <> "" Then Clipboard.SetText(txt.SelectedText)
            txt.SelectedText = ""
            FileManager(FileIndex).Dirty = True
        Else
            If MsgBox("This operation will remove the selectd samples from the file. Do you still wish to continue?", MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.No Then Exit Sub
            Dim data As String = ""
            ' Like Delete, this walks backwards. Each sample's text is put in front of the text
            ' collected so far, so the clipboard lists the samples in file order.
            For i As Integer = SampleFiles(dPointer).numSamples To 1 Step -1
                If Spread.Rows(i - 1).Selected Then
                    If data = "" Then
                        data = SampleToString(dPointer, i)
                    Else
                        data = SampleToString(dPointer, i) & vbNewLine & data
                    End If
                    DeleteSample(dPointer, i)
                End If
            Next
            If data <> "" Then
                Clipboard.Clear()
                Clipboard.SetText(data)
                If FileManager(FileIndex).PlotView Then FormMain.UpdateODChart(FileIndex)
                FileManager(FileIndex).Dirty = True
            End If
            UpdateData()
        End If
    End Sub

    Public Sub Copy()
        Dim txt As TextBox
        ' The clipboard is cleared first, so copying with nothing selected leaves it empty.
        Clipboard.Clear()
        Dim fm As FormMain = CType(Me.ParentForm, FormMain)

        If Spread.IsCurrentCellInEditMode Then
            txt = CType(Spread.EditingControl, TextBox)
            If txt.SelectedText <> "" Then Clipboard.SetText(txt.SelectedText)
        Else
            Dim data As String = ""
            For i As Integer = SampleFiles(dPointer).numSamples To 1 Step -1
                If Spread.Rows(i - 1).Selected Then
                    If data = "" Then
                        data = SampleToString(dPointer, i)
                    Else
                        data = SampleToString(dPointer, i) & vbNewLine & data
                    End If
                End If
            Next
            If data <> "" Then
                Clipboard.Clear()
                Clipboard.SetText(data)
            End If
        End If
        ' The grid is rebuilt from SampleFiles even though Copy changes no data.
        UpdateData()
    End Sub

    Public Sub Paste()
        Me.Cursor = Cursors.WaitCursor
        If Clipboard.ContainsText Then
            ' PasteSamples returns True when it changed the sample file, and only then is the
            ' document marked changed. The chart and grid are refreshed either way.
            If PasteSamples(Clipboard.GetText, dPointer) Then FileManager(FileIndex).Dirty = True
        End If
        If FileManager(FileIndex).PlotView Then FormMain.UpdateODChart(FileIndex)
        UpdateData()
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub CollectToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles CollectToolStripMenuItem.Click
        ' isCollecting takes the sample file index, not the document index, and the collect window
        ' opens without blocking.
        FormMain.SetCollectingDocs(FileIndex)
        isCollecting = dPointer
        CollectToolStripMenuItem.Enabled = False
        FormCollect.Show()
    End Sub

    Private Sub PlotViewToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles PlotViewToolStripMenuItem.Click
        FormMain.PlotView(FileIndex)
    End Sub

    Private Sub PredictToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles PredictToolStripMenuItem.Click
        ' The prediction setup reads the document index from predPointer.
        predPointer = FileIndex
        FormPredictionSetup.ShowDialog()
    End Sub

    Private Sub ReduceToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles ReduceToolStripMenuItem.Click
        Reduce(FileIndex, highlight, SaveFileDialog, Text)
    End Sub

    ''' <summary>
    ''' Starts the reduction of document FileIndex for either view of it, grid or chart.
    ''' </summary>
    Friend Shared Sub Reduce(ByVal FileIndex As Integer, ByVal highlight As Boolean, ByVal SaveFileDialog As SaveFileDialog, ByVal Text As String)
        If FileManager(FileIndex).Dirty Then
            If MsgBox("File must be saved before reduction." & vbNewLine & vbNewLine & "Do you wish to save it now?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Text) = MsgBoxResult.Yes Then
                SaveFile(FileIndex, highlight, SaveFileDialog)
                If FileManager(FileIndex).Dirty Then Exit Sub
            Else
                Exit Sub
            End If
        End If
        mlrPointer = FileIndex
        mlrCancelled = False
        FormMLRSetup.ShowDialog()
    End Sub

    Private Sub ToolStripMenuItem2_Click(sender As Object, e As System.EventArgs) Handles ToolStripMenuItem2.Click
        ' Marks the document changed only when the download reports success.
        If DownloadSavedSamples(dPointer) Then FileManager(FileIndex).Dirty = True
    End Sub

    Private Sub MergeConstituentsToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles MergeConstituentsToolStripMenuItem.Click
        Merge()
    End Sub

    Public Sub Print()
        ' The chart view holds the one print routine of an OD document; a chart made only to
        ' print is never shown.
        Dim FormODChart As New FormODChart
        ' FileIndex must be set before UpdateData, which reads the document through it.
        FormODChart.FileIndex = FileIndex
        FormODChart.UpdateData()
        FormODChart.Print()
    End Sub

    Private Sub Merge()
        ' The document is saved only when a merge actually happened.
        If Merge(FileIndex, OpenFileDialog) Then SaveFile()
    End Sub

    ''' <summary>
    ''' Merges a constituent file into document FileIndex for either view of it, and returns True
    ''' when it did, for the view to save the document.
    ''' </summary>
    Friend Shared Function Merge(ByVal FileIndex As Integer, ByVal OpenFileDialog As OpenFileDialog) As Boolean
        Dim dPointer As Integer = FileManager(FileIndex).sIndex
        With OpenFileDialog
            .AddExtension = True
            .FileName = ""
            .Filter = "Constituent Files (*.zcn)|*.zcn"
            .FilterIndex = 1
            .InitialDirectory = SaveDirectory
            .Multiselect = False
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                ' OpenConFile returns the number of constituents loaded into mergeCons, and zero
                ' ends the merge with no save.
                numMergeCons = OpenConFile(.FileName, mergeCons)
                If numMergeCons = 0 Then Return False
                mergeConFile = .FileName
                ' The merge progress dialog works from these shared values: the file path, its
                ' constituents and the target sample file.
                conPointer = dPointer
                FormMergeProgress.ShowDialog()
                ' The document's views are refreshed through the sample-file index once the modal
                ' merge finishes.
                FormMain.UpdateODFiles(dPointer)
                Return True
            End If
        End With
        Return False
    End Function
End Class
