''' <summary>
''' results is a shared buffer that ReadRaw fills and UpdateCurrents converts in place. Index 0 is
''' unused and channels run from 1 to numWavelengths + 2, so that count must stay at or below 44.
''' </summary>
Public Class FormCurrentSettings

    ' New form to help adjust the ks and prepare for cal
    ' to be moved to only be accessable via the programming add-in...non-public
    ' Updated for BRARORIA-101RZ
    ' Adjust for BRARORIA-101RZ-2
    ' Modified AutoSet_Button_Click to incorporate several standards for each crop product.
    ' Also -- values for KS entered at various "analysis cups"...obviously these values need to be double checked in the field
    ' Modified the form in order to make this work for BRARORIA-104E.

    Dim results(44) As Double       'Save the results of the readings for a while.  (BRARORIA-104E: 8 wavelengths + 2 -> 19-10   101RZ: 15 wavelengths + 3 -> 45-30)

    ''' <summary>
    ''' Builds one row per wavelength, then one extra row (AmbT) when numTemps is 1, or two (Tmp and
    ''' Dark) otherwise. The RowCount taken from numKs must cover all of these rows or the indexing
    ''' below fails.
    ''' </summary>
    Private Sub FormCurrentSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim w As Integer
        Dim i As Integer

        ' Add download currents button
        If 1 = 1 Then
            DownloadButton.Visible = True
            Me.Text = "Current Settings"
        Else
            DownloadButton.Visible = False
            If ModInstrumentSettings.TheProdName = Nothing Then ModInstrumentSettings.TheProdName = ""
            If ModInstrumentSettings.TheProdName.Length < 1 Then
                Me.Text = "Product " & ModInstrumentSettings.ProdToEdit & " Current Settings"
            Else
                Me.Text = ModInstrumentSettings.TheProdName & " Current Settings"
            End If
        End If

        If 0 = 1 Then
            ' Add display for sample cells
            Spread.ColumnCount = 3
            Spread.Columns(1).HeaderText = "Standard"
            Spread.Columns(2).HeaderText = "Sample"
            Spread.Columns(2).ReadOnly = True
            Spread.Columns(2).Resizable = DataGridViewTriState.False
            Spread.Columns(2).Width = 80

            ' Set the Samples column to show the same cell format as the Std column
            Spread.Columns(2).DefaultCellStyle = Spread.Columns(1).DefaultCellStyle
        End If

        ' Set the number of rows
        Spread.RowCount = numKs - 1

        ' Set the wavelength headers
        For i = 1 To numWavelengths
            ' Str puts a leading space before a positive number, which the centred header style
            ' hides.
            Spread.Rows(i - 1).HeaderCell.Value = Str(Wavelength(i))
            Spread.Rows(i - 1).Resizable = DataGridViewTriState.False
            Spread.Rows(i - 1).Cells(0).Value = KsToEdit(i)
            Spread.Rows(i - 1).Cells(1).Value = 0
            If 0 = 1 Then Spread.Rows(i - 1).Cells(2).Value = 0
        Next
        If numTemps = 1 Then           ' Works for both BRARORIA-104E and BRARORIA-101RZ
            Spread.Rows(numWavelengths + 1 - 1).HeaderCell.Value = "AmbT"
            Spread.Rows(numWavelengths + 1 - 1).Resizable = DataGridViewTriState.False
            ' i here is numWavelengths + 1, the value the For loop leaves behind, so this row
            ' shows the KsToEdit entry that follows the last wavelength.
            Spread.Rows(numWavelengths + 1 - 1).Cells(0).Value = KsToEdit(i)
            Spread.Rows(numWavelengths + 1 - 1).Cells(1).Value = 0
            If 0 = 1 Then Spread.Rows(numWavelengths + 1 - 1).Cells(2).Value = 0
        Else
            Spread.Rows(numWavelengths + 1 - 1).HeaderCell.Value = "Tmp"
            Spread.Rows(numWavelengths + 1 - 1).Resizable = DataGridViewTriState.False
            Spread.Rows(numWavelengths + 1 - 1).Cells(0).Value = KsToEdit(i)
            Spread.Rows(numWavelengths + 1 - 1).Cells(1).Value = 0
            Spread.Rows(numWavelengths + 2 - 1).HeaderCell.Value = "Dark"
            Spread.Rows(numWavelengths + 2 - 1).Resizable = DataGridViewTriState.False
            ' Dark takes the entry after that one, numWavelengths + 2.
            Spread.Rows(numWavelengths + 2 - 1).Cells(0).Value = KsToEdit(i + 1)
            Spread.Rows(numWavelengths + 2 - 1).Cells(1).Value = 0
            If 0 = 1 Then Spread.Rows(numWavelengths + 2 - 1).Cells(2).Value = 0
        End If

        'total header style
        Dim dgvCellStyle As New DataGridViewCellStyle

        dgvCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgvCellStyle.Font = New Font("Microsoft Sans Serif", 9, FontStyle.Bold)

        Spread.ColumnHeadersDefaultCellStyle = dgvCellStyle
        Spread.RowHeadersDefaultCellStyle = dgvCellStyle

        Spread.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.AutoSizeToDisplayedHeaders
        Spread.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        GetData()
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ' Make sure we don't put in too great a value
    Private Sub Spread_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Spread.CellEndEdit
        Dim i As Integer, j As Integer

        i = e.RowIndex
        j = e.ColumnIndex

        ' Should we be limiting the amount someone can enter for the value?
        If Val(Spread.Rows(i).Cells(j).Value) > 2047 Then
            Spread.Rows(i).Cells(j).Value = 2047
        Else
            Spread.Rows(i).Cells(j).Value = Val(Spread.Rows(i).Cells(j).Value)
        End If
    End Sub

    Private Sub Spread_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles Spread.EditingControlShowing
        Dim box As TextBox = e.Control

        RemoveHandler box.KeyPress, AddressOf txtEdit_Keypress
        AddHandler box.KeyPress, AddressOf txtEdit_Keypress
    End Sub

    Private Sub txtEdit_Keypress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If Spread.CurrentCell.ColumnIndex = 0 Then
            If IsNumeric(e.KeyChar.ToString) Or e.KeyChar = Chr(8) Then
                e.Handled = False
            Else
                e.Handled = True
            End If
        End If
    End Sub

    'Updates the currents and measures the standards.
    Private Sub Update_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        UpdateCurrents()
        If 0 = 1 Then UpdateSampleCurrents()
    End Sub

    ' Add this button to autoadjust the ks of all items to be editing
    Private Sub AutoSet_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AutoSet_Button.Click
        ' This is a successive-approximation search. Every current starts at 1024 and then moves
        ' by 512, 256, down to 1 toward its target voltage. A reading above target lowers the
        ' current, and any other reading, equal included, raises it. After ten steps each current
        ' lies within 1024 ± 1023, so from 1 to 2047. Each step is one send and one read of the
        ' instrument.
        Dim i As Integer, j As Integer
        Dim StdsToUse(18) As Double
        Dim bits As Integer
        Dim Values() As Integer
        Dim UseOldCheck As Boolean
        Dim TheBits() As Integer
        Dim TheBit As Integer
        Dim YesNO As MsgBoxResult

        UseOldCheck = 0 = 1

        ' Add a crude way of selecting the best LED current for the best results
        If UseOldCheck Then
            StdsToUse(1) = 3.7
            StdsToUse(2) = 3.7
            StdsToUse(3) = 3.7
            StdsToUse(4) = 4.2
            StdsToUse(5) = 4.5
            StdsToUse(6) = 3.7
            StdsToUse(7) = 3.4
            StdsToUse(8) = 3.2
            StdsToUse(9) = 3.3
            StdsToUse(10) = 3.1
            StdsToUse(11) = 3.6
            StdsToUse(12) = 3
            StdsToUse(13) = 2.8
            StdsToUse(14) = 2.5
            StdsToUse(15) = 2.2
            StdsToUse(16) = 2
            StdsToUse(17) = 0
            StdsToUse(18) = 0

            ' Get a reasonable LED reference to use (adjust them all to be the same intensity)
            For i = 1 To 16
                ModInstrumentSettings.KsToEdit(i) = 1024
            Next
            SetData()
            If Not UpdateCurrents() Then Exit Sub

            ' Set the bits to set for the search
            ReDim Values(10)
            bits = 512
            For i = 1 To 10
                Values(i) = bits
                bits = bits / 2
            Next

            For j = 1 To 10
                For i = 1 To 16
                    If results(i) > StdsToUse(i) Then
                        ModInstrumentSettings.KsToEdit(i) -= Val(Values(j))
                    Else
                        ModInstrumentSettings.KsToEdit(i) += Val(Values(j))
                    End If
                Next
                SetData()

                If Not UpdateCurrents() Then Exit Sub
            Next
        Else  ' New Block
            ' Set the standard to use, so we can monitor things in between changes
            If 0 = 1 Then
                StdsToUse(1) = 2.3
                StdsToUse(2) = 2.5
                StdsToUse(3) = 2.5
                StdsToUse(4) = 2.5
                StdsToUse(5) = 2.3
                StdsToUse(6) = 2.3
                StdsToUse(7) = 2.5
                StdsToUse(8) = 3
                StdsToUse(9) = 3.4
                StdsToUse(10) = 3.4
                StdsToUse(11) = 3.6
                StdsToUse(12) = 3.6
                StdsToUse(13) = 3.1
                StdsToUse(14) = 3
                StdsToUse(15) = 0
                StdsToUse(16) = 0
            Else
                StdsToUse(1) = 3.7
                StdsToUse(2) = 4.2
                StdsToUse(3) = 4.5
                StdsToUse(4) = 3.7
                StdsToUse(5) = 3.4
                StdsToUse(6) = 3.2
                StdsToUse(7) = 3.3
                StdsToUse(8) = 3.1
                StdsToUse(9) = 3.6
                StdsToUse(10) = 3
                StdsToUse(11) = 2.8
                StdsToUse(12) = 2.5
                StdsToUse(13) = 2.2
                StdsToUse(14) = 2
                StdsToUse(15) = 0
                StdsToUse(16) = 0
            End If

            If 0 = 1 Then
                ' Ask which crop product to set for
                YesNO = MsgBox(" Set for Durham? ", MsgBoxStyle.YesNo, "Question")
                If YesNO = MsgBoxResult.Yes Then
                    For i = 1 To 14
                        StdsToUse(i) = 0.55
                    Next
                Else
                    YesNO = MsgBox(" Set for Wheat/Barley? ", MsgBoxStyle.YesNo, "Question")
                    If YesNO = MsgBoxResult.Yes Then
                        For i = 1 To 14
                            StdsToUse(i) = 0.8
                        Next
                    Else
                        YesNO = MsgBox(" Set for Corn/Soy Beans? ", MsgBoxStyle.YesNo, "Question")
                        If YesNO = MsgBoxResult.Yes Then
                            For i = 1 To 14
                                StdsToUse(i) = 2
                            Next
                        Else
                            YesNO = MsgBox(" Set for Canola? ", MsgBoxStyle.YesNo, "Question")
                            If YesNO = MsgBoxResult.Yes Then
                                For i = 1 To 14
                                    StdsToUse(i) = 1
                                Next
                            Else     ' Set for the best guess
                                For i = 1 To 14
                                    StdsToUse(i) = 0.8
                                Next
                            End If
                        End If
                    End If
                End If
            End If

            ' Get a reasonable LED reference to use (adjust them all to be the same intensity)
            For i = 1 To 14
                ' Only channels 1 to 14 are reset and searched. Targets 15 and 16 stay at 0 and
                ' are never compared.
                ModInstrumentSettings.KsToEdit(i) = 1024
            Next
            ' SetData must run before every UpdateCurrents. UpdateCurrents first copies the grid
            ' back into KsToEdit through GetData, so without it the adjusted currents would be
            ' replaced by the old grid values.
            SetData()
            ' When a send or read fails the search stops here. KsToEdit and the grid are left at
            ' the last step's currents, and the starting ones are not restored.
            If Not UpdateCurrents() Then Exit Sub

            ' Set the bits to set for the search
            ReDim TheBits(10)
            TheBit = 512
            For i = 1 To 10
                TheBits(i) = TheBit
                ' The halving goes through Double and back to Integer. It stays exact from 512
                ' down to 1, and only the value computed after the tenth entry, which is never
                ' used, rounds.
                TheBit = TheBit / 2
            Next

            For j = 1 To 10
                For i = 1 To 14
                    ' results holds the volts from the last UpdateCurrents, so the targets are in
                    ' the same units as the Voltage column.
                    If results(i) > StdsToUse(i) Then
                        ModInstrumentSettings.KsToEdit(i) -= Val(TheBits(j))
                    Else
                        ModInstrumentSettings.KsToEdit(i) += Val(TheBits(j))
                    End If
                Next
                SetData()

                If Not UpdateCurrents() Then Exit Sub
            Next

            If 0 = 1 Then UpdateSampleCurrents()
        End If
    End Sub

    ' Sub to pull the data out of the spreadsheet
    Private Sub GetData()
        Dim i As Integer

        ' Get the current data out of the spreadsheet
        For i = 1 To numWavelengths
            ' Only the wavelength rows are copied back. The entries after them in KsToEdit are
            ' never taken from the grid, so edits made in those rows do not reach KsToEdit.
            ModInstrumentSettings.KsToEdit(i) = Spread.Rows(i - 1).Cells(0).Value
        Next
    End Sub

    ' Sub to fill the spreadsheet with the current data
    Private Sub SetData()
        Dim i As Integer

        ' Number of LEDs + 2 rows
        For i = 1 To numWavelengths + 2
            ' Writes two rows past the wavelengths, so the grid needs at least numWavelengths + 2
            ' rows.
            Spread.Rows(i - 1).Cells(0).Value = KsToEdit(i)
        Next
    End Sub

    'Updates the reflectance and measures the standards.
    Private Function UpdateCurrents() As Boolean
        ' Sends the currents from the grid, reads the raw counts and converts each one to volts in
        ' place in results as raw / 6 / 128 * 10 / 65535. For example, raw 10,066,176 / 768 =
        ' 13,107, and 13,107 * 10 / 65535 = 2.0 V. Returns False without touching the Voltage
        ' column when the send or the read fails. If only the read fails, the instrument already
        ' runs the new currents.
        Dim PPMRead As Boolean, Loc As Integer, Light As Integer

        UpdateCurrents = False

        GetData()   ' Get the data out of the spreadsheet

        'Set the currents.
        If 0 = 1 Then
            If Not SendAHCurrents(ModInstrumentSettings.KsToEdit) Then Exit Function
        Else
            If Not SendCurrents(ModInstrumentSettings.KsToEdit) Then Exit Function
        End If

        'Measure the reference.
        If 0 = 1 Then
            If Not ReadAHRaw(results, False) Then Exit Function
        Else
            If Not ReadRaw(results, True) Then Exit Function                       ' put the 'raw' numbers in the array 'results'
        End If

        For Loc = 1 To numWavelengths + 2
            If 0 = 1 Then
                results(Loc) = results(Loc) / 128
                results(Loc) = results(Loc) * 5
                results(Loc) = results(Loc) / 4095
            Else
                results(Loc) = results(Loc) / 6   ' average
                results(Loc) = results(Loc) / 128
                If 0 = 1 Then
                    If Loc >= 11 And Loc < 15 Then      ' Scale the protein channel differently
                        results(Loc) = results(Loc) / 3
                    End If
                End If
                results(Loc) = results(Loc) * 10        ' Changing this factor to 10 (ratio of the units for Raw and mv) and not 5 since the ADC was configured for a higher value
                results(Loc) = results(Loc) / 65535
            End If
            ' Loc - 1 because channel numbers start at 1 and grid rows start at 0.
            Spread.Rows(Loc - 1).Cells(1).Value = results(Loc)  ' Loc refers to the channel #
        Next

        UpdateCurrents = True
    End Function

    'Updates the reflectance and measures the standards.
    Private Function UpdateSampleCurrents() As Boolean
        Dim PPMRead As Boolean, Loc As Integer, Light As Integer

        UpdateSampleCurrents = False

        GetData()   ' Get the data out of the spreadsheet

        'Set the currents.
        If 0 = 1 Then
            If Not SendAHCurrents(ModInstrumentSettings.KsToEdit) Then Exit Function
        Else
            If Not SendCurrents(ModInstrumentSettings.KsToEdit) Then Exit Function
        End If

        'Measure the reference.
        If 0 = 1 Then
            If Not ReadAHRaw(results, True) Then Exit Function
        Else
            If Not ReadRaw(results, True) Then Exit Function                       ' put the 'raw' numbers in the array 'results'
        End If

        For Loc = 1 To numWavelengths + 2
            If 0 = 1 Then
                results(Loc) = results(Loc) / 128
                results(Loc) = results(Loc) * 5
                results(Loc) = results(Loc) / 4095
            Else
                results(Loc) = results(Loc) / 6   ' average
                results(Loc) = results(Loc) / 128
                If 0 = 1 Then
                    If Loc >= 11 And Loc < 15 Then  ' Scale the protein channel differently
                        results(Loc) = results(Loc) / 3
                    End If
                End If
                results(Loc) = results(Loc) * 10        ' Changing this factor to 10 (ratio of the units for Raw and mv) and not 5 since the ADC was configured for a higher value
                results(Loc) = results(Loc) / 65535
            End If
            Spread.Rows(Loc - 1).Cells(2).Value = results(Loc)  ' Loc refers to the channel #
        Next

        UpdateSampleCurrents = True
    End Function

    Private Sub Update_Button_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Update_Button.Click
        UpdateCurrents()
        If 0 = 1 Then UpdateSampleCurrents()
    End Sub

    Private Sub Done_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Done_Button.Click
        ' Copies the grid into KsToEdit before closing with OK, so the caller reads the edited
        ' wavelength currents from KsToEdit.
        GetData()
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ' Fetch the currents from the instrument
    Private Sub DownloadButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DownloadButton.Click
        ' Only the wavelength rows are redrawn after the download, and the rows after them keep
        ' showing their earlier values.
        ModComm.GetCurrents(ModInstrumentSettings.KsToEdit)

        Dim i As Integer

        ' Fill the data in the sheet
        For i = 1 To numWavelengths
            Spread.Rows(i - 1).Cells(0).Value = KsToEdit(i)
        Next
    End Sub

End Class
