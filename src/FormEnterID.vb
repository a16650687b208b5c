''' <summary>
''' Asks for an ID and passes it back through ModOD.IDSearch. Load and Cancel clear it and OK sets
''' it to the typed text, so after Cancel or the close box a caller reads an empty string.
''' </summary>
Public Class FormEnterID

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ModOD.IDSearch = textID.Text
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ModOD.IDSearch = ""
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FormEnterID_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ModOD.IDSearch = ""
        textID.Text = ""
        textID.Select()
    End Sub
End Class
