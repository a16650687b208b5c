''' <summary>
''' This MDI document holds up to 500 samples (ID, Lab, Pred) and offers statistics, chart, file,
''' print and clipboard commands.
''' </summary>
Public Class FormStats
    Public FileIndex As Integer
    Public highlight As Boolean
    Private usedPoint As Boolean
    Private maxID As Integer
    Private maxRow As Integer
    ''' <summary>
    ''' These are 1-based sample arrays rebuilt by UpdateView.
    ''' </summary>
    Private x() As Double
    Private y() As Double
    Private id() As String
    ''' <summary>
    ''' These flags, per column (1 ID, 2 Lab, 3 Pred) and grid row 1 to 500, mark cells that hold a
    ''' value. Index 0 in both dimensions is unused. Only flagged cells reach UpdateView.
    ''' </summary>
    Private a(3, 500) As Boolean
    Private Focussed As Integer
    Private pStats As Stats
    Private pCol As Integer
    Private pRow As Integer
    Private PrintOut As String
    Private CurrentPage As Integer
    ''' <summary>
    ''' These hold the samples marked as off in the last chart redraw, 1-based, in the order of
    ''' their Series2 points.
    ''' </summary>
    Private RResults() As Double
    Private RLab() As Double
    Private RID() As String
    Private numBad As Integer

    Private Sub FormStats_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        'Width
        Me.Width = Math.Floor(FormMain.Width * 0.75)
        Me.Height = Math.Floor(FormMain.Height * 0.5)

        ' An unnamed document is titled by its 1-based position in FileManager.
        If FileManager(FileIndex).Name = "" Then
            Me.Text = "Document " & (FileIndex + 1).ToString
        End If

        highlight = False

        'Setup dataview
        Spread.RowCount = 500

        'Loop through the spread and set the "Used" column to false.  since the worksheet
        ' graphic we have chosen doesn't have the left header to denote rows, we construct
        ' it here to put numbers 1-500 as the rowheaders.
        For m As Integer = 1 To 500
            ' Str leaves a leading space for positive numbers, so the headers read " 1", " 2" and
            ' so on.
            Spread.Rows.Item(m - 1).HeaderCell.Value = Str(m)
            Spread.Rows.Item(m - 1).Resizable = DataGridViewTriState.False
            a(1, m) = False
            a(2, m) = False
            a(3, m) = False
        Next

        ' This replaces the designer's "Pred" header on the prediction column.
        Spread.Columns(2).HeaderText = "Veldevex"

        'Set the titles of the chart
        Chart.Titles("Title1").Text = "Veldevex"
        Chart.Titles("Title1").Visible = False
        Chart.Titles("Title2").Visible = False

        'Define basic style for grid
        Dim dgvStyle As New DataGridViewCellStyle
        dgvStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgvStyle.Font = New Font("Microsoft Sans Serif", 9, FontStyle.Bold)

        Spread.ColumnHeadersDefaultCellStyle = dgvStyle
        Spread.RowHeadersDefaultCellStyle = dgvStyle

        Spread.RowHeadersWidth = 80
        Spread.Columns(0).Width = 80
        Spread.Columns(1).Width = 80
        Spread.Columns(2).Width = 80

        Spread.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize

        ' Copied text carries no headers, so Paste can put it back cell for cell.
        Spread.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithoutHeaderText

        'x and y is the data array that stores all of the the information passed into the model
        ReDim x(500)
        ReDim y(500)
        ReDim id(500)
        maxRow = 0

        'Updateview will load any data into stats
        UpdateView()

        Me.DoubleBuffered = True
        Me.Width = Math.Floor(FormMain.Width * 0.75)
        Me.Height = Math.Floor(FormMain.Height * 0.5)
    End Sub

    Private Sub FormActivated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Activation refreshes the shared menus, so they follow whichever document window is in
        ' front.
        UpdateMenus()
    End Sub

    Private Sub UpdateMenus()
        'This Routine calls the menu update in FormMain.
        'It gets called in multiple places to ensure the current menu reflects the status of the window/analyzer/processor/data file.
        FormMain.EnableMenus("zst", FileManager(FileIndex).Dirty, highlight)
    End Sub

    ''' <summary>
    ''' This reads one ID, Lab and Pred per tab-separated line into the grid. Any failure shows a
    ''' format error and closes the form.
    ''' </summary>
    Public Sub Open(ByVal fileName As String)
        'The open file command
        'FileName(string) is the file name to be opened.

        Dim line As String
        Dim str() As String
        Dim inputReader As IO.StreamReader
        Dim lineCount As Integer

        If Not System.IO.File.Exists(fileName) Then
            Me.Hide()
            MsgBox("File not found.", 16, "Error")
            Me.Close()
            Exit Sub
        End If

        On Error GoTo bad_file

        str = fileName.Split(IO.Path.DirectorySeparatorChar)
        Me.Text = str(UBound(str))

        'Open requested file
        inputReader = New System.IO.StreamReader(fileName)

        'Get filename/program name
        line = inputReader.ReadLine()

        ' The first line is data, not a header; the loop splits it again.
        str = line.Split(Chr(9))

        lineCount = 0
        ' A first line with fewer than two tab fields goes straight to bad_file. A line with fewer
        ' than three fields, or a 501st line, raises an error that On Error also sends there.
        If UBound(str) >= 1 Then
            While line IsNot Nothing
                str = line.Split(Chr(9))

                'Update the data grid and load the x/y values into arrays.
                If str(0).Length > 0 Then
                    ' Flags are set only for non-empty fields, so blank cells stay out of the
                    ' statistics. maxRow ends at the last line with any content.
                    a(1, lineCount + 1) = True
                    Spread.Rows(lineCount).Cells(0).Value = str(0)

                    maxRow = lineCount + 1
                End If
                If str(1).Length > 0 Then
                    ' Val reads only a period as the decimal separator, so this turns "1,25" into
                    ' 1.25 instead of 1.
                    str(1) = str(1).Replace(",", ".")
                    a(2, lineCount + 1) = True
                    Spread.Rows(lineCount).Cells(1).Value = Val(str(1))
                    maxRow = lineCount + 1
                End If

                If str(2).Length > 0 Then
                    str(2) = str(2).Replace(",", ".")
                    a(3, lineCount + 1) = True
                    Spread.Rows(lineCount).Cells(2).Value = Val(str(2))
                    maxRow = lineCount + 1
                End If

                lineCount = lineCount + 1

                line = inputReader.ReadLine()
            End While
            inputReader.Close()

            'Display the data in the spreadview and stats.
            UpdateView()
            ' Filling cells in code raises no CellEndEdit, so the document starts unchanged.
            FileManager(FileIndex).Dirty = False
            Exit Sub
        End If

bad_file:
        If inputReader IsNot Nothing Then inputReader.Close()
        Me.Hide()
        MsgBox("File format is incorrect.", 48, "Read Error.")
        Me.Close()
    End Sub

    Private Sub AskToSave(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'This ensures that if when closing a file, if it has changes, prompt to save them, while
        'the grid still holds its values (at FormClosed its controls may be gone).

        If FileManager(FileIndex).Dirty Then
            If MsgBox("The document has been changed." & vbCrLf & vbCrLf & "Do you want to save the changes?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, Me.Text) = MsgBoxResult.Yes Then
                SaveFile()
            End If
        End If
    End Sub

    Private Sub ClosingForm(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' This form still counts among the MDI children here, so a count of 1 means the last
        ' document is closing.
        If FormMain.MdiChildren.Length = 1 Then
            Me.Hide()
            FormMain.EnableMenus("", False, highlight)
        End If
    End Sub

    Public Sub SaveFile()
        'If the file does not have a name, then save as is called, else save using the current name
        If Len(FileManager(FileIndex).Name) < 4 Then
            With SaveFileDialog
                .AddExtension = True
                .DefaultExt = "zst"
                .FileName = ""
                .Filter = "Constituent Data (*.zst) | *.zst"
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
        With SaveFileDialog
            'SaveAs will present a filename request dialog and then calls the file saving routine
            .AddExtension = True
            .DefaultExt = "zst"
            .FileName = ""
            .Filter = "Constituent Data (*.zst) | *.zst"
            .InitialDirectory = SaveDirectory
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                SaveTheFile(.FileName)
            End If
        End With
    End Sub

    ''' <summary>
    ''' This writes the grid as tab-separated lines, then records the file in the MRU list and
    ''' stores its folder as the save directory.
    ''' </summary>
    Public Sub SaveTheFile(ByVal fileName As String)
        'The save file Command
        'FileName(String) = file name to be used.

        Dim str As String
        Dim OutputWriter As IO.StreamWriter
        OutputWriter = New IO.StreamWriter(fileName, False)

        'print each row of the spread to the file
        For l As Integer = 1 To Spread.RowCount
            ' All 500 rows are written. Empty cells give empty fields, which Open skips.
            str = Spread.Rows.Item(l - 1).Cells(0).Value & Chr(9) & Spread.Rows.Item(l - 1).Cells(1).Value & Chr(9) & Spread.Rows.Item(l - 1).Cells(2).Value & vbNewLine
            OutputWriter.Write(str)
        Next

        OutputWriter.Close()
        FileManager(FileIndex).Name = fileName

        'Add the latest to the FormMain.MRU list.
        FormMain.SaveMRU(fileName)

        'Set the save directory
        Dim Str1() As String
        ' The save directory keeps everything up to and including the last separator of the path.
        Str1 = fileName.Split(IO.Path.DirectorySeparatorChar)

        fileName = ""
        For l As Integer = 0 To UBound(Str1) - 1
            fileName = fileName & Str1(l) & IO.Path.DirectorySeparatorChar
        Next

        SaveDirectory = fileName

        'Save the save directory to the registry
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Veldevex\ZX-101RZRZ", "SaveDirectory", SaveDirectory)

        'Change the forms text to the filename, with no dirty flag.
        Me.Text = FileManager(FileIndex).Name
        FileManager(FileIndex).Dirty = False
        FormMain.EnableMenus("zst", False, highlight)
    End Sub

    Private Sub Spread_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Spread.CellEndEdit
        'if the cell is deleted, disable the cell from being used in the array. Compared as text:
        'under Mono an edited number cell holds a Double, which cannot be compared with "".
        If CStr(Spread.Rows.Item(e.RowIndex).Cells(e.ColumnIndex).Value) = CStr(Spread.Rows.Item(e.RowIndex).Cells(e.ColumnIndex).Style.NullValue) Then
            a(e.ColumnIndex + 1, e.RowIndex + 1) = False
        Else
            'if there is a number in the cell, and the cell is not the ID cell, strip the text
            'out leaving nothing but the unsigned double number, then put back into the cell
            If Spread.CurrentCell.ColumnIndex > 0 Then
                ' Val keeps only the leading number, so "12abc" is stored as 12, and text with no
                ' leading digits as 0.
                Spread.Rows.Item(e.RowIndex).Cells(e.ColumnIndex).Value = Val(Spread.Rows.Item(e.RowIndex).Cells(e.ColumnIndex).Value)
            End If
            a(e.ColumnIndex + 1, e.RowIndex + 1) = True
        End If

        usedPoint = False
        FileManager(FileIndex).Dirty = True

        FormMain.EnableMenus("zst", True, highlight)

        ' maxRow only grows; UpdateView scans rows 1 to maxRow.
        If (e.RowIndex + 1) > maxRow Then maxRow = e.RowIndex + 1
        UpdateView()
    End Sub

    Private Sub Spread_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles Spread.EditingControlShowing
        'Setup the special key presses for the box
        Dim txt As TextBox = DirectCast(e.Control, TextBox)
        ' The grid reuses its editing TextBox, so the handler is removed first to keep it from
        ' being attached once per edit.
        RemoveHandler txt.KeyPress, AddressOf txtEdit_Keypress
        AddHandler txt.KeyPress, AddressOf txtEdit_Keypress
    End Sub

    Private Sub txtEdit_Keypress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        'Limit the inputs for numbers not IDs, and only allow numbers, backspace and .
        If Spread.CurrentCell.ColumnIndex > 0 Then
            If IsNumeric(e.KeyChar.ToString) Or e.KeyChar = ChrW(Keys.Back) Or e.KeyChar = "."c Or (e.KeyChar = "." And usedPoint = False) Then
                e.Handled = False

                If e.KeyChar = "." Then
                    usedPoint = True
                End If
            Else
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub UpdateView()
        'Update the statistical values and the chart
        Dim l As Integer
        Dim cnt As Integer
        cnt = 1

        ReDim x(500)
        ReDim y(500)
        ReDim id(500)
        maxID = 0

        'Assign datagrid to stats program
        For l = 1 To maxRow
            ' A row enters the statistics only when its ID, Lab and Pred flags are all set.
            ' Incomplete rows are skipped without leaving a gap: if rows 1 and 3 are complete and
            ' row 2 lacks Pred, they become samples 1 and 2.
            If a(1, l) Then
                id(cnt) = Spread.Rows(l - 1).Cells(0).Value.ToString
                ' maxID is measured before the Lab and Pred checks, so IDs of rows left out still
                ' widen the ID column of the table.
                If id(cnt).Length > maxID Then maxID = id(cnt).Length
                If a(2, l) Then
                    ' x holds the Lab column and y holds the Pred column.
                    x(cnt) = Val(Spread.Rows(l - 1).Cells(1).Value)
                    If a(3, l) Then
                        y(cnt) = Val(Spread.Rows(l - 1).Cells(2).Value)
                        cnt = cnt + 1
                    End If
                End If
            End If
        Next

        pStats.Number = cnt - 1

        ' Index 0 stays unused and samples fill 1 to Number; with no samples only element 0
        ' remains.
        ReDim Preserve x(pStats.Number)
        ReDim Preserve y(pStats.Number)
        ReDim Preserve id(pStats.Number)

        Debug.WriteLine("Analyzing Data")
        Analyze(x, y, pStats)

        Debug.WriteLine("Updating Stats")
        UpdateStats()

        ' With zero samples the chart is not redrawn and keeps what it showed before.
        If pStats.Number > 0 Then
            UpdateChart()
        End If

    End Sub

    Public Sub UpdateStats()
        'Put together the statistical information
        Dim str As String
        str = ""

        str = str & "Samples Used      :  " & pStats.Number & vbCrLf & vbCrLf
        str = str & "Standard Error of Prediction (SEP):" & vbCrLf
        ' txtStats uses Courier New so these padded columns line up. A value longer than 7
        ' characters pushes the rest of its line right.
        str = str & "SEP with no       :" & Format(pStats.Erms, "##0.000").ToString.PadLeft(7) & vbCrLf
        str = str & "  Adjustments" & vbCrLf
        str = str & "SEP After Bias    :" & Format(pStats.Ebias, "##0.000").ToString.PadLeft(7) & vbCrLf
        str = str & "  Only Adjustment" & vbCrLf
        str = str & "SEP After Slope & :" & Format(pStats.Eslopebias, "##0.000").ToString.PadLeft(7) & vbCrLf
        str = str & "  Bias Adjustment" & vbCrLf & vbCrLf
        str = str & "Correlation       :" & Format(pStats.Correlation, "##0.000").ToString.PadLeft(7) & vbCrLf & vbCrLf
        If pStats.Number > 2 Then
            ' And binds tighter than Or. A slope above 1.1 qualifies with any count over 2, while
            ' a slope below 0.9 also needs more than 4 samples.
            If pStats.Slope > 1.1 Or pStats.Slope < 0.9 And pStats.Number > 4 Then
                ' Outside 0.5 to 2 the advice becomes a warning. A slope of 2.3 or 0.4 warns,
                ' while 1.3 recommends a slope and bias adjustment.
                If pStats.Slope > 2# Or pStats.Slope < 0.5 Then
                    str = str & "-- WARNING --" & vbCrLf
                    str = str & "The slope adjustment is very" & vbCrLf
                    str = str & "large.  Please contact Veldevex" & vbCrLf
                    str = str & "before making an adjustment." & vbCrLf
                Else
                    str = str & "* Veldevex recommends that a slope" & vbCrLf
                    str = str & "*  and bias adjustment be made." & vbCrLf
                End If
            Else
                ' Bias-only advice needs a bias magnitude above 0.15; exactly 0.15 still gives no
                ' adjustment.
                If pStats.Bias > 0.15 Or pStats.Bias < -0.15 Then
                    str = str & "* Veldevex recommends that only" & vbCrLf
                    str = str & "*  a bias adjustment be made." & vbCrLf
                Else
                    str = str & "* Veldevex recommends that no" & vbCrLf
                    str = str & "*  adjustments be made." & vbCrLf
                End If
            End If
        Else
            str = str & "* Veldevex recommends that no" & vbCrLf
            str = str & "*  adjustments be made." & vbCrLf
        End If

        str = str & vbCrLf

        str = str & "Slope             :" & Format(pStats.Slope, "##0.000").ToString.PadLeft(7) & vbCrLf
        str = str & "Slope Bias        :" & Format(pStats.SlopeBias, "##0.000").ToString.PadLeft(7) & vbCrLf
        str = str & "Bias (No slope)   :" & Format(pStats.Bias, "##0.000").ToString.PadLeft(7) & vbCrLf & vbCrLf

        str = str & "Lab Values" + Chr(9) + Chr(9) + Chr(9) + " " & vbCrLf
        str = str & "  Mean            :" & Format(pStats.Xmean, "##0.000").ToString.PadLeft(7) & vbCrLf
        str = str & "  Min             :" & Format(pStats.Xmin, "##0.000").ToString.PadLeft(7) & vbCrLf
        str = str & "  Max             :" & Format(pStats.Xmax, "##0.000").ToString.PadLeft(7) & vbCrLf
        str = str & "  Range           :" & Format(pStats.Xmax - pStats.Xmin, "##0.000").ToString.PadLeft(7) & vbCrLf
        str = str & "  Stan. Deviation :" & Format(pStats.Xdev, "##0.000").ToString.PadLeft(7) & vbCrLf & vbCrLf

        str = str & "Veldevex Values      " & vbCrLf
        str = str & "  Mean            :" & Format(pStats.Ymean, "##0.000").ToString.PadLeft(7) & vbCrLf
        str = str & "  Min             :" & Format(pStats.Ymin, "##0.000").ToString.PadLeft(7) & vbCrLf
        str = str & "  Max             :" & Format(pStats.Ymax, "##0.000").ToString.PadLeft(7) & vbCrLf
        str = str & "  Range           :" & Format(pStats.Ymax - pStats.Ymin, "##0.000").ToString.PadLeft(7) & vbCrLf
        str = str & "  Stan. Deviation :" & Format(pStats.Ydev, "##0.000").ToString.PadLeft(7) & vbCrLf & vbCrLf & vbCrLf

        If pStats.Number > 0 Then
            str = str & "ID"
            ' Header and rows both give the ID column maxID + 3 characters. The header is "ID"
            ' plus maxID + 1 spaces; each row is an ID plus spaces from its length through maxID +
            ' 2.
            For headerFiller = 1 To maxID + 1
                str = str & " "
            Next

            str = str & "Veldevex"
            ' The 8-character header plus 2 spaces fills the 10 columns that PadRight(10) gives
            ' each value.
            For headerFiller = "Veldevex".Length To 9
                str = str & " "
            Next

            str = str & "Lab       "
            str = str & "Residual  SBC       SBC Residual" & vbCrLf
            For k As Integer = 1 To pStats.Number
                str = str & id(k)
                'padround
                For headerFiller = id(k).Length To maxID + 2
                    str = str & " "
                Next
                str = str & Format(y(k), "##0.000").ToString.PadRight(10)
                str = str & Format(x(k), "##0.000").ToString.PadRight(10)
                str = str & Format(y(k) - x(k), "##0.000").ToString.PadRight(10)
                ' SBC maps the prediction onto the lab scale as y * Slope + SlopeBias. For
                ' example, prediction 10, slope 0.9 and slope bias 0.5 give 9.5; against lab 9.4
                ' the SBC residual is 0.1.
                str = str & Format((y(k) * pStats.Slope + pStats.SlopeBias), "##0.000").ToString.PadRight(10)
                str = str & Format(y(k) * pStats.Slope + pStats.SlopeBias - x(k), "##0.000").ToString.PadRight(10)
                str = str & vbCrLf
            Next
        End If

        'copy string to control
        txtStats.Text = str
    End Sub

    Private Sub UpdateChart()
        Dim xmin As Double
        Dim xmax As Double
        Dim ymin As Double
        Dim ymax As Double

        xmin = 500
        xmax = -500
        ymin = 500
        ymax = -500

        Chart.Series("Series1").Points.Clear()
        Chart.Series("Series2").Points.Clear()
        Chart.Series("Series3").Points.Clear()
        Chart.Series("Series4").Points.Clear()
        Focussed = -1
        numBad = 0

        Chart.Titles("Title1").Visible = True

        'Add all the data points
        For k As Integer = 1 To pStats.Number
            Debug.WriteLine("Adding " & x(k) & "," & y(k) & " to the chart")
            ' A sample is off when |prediction - lab| exceeds twice the uncorrected SEP, so Erms
            ' 0.3 gives a 0.6 limit. It is still added to Series1 below, so it shows both the
            ' cross and the red circle.
            If Math.Abs(y(k) - x(k)) > (pStats.Erms * 2.0) Then
                Chart.Series("Series2").Points.AddXY(x(k), y(k))
                'add to an error list that will be updated if one is clicked on in the chart view
                numBad = numBad + 1
                ' The R arrays are 1-based in Series2 order, so Series2 point j-1 is entry j.
                ' numBad restarts at 0 on each redraw, and entries are overwritten from 1.
                ReDim Preserve RLab(numBad)
                ReDim Preserve RResults(numBad)
                ReDim Preserve RID(numBad)
                RLab(numBad) = x(k)
                RResults(numBad) = y(k)
                RID(numBad) = id(k)
            End If
            Chart.Series("Series1").Points.AddXY(x(k), y(k))
            Debug.WriteLine("    Added")
            If (x(k) > xmax) Then xmax = x(k)
            If (x(k) < xmin) Then xmin = x(k)
            If (y(k) > ymax) Then ymax = y(k)
            If (y(k) < ymin) Then ymin = y(k)
        Next

        ' CInt rounds to the nearest integer, with ties going to even, before the one-unit margin.
        ' xmax 12.6 gives a maximum of 14, and xmin 3.4 gives a minimum of 2.
        Chart.ChartAreas("ChartArea").AxisX.Maximum = CInt(xmax) + 1
        Chart.ChartAreas("ChartArea").AxisX.Minimum = CInt(xmin) - 1

        Chart.ChartAreas("ChartArea").AxisY.Maximum = CInt(ymax) + 1
        Chart.ChartAreas("ChartArea").AxisY.Minimum = CInt(ymin) - 1

        Chart.ChartAreas("ChartArea").AxisX.Interval = 1

        Chart.ChartAreas("ChartArea").AxisX.IntervalOffset = 1

        Chart.ChartAreas("ChartArea").AxisY.Interval = 1

        Chart.ChartAreas("ChartArea").AxisY.IntervalOffset = 1
        'Plot the 45 degree curve

        If pStats.Number > 2 Then
            Chart.Series("Series5").Points.AddXY(-200, -200)
            Chart.Series("Series5").Points.AddXY(200, 200)
            ' This inverts the SBC mapping: for a lab value on the X axis it gives the prediction
            ' that would correct to it. Both lines span -200 to 200, and the axis limits set above
            ' clip them.
            Chart.Series("Series3").Points.AddXY(-200, (-200 - pStats.SlopeBias) / pStats.Slope)
            Chart.Series("Series3").Points.AddXY(200, (200 - pStats.SlopeBias) / pStats.Slope)

        End If

    End Sub

    Private Sub ChartClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Chart.MouseClick
        'Figure out which point the user clicked
        Dim t As System.Windows.Forms.DataVisualization.Charting.HitTestResult
        Dim dp As System.Windows.Forms.DataVisualization.Charting.DataPoint = Nothing
        Dim p As Integer

        t = Chart.HitTest(e.X, e.Y)
        Debug.WriteLine("Clicked: " & e.X & "," & e.Y)

        'Find out if the user clicked a datapoint
        If t.ChartElementType = System.Windows.Forms.DataVisualization.Charting.ChartElementType.DataPoint Then

            'Assign the data point to the variable DP (datapoint)
            dp = DirectCast(t.Object, System.Windows.Forms.DataVisualization.Charting.DataPoint)
            Debug.WriteLine("Closest pint: " & dp.XValue.ToString & "," & dp.YValues(0).ToString)
            Debug.WriteLine("Index: " & t.PointIndex.ToString & ",   Series:" & t.Series.Name)

            'Since the point index returns the previous point, we add one to the index so the numbers match
            'the users perception.
            p = t.PointIndex + 1
            If t.Series.Name = "Series1" Then
                Debug.WriteLine("Sample:   ID: " & id(p) & "   Pred: " & y(p) & "    Lab: " & x(p))
                SetFooter(p, 1)
            ElseIf t.Series.Name = "Series2" Then
                Debug.WriteLine("Sample:   ID: " & RID(p) & "   Pred: " & RResults(p) & "    Lab: " & RLab(p))
                SetFooter(p, 2)
            End If

        End If
    End Sub

    Private Sub SetFooter(ByVal index As Integer, ByVal series As Integer)

        ' Series4 holds the single highlight marker. It is cleared on every redraw, so the first
        ' click after that re-creates it and later clicks only move it.
        If Chart.Series("Series4").Points.Count = 0 Then 'First time no points focussed yet
            Chart.Series("Series4").Points.AddXY(0, 0)
        End If

        Focussed = index

        If series = 1 Then
            Me.Chart.Titles("Title2").Text = "ID: " & id(Focussed) & "   P: " & FormatNumber(y(Focussed), 2) & "   L: " & FormatNumber(x(Focussed), 2)
            Me.Chart.Series("Series4").Points(0).XValue = x(Focussed)
            Me.Chart.Series("Series4").Points(0).YValues(0) = y(Focussed)
        Else
            Me.Chart.Titles("Title2").Text = "ID: " & RID(Focussed) & "   P: " & FormatNumber(RResults(Focussed), 2) & "   L: " & FormatNumber(RLab(Focussed), 2)
            Me.Chart.Series("Series4").Points(0).XValue = RLab(Focussed)
            Me.Chart.Series("Series4").Points(0).YValues(0) = RResults(Focussed)
        End If

        Me.Chart.Titles("Title2").Visible = True
    End Sub

    Public Sub Print()
        'Setup the print variables
        PrintOut = txtStats.Text
        ' CurrentPage restarts so that the chart is drawn only on the first page.
        CurrentPage = 0
        PrintDialog.Document = PrintDocument
        If PrintDialog.ShowDialog() = DialogResult.Cancel Then
            Exit Sub
        End If

        PrintDocument.Print()

    End Sub

    Private Sub PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument.PrintPage
        ' Static keeps the character offset across the PrintPage calls of one job. It goes back to
        ' 0 only after the last page.
        Static m As Integer

        Dim numberOfLines As Integer
        Dim numberOfChars As Integer

        Dim printFont As Font
        Dim PrintFontHead As Font
        Dim stringFormat As StringFormat

        Dim PrintWidth As Integer
        Dim PrintHeight As Integer
        Dim TopMargin As Integer
        Dim LeftMargin As Integer

        Dim TempLine As Integer

        Dim Region As RectangleF

        CurrentPage += 1
        Dim printHead As String = "Veldevex Statistical Analysis : "
        If Len(FileManager(FileIndex).Name) > 0 Then
            printHead += FileManager(FileIndex).Name
        End If

        printFont = New Font("Courier New", 10, FontStyle.Regular)
        PrintFontHead = New Font("Courier New", 14, FontStyle.Bold)

        'Figure out the print height.  We get the vertical resolution gotten from the printer
        'and use the font's height to determine how many lines we can print on a page.
        'Otherwise if we have a new printer with higher resolution, this page will print it out larger
        'And most likely be off the page.
        ' The page is laid out in points, as Mono's printer graphics place and measure text in
        ' points whatever the page unit.
        e.Graphics.PageUnit = GraphicsUnit.Point
        With PrintDocument.DefaultPageSettings
            ' Page settings are in hundredths of an inch, so the region reaches 0.4 inch past each
            ' margin (-40 at the edge, +80 across); times 0.72 gives points.
            PrintHeight = (.PaperSize.Height - .Margins.Top - .Margins.Bottom + 80) * 0.72
            PrintWidth = (.PaperSize.Width - .Margins.Left - .Margins.Right + 80) * 0.72
            LeftMargin = (.Margins.Left - 40) * 0.72
            TopMargin = (.Margins.Top - 40) * 0.72
        End With

        ' PaperSize gives the sheet in portrait, so landscape swaps the two extents.
        If PrintDocument.DefaultPageSettings.Landscape Then
            TempLine = PrintHeight
            PrintHeight = PrintWidth
            PrintWidth = TempLine
        End If

        numberOfLines = CInt(PrintHeight / printFont.Height)

        'This is the printing region
        Region = New RectangleF(LeftMargin, TopMargin, PrintWidth, PrintHeight)

        'Setup to allow multiple pages if too much data to print.
        stringFormat = New StringFormat(StringFormatFlags.LineLimit)

        ' Three blank lines leave room for the heading drawn above. The measured string is the
        ' same as the drawn one, so numberOfChars matches what fits. Mid is 1-based, so m counts
        ' characters printed on earlier pages. numberOfLines is overwritten here with the lines
        ' actually filled.
        e.Graphics.MeasureString("" + vbCrLf + vbCrLf + vbCrLf + Mid(PrintOut, m + 1), printFont, New SizeF(PrintWidth, PrintHeight), stringFormat, numberOfChars, numberOfLines)

        'Print the heading
        e.Graphics.DrawString(printHead, PrintFontHead, Brushes.Black, Region, stringFormat)

        e.Graphics.DrawLine(Pens.Black, LeftMargin, TopMargin + 20 * 0.72!, PrintWidth, TopMargin + 20 * 0.72!)

        'Print the statistics
        e.Graphics.DrawString("" + vbCrLf + vbCrLf + vbCrLf + Mid(PrintOut, m + 1), printFont, Brushes.Black, Region, stringFormat)

        'If this is page one then PrintPlot will print the charted data
        If CurrentPage = 1 Then
            If PrintPlot() Then
                ' Chart1 is a hidden copy drawn only for printing, so printing leaves the points
                ' of the on-screen chart as they are.
                Chart1.Printing.PrintPaint(e.Graphics, New Rectangle(375 * 0.72, 135 * 0.72, 375 * 0.72, 375 * 0.72))
            End If
        End If

        'Adjust m to equal the location in datastring for the start of the next set
        m += numberOfChars - 6

        'Recurr until end of file.
        If m >= PrintOut.Length Then
            e.HasMorePages = False
            m = 0
        Else
            e.HasMorePages = True
        End If
    End Sub

    ''' <summary>
    ''' This rebuilds the hidden print chart from the same samples as UpdateChart, without the
    ''' clickable outlier lists, and always returns True.
    ''' </summary>
    Private Function PrintPlot() As Boolean
        Dim k As Integer
        Dim result As Boolean
        result = True

        Dim xmin As Double
        Dim xmax As Double
        Dim ymin As Double
        Dim ymax As Double

        xmin = 500
        xmax = -500
        ymin = 500
        ymax = -500

        Chart1.Series("Series1").Points.Clear()
        Chart1.Series("Series2").Points.Clear()
        Chart1.Series("Series3").Points.Clear()
        Chart1.Series("Series4").Points.Clear()
        Focussed = -1

        Chart1.Titles("Title1").Visible = True

        Chart1.Titles("Title1").Text = "Veldevex"

        'Add all the data points
        For k = 1 To pStats.Number
            Debug.WriteLine("Adding " & x(k) & "," & y(k) & " to the chart")
            If Math.Abs(y(k) - x(k)) > (pStats.Erms * 2.0) Then
                Chart1.Series("Series2").Points.AddXY(x(k), y(k))
            End If
            Chart1.Series("Series1").Points.AddXY(x(k), y(k))
            Debug.WriteLine("    Added")
            If (x(k) > xmax) Then xmax = x(k)
            If (x(k) < xmin) Then xmin = x(k)
            If (y(k) > ymax) Then ymax = y(k)
            If (y(k) < ymin) Then ymin = y(k)
        Next

        Chart1.ChartAreas("ChartArea").AxisX.Maximum = CInt(xmax) + 1
        Chart1.ChartAreas("ChartArea").AxisX.Minimum = CInt(xmin) - 1

        Chart1.ChartAreas("ChartArea").AxisY.Maximum = CInt(ymax) + 1
        Chart1.ChartAreas("ChartArea").AxisY.Minimum = CInt(ymin) - 1

        Chart1.ChartAreas("ChartArea").AxisX.Interval = 1

        Chart1.ChartAreas("ChartArea").AxisX.IntervalOffset = 1

        Chart1.ChartAreas("ChartArea").AxisY.Interval = 1

        Chart1.ChartAreas("ChartArea").AxisY.IntervalOffset = 1
        'Plot the 45 degree curve

        If pStats.Number > 2 Then
            Chart1.Series("Series5").Points.AddXY(-200, -200)
            Chart1.Series("Series5").Points.AddXY(200, 200)

            Chart1.Series("Series3").Points.AddXY(-200, (-200 - pStats.SlopeBias) / pStats.Slope)
            Chart1.Series("Series3").Points.AddXY(200, (200 - pStats.SlopeBias) / pStats.Slope)
        End If

        Return result
    End Function

    'Cut and Paste functions.
    Public Sub Cut()
        ' Clear the Clipboard.
        Clipboard.Clear()
        PrintOut = ""

        'get the father form
        Dim thisParent As FormMain

        thisParent = Me.ParentForm

        If Spread.IsCurrentCellInEditMode = False Then ' if the cell is not in edit mode
            With Spread
                ' Copy the selected cell(s) to the Clipboard.
                Dim dataObj As DataObject = .GetClipboardContent()
                Clipboard.SetDataObject(dataObj)

                ' Delete the the containing data from all the selected cells
                For Each oneCell As DataGridViewCell In .SelectedCells
                    ' Clearing the flags drops the affected rows from the statistics at the
                    ' UpdateView below.
                    oneCell.Value = ""
                    a(oneCell.ColumnIndex + 1, oneCell.RowIndex + 1) = False
                Next
                FileManager(FileIndex).Dirty = True

            End With
        Else ' if the cell is in edit mode
            Dim txt As TextBox = CType(Spread.EditingControl, TextBox)

            ' Put the selected text in the control on the Clipboard, and take it out of the control.
            If txt.SelectedText <> "" Then Clipboard.SetText(txt.SelectedText)
            txt.SelectedText = ""
        End If


        FormMain.EnableMenus("zst", FileManager(FileIndex).Dirty, highlight)

        'Updateview will load any data into stats
        UpdateView()

    End Sub

    Public Sub Copy()
        ' Clear the Clipboard.
        Clipboard.Clear()
        PrintOut = ""

        'get the father form
        Dim thisParent As FormMain

        thisParent = Me.ParentForm

        If Spread.IsCurrentCellInEditMode = False Then ' if the cell is not in edit mode
            With Spread
                ' Copy the selected cell(s) to the Clipboard.
                Dim dataObj As DataObject = .GetClipboardContent()
                Clipboard.SetDataObject(dataObj)
            End With
        Else ' if the cell is in edit mode
            Dim txt As TextBox = CType(Spread.EditingControl, TextBox)
            ' Copy the selected text in the control and put it on the Clipboard.
            If txt.SelectedText <> "" Then Clipboard.SetText(txt.SelectedText)
        End If

        FormMain.EnableMenus("zst", FileManager(FileIndex).Dirty, highlight)

    End Sub

    Public Sub Paste()
        If Clipboard.ContainsText Then
            Dim copiedText As String
            Dim allLines() As String

            'Seperate the lines
            copiedText = Clipboard.GetText()
            ' Rows end in CRLF (Windows) or LF alone (Mono). A trailing line break gives an empty
            ' last piece, which PasteCells ignores.
            allLines = copiedText.Replace(vbCrLf, vbLf).Split(Chr(10))

            'Paste them in a line at a time
            pCol = Spread.CurrentCell.ColumnIndex
            ' Pasting starts at the current cell, and pRow moves down one row per non-empty line.
            pRow = Spread.CurrentCell.RowIndex

            For l As Integer = 0 To UBound(allLines)
                PasteCells(allLines(l))
            Next
            FileManager(FileIndex).Dirty = True
            FormMain.EnableMenus("zst", True, highlight)

            UpdateView()

        End If
    End Sub

    Private Sub PasteCells(ByVal s As String)
        Dim cols() As String
        Dim h As Integer
        Dim g As Integer

        If s = "" Then
            Exit Sub
        Else
            'strip out the cells across.
            cols = s.Split(Chr(9))

            'Place them sequencially into the spread
            h = pCol
            For g = 0 To UBound(cols)
                ' Fields past the Pred column or below row 500 are dropped.
                If h < 3 And pRow < 500 Then
                    cols(g) = TrimWhitespace(cols(g))
                    ' h advances only for non-empty fields, so an empty field leaves no gap.
                    ' "A<tab><tab>5" pasted at the ID column puts 5 into Lab.
                    If cols(g) <> vbNullString Then
                        If h = 0 Then
                            Spread.Rows(pRow).Cells(h).Value = cols(g)
                        Else
                            ' Digit grouping ("1,234.500") is dropped before Val.
                            Spread.Rows(pRow).Cells(h).Value = Val(cols(g).Replace(",", ""))
                        End If
                        a(h + 1, pRow + 1) = True
                        If pRow + 1 > maxRow Then maxRow = pRow + 1
                        h = h + 1
                    End If
                End If
            Next
            pRow = pRow + 1
        End If
    End Sub

    Private Sub ResizeStart(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.ResizeBegin
        ' Layout stays suspended while the user drags the border and is resumed once at ResizeEnd.
        Me.SuspendLayout()
    End Sub

    Private Sub ResizeStop(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        Me.ResumeLayout()
    End Sub

End Class
