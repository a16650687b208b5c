''' <summary>
''' Auto-bias standard for FormConstituentEdit. The caller sets SlopeToEdit, BiasToEdit and
''' StdToEdit first; only the standard can be changed here, and it is written back only on OK.
''' </summary>
Public Class FormAdjustStandard

    ''' <summary>
    ''' Val takes the leading number, as FormConstituentEdit does, so text with no number gives 0.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        StdToEdit = Val(txtStandard.Text)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FormAdjustStandard_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtSlope.Text = FormatNumber(SlopeToEdit, 6)
        txtBias.Text = FormatNumber(BiasToEdit, 6)
        txtStandard.Text = FormatNumber(StdToEdit, 6)
        txtStandard.Select()
    End Sub
End Class
