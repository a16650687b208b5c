''' <summary>
''' Collects one row of values in a grid dialog: key presses are filtered while a cell is edited,
''' each finished edit is cleaned up, and OK copies the twelve numeric cells into enterCon.
''' EditingControlShowing attaches the key filter to each edit box. The filter and CellEndEdit share
''' usedPoint. Load resets the row count, that flag and the dialog result before each showing.
''' </summary>
Public Class FormEnterCon
    ''' <summary>
    ''' Set while the edit box holds a decimal point outside its selection, so a cell takes one
    ''' point.
    ''' </summary>
    Dim usedPoint As Boolean
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim i As Integer
        ' Cell 0 is the ID, so CON i is cell i.
        For i = 1 To 12
            ' Reads the values CellEndEdit left behind, so each edited numeric cell holds the
            ' number Val produced.
            enterCon(i) = Spread.Rows(0).Cells(i).Value
        Next
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FormEnterCon_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Spread.RowCount = 1
        usedPoint = False
        ' Mono keeps the last result from one ShowDialog to the next, so the close box would give OK.
        Me.DialogResult = System.Windows.Forms.DialogResult.None

    End Sub

    Private Sub Spread_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Spread.CellEndEdit
        If Spread.CurrentCell.ColumnIndex > 0 Then
            ' Val reads the leading number and stops at the first character it can't parse, so
            ' "12.5x" becomes 12.5 and an empty cell becomes 0.
            Spread.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = Val(Spread.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
        End If
        If Spread.CurrentCell.ColumnIndex = 0 Then
            If Spread.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = "" Then
                Spread.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = "0"
            End If
        End If
        usedPoint = False
    End Sub

    Private Sub Spread_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles Spread.EditingControlShowing
        Dim tb As TextBox = DirectCast(e.Control, TextBox)

        ' Removing the handler before adding it keeps only one, since the grid can hand back the
        ' same TextBox for later edits and each AddHandler would add another call.
        RemoveHandler tb.KeyPress, AddressOf txtEdit_Keypress
        AddHandler tb.KeyPress, AddressOf txtEdit_Keypress
    End Sub

    Private Sub txtEdit_Keypress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        Dim tb As TextBox = DirectCast(sender, TextBox)
        If Spread.CurrentCell.ColumnIndex > 0 Then
            ' Checks the text that would remain once the key replaces the selection, so a point
            ' inside the selection can be typed over: with "1.5" and ".5" selected, "1" remains
            ' and a point is allowed.
            usedPoint = tb.Text.Remove(tb.SelectionStart, tb.SelectionLength).Contains(".")
            If (IsNumeric(e.KeyChar.ToString) Or e.KeyChar = "-" Or e.KeyChar = ChrW(8) Or (e.KeyChar = "." And usedPoint = False)) Then
                e.Handled = False
                If e.KeyChar = "." Then
                    usedPoint = True
                End If
            Else
                e.Handled = True
            End If
        ElseIf Spread.CurrentCell.ColumnIndex = 0 Then
            ' The ID cell accepts any character except a comma.
            If (e.KeyChar = ",") Then
                e.Handled = True
            End If
        End If

    End Sub
End Class
