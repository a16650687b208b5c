''' <summary>
''' When loaded, the form centres itself over FormMain and clears the shared isCancelled flag. Its
''' cancel button sets that flag and closes with a Cancel result, so callers can check either one.
''' </summary>
Public Class FormMessage
   Private Sub FormMessage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

      isCancelled = False

      Me.Left = CInt(FormMain.Left + (FormMain.Width / 2) - (Me.Width / 2))
      Me.Top = CInt(FormMain.Top + (FormMain.Height / 2) - (Me.Height / 2))

      Me.Text = "BRARORIA-101RZ Communications"

   End Sub

   Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
      isCancelled = True
      Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
      Me.Close()
   End Sub
End Class
