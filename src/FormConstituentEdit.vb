' Edits one constituent's calibration values, held in shared variables outside the form: name,
' slope, bias, variance, high and low limits, and the K coefficients. Load copies those variables
' into the text boxes and a one-column grid. OK parses the boxes with Val and the grid cells with
' CDbl back into the same variables, and Cancel writes nothing back. The caller sets the variables
' before showing the form and should read them only when it returns DialogResult.OK. Key filters
' on the boxes and on the grid editor pass only digits, '.', '-' and backspace, and Button1 can
' refill the grid from a .ks1 file.
Imports System.IO

Public Class FormConstituentEdit

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Val reads only the leading number, so "12.5x" gives 12.5, "1.2.3" gives 1.2, and "" or
        ' "-" gives 0. Text that the key filters let through therefore never throws here.
        NameToEdit = txtName.Text
        SlopeToEdit = Val(txtSlope.Text)
        BiasToEdit = Val(txtBias.Text)
        VarianceToEdit = Val(txtVariance.Text)
        HiToEdit = Val(txtHigh.Text)
        LoToEdit = Val(txtLow.Text)
        If False = True Then
            StdToEdit = Val(txtABStandard.Text)
        End If
        ' Grid row i-1 maps to KsToEdit(i-1), the same order Load used to fill the grid. The cells
        ' already hold Doubles because CellEndEdit converts them.
        For i = 1 To numKs
            KsToEdit(i - 1) = CDbl(Spread.Rows(i - 1).Cells(0).Value)
        Next
        ' An OK result tells the caller that every edited variable has been overwritten.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    Private loaded As Boolean
    Private usedPoint As Boolean
    ''' <summary>
    ''' The grid needs numKs to be at least numWavelengths + 2 when numTemps is 1, or numWavelengths
    ''' + 3 otherwise. For example, 4 wavelengths and 2 temperatures give 7 rows: K 0, four
    ''' wavelength rows, SmpT and AmbT. With fewer rows, the Rows(...) indexing below throws.
    ''' </summary>
    Private Sub FormConstituentEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Debug.WriteLine("HiToEdit: " & CStr(HiToEdit))
        Debug.WriteLine("LoToEdit: " & CStr(LoToEdit))
        Dim i As Integer
        loaded = False
        If False = True Then
            lblABStandard.Visible = True
            txtABStandard.Visible = True
        Else
            lblABStandard.Visible = False
            txtABStandard.Visible = False
        End If
        ' A ProdToEdit of 20 marks a switch rather than a product, so the name and variance boxes
        ' are hidden and the title reads "Switch n".
        If ProdToEdit = 20 Then
            lblName.Visible = False
            lblVar.Visible = False
            txtName.Visible = False
            txtVariance.Visible = False
            Me.Text = "Switch " & CStr(ConToEdit)
        Else
            lblName.Visible = True
            lblVar.Visible = True
            txtName.Visible = True
            txtVariance.Visible = True
            If TheProdName = Nothing Then
                TheProdName = ""
            End If
            If True = True Then

                ' With no product name, the title numbers the product one lower than ProdToEdit.
                ' For example, ProdToEdit 3 and ConToEdit 2 give "Product 2 Constituent 2".
                If TheProdName.Length < 1 Then
                    Me.Text = "Product " & ProdToEdit - 1 & " Constituent " & CStr(ConToEdit)
                Else
                    Me.Text = TheProdName & " Constituent " & CStr(ConToEdit)
                End If
            Else
                If TheProdName.Length < 1 Then
                    Me.Text = "Product " & ProdToEdit & " Constituent " & CStr(ConToEdit)
                Else
                    Me.Text = TheProdName & " Constituent " & CStr(ConToEdit)

                End If
            End If
        End If
        Spread.RowCount = numKs

        Spread.Rows(0).HeaderCell.Value = "K 0"
        Spread.Rows(0).Cells(0).Value = KsToEdit(0)

        For i = 1 To numWavelengths
            Spread.Rows(i).HeaderCell.Value = Str(Wavelength(i))
            Spread.Rows(i).Resizable = DataGridViewTriState.False
            Spread.Rows(i).Cells(0).Value = KsToEdit(i)
        Next i
        ' After the loop, i equals numWavelengths + 1, so the temperature rows take the Ks right
        ' after the last wavelength.
        If numTemps = 1 Then
            Spread.Rows(numWavelengths + 1).HeaderCell.Value = "AmbT"
            Spread.Rows(numWavelengths + 1).Resizable = DataGridViewTriState.False
            Spread.Rows(numWavelengths + 1).Cells(0).Value = KsToEdit(i)
        Else
            Spread.Rows(numWavelengths + 1).HeaderCell.Value = "SmpT"
            Spread.Rows(numWavelengths + 1).Resizable = DataGridViewTriState.False
            Spread.Rows(numWavelengths + 1).Cells(0).Value = KsToEdit(i)
            Spread.Rows(numWavelengths + 2).HeaderCell.Value = "AmbT"
            Spread.Rows(numWavelengths + 2).Resizable = DataGridViewTriState.False
            Spread.Rows(numWavelengths + 2).Cells(0).Value = KsToEdit(i + 1)
        End If
        Dim BoldStyle As New DataGridViewCellStyle
        BoldStyle.Alignment = DataGridViewContentAlignment.MiddleCenter 'MiddleCenter
        BoldStyle.Font = New Font("Microsoft Sans Serif", 9, FontStyle.Bold)
        ' Both the column and row headers share one bold, centred style, and the row header column
        ' widens to fit the wavelength labels.
        Spread.ColumnHeadersDefaultCellStyle = BoldStyle
        Spread.RowHeadersDefaultCellStyle = BoldStyle
        Spread.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.AutoSizeToDisplayedHeaders
        Spread.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        ' A zero slope is shown as 1. Because the shared variable itself changes here, the caller
        ' sees 1 even if the user then presses Cancel.
        If SlopeToEdit = 0 Then
            SlopeToEdit = 1
        End If

        ' Name and variance are filled only for products below 20, which matches the boxes being
        ' hidden for switch 20.
        If ProdToEdit < 20 Then
            txtName.Text = NameToEdit
            txtVariance.Text = FormatNumber(VarianceToEdit, 6, , , TriState.False)
        End If
        ' Six decimals with no digit grouping, so 1234.5 shows as "1234.500000". A grouping comma
        ' would make Val on OK stop at it and read 1.
        txtSlope.Text = FormatNumber(SlopeToEdit, 6, , , TriState.False)
        txtBias.Text = FormatNumber(BiasToEdit, 6, , , TriState.False)
        txtHigh.Text = FormatNumber(HiToEdit, 6, , , TriState.False)
        txtLow.Text = FormatNumber(LoToEdit, 6, , , TriState.False)
        If False = True Then
            txtABStandard.Text = FormatNumber(StdToEdit, 6)
            lblABStandard.Visible = True
            txtABStandard.Visible = True
            Debug.WriteLine("Displaying AutoBias Box")
        End If
        loaded = True
    End Sub


    ''' <summary>
    ''' A digit, backspace, '.' or '-' passes through; any other key sets Handled and is dropped.
    ''' '.' and '-' are accepted at any position and more than once, and Val on OK keeps only the
    ''' leading number. The next handlers apply the same rule to their boxes.
    ''' </summary>
    Private Sub KeySlope(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSlope.KeyPress
        If (IsNumeric(e.KeyChar.ToString()) Or e.KeyChar = ControlChars.Back) Or (e.KeyChar = "."c) Or (e.KeyChar = ".") Or e.KeyChar = "-" Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub KeyBias(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtBias.KeyPress
        If (IsNumeric(e.KeyChar.ToString()) Or e.KeyChar = ControlChars.Back) Or (e.KeyChar = "."c) Or (e.KeyChar = ".") Or e.KeyChar = "-" Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub
    Private Sub KeyVar(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtVariance.KeyPress
        If (IsNumeric(e.KeyChar.ToString()) Or e.KeyChar = ControlChars.Back) Or (e.KeyChar = "."c) Or (e.KeyChar = ".") Or e.KeyChar = "-" Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub
    Private Sub KeyHigh(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtHigh.KeyPress
        If (IsNumeric(e.KeyChar.ToString()) Or e.KeyChar = ControlChars.Back) Or (e.KeyChar = "."c) Or (e.KeyChar = ".") Or e.KeyChar = "-" Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub
    Private Sub KeyLow(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtLow.KeyPress
        If (IsNumeric(e.KeyChar.ToString()) Or e.KeyChar = ControlChars.Back) Or (e.KeyChar = "."c) Or (e.KeyChar = ".") Or e.KeyChar = "-" Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub
    Private Sub KeyAB(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtABStandard.KeyPress
        If (IsNumeric(e.KeyChar.ToString()) Or e.KeyChar = ControlChars.Back) Or (e.KeyChar = "."c) Or (e.KeyChar = ".") Or e.KeyChar = "-" Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Val turns the typed text into a Double, so the cell stores a number that OK can read with
    ''' CDbl. Empty or non-numeric text becomes 0.
    ''' </summary>
    Private Sub Spread_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Spread.CellEndEdit

        Spread.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = Val(Spread.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)

    End Sub

    Private Sub Spread_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles Spread.EditingControlShowing
        ' DirectCast throws if the editing control is not a TextBox, so this relies on the grid's
        ' column being a text box column.
        Dim tb As TextBox = DirectCast(e.Control, TextBox)
        ' The grid reuses one editing TextBox across cells. Removing the handler before adding it
        ' keeps it attached once, rather than once more per edit.
        RemoveHandler tb.KeyPress, AddressOf txtEdit_Keypress
        AddHandler tb.KeyPress, AddressOf txtEdit_Keypress
    End Sub
    Private Sub txtEdit_Keypress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Only column 0 is filtered, and it is the only column the form fills.
        If Spread.CurrentCell.ColumnIndex = 0 Then
            If (IsNumeric(e.KeyChar.ToString()) Or e.KeyChar = ControlChars.Back) Or e.KeyChar = "-" Or e.KeyChar = "." Then
                e.Handled = False
            Else
                e.Handled = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Loads Ks from a file into the grid only; the shared KsToEdit changes only if OK is pressed
    ''' afterwards.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim j As Integer
        Dim TempKs As Double()
        ' Nothing reaches the grid until the whole file has passed its checks, so a bad file
        ' leaves the current Ks unchanged; ReadKsFile gives the format message and Nothing for it.
        With OpenFileDialog
            .AddExtension = True
            .FileName = ""
            .Filter = "KS Files (*.ks1)|*.ks1"
            .FilterIndex = 1
            .InitialDirectory = SaveDirectory
            .Multiselect = False
            If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                TempKs = ReadKsFile(.FileName)
                If TempKs Is Nothing Then Exit Sub
            Else
                Exit Sub
            End If
        End With
        ' Only the first numKs values are copied, in grid row order, so the returned array must
        ' hold at least numKs entries.
        For j = 1 To numKs
            Spread.Rows(j - 1).Cells(0).Value = TempKs(j - 1)
        Next
    End Sub


    Private Sub txtABStandard_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtABStandard.Click
        SlopeToEdit = CDbl(txtSlope.Text)
        BiasToEdit = CDbl(txtBias.Text)
        StdToEdit = CDbl(txtABStandard.Text)
        Dim result As New DialogResult
        result = FormAdjustStandard.ShowDialog()
        If result = Windows.Forms.DialogResult.OK Then
            Debug.WriteLine("Adjusted to : " & CStr(StdToEdit))
            txtABStandard.Text = FormatNumber(StdToEdit, 6)
        End If
    End Sub
End Class
