''' <summary>
''' File > New: FormMain.NewFile reads FileToOpen after this dialog closes and creates the chosen
''' document type. Anything but OK leaves FileToOpen empty, so nothing is created.
''' </summary>
Public Class FormNewFile

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If OptOD.Checked Then
            FileToOpen = "OD"
        ElseIf OptKS.Checked Then
            FileToOpen = "KS"
        ElseIf OptCON.Checked Then
            FileToOpen = "CON"
        ElseIf OptZBK.Checked Then
            FileToOpen = "ZBK"
        ElseIf OptSTAT.Checked Then
            FileToOpen = "STAT"
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        FileToOpen = ""
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FormNewFile_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Left = FormMain.Left + FormMain.Width / 2 - Me.Width / 2
        Me.Top = FormMain.Top + FormMain.Height / 2 - Me.Height / 2
        ' FileToOpen outlives the dialog, so the last choice is cleared here and closing without OK
        ' creates nothing.
        FileToOpen = ""
    End Sub
End Class
