''' <summary>
''' Shows two print options as check boxes, loading them from the current user's registry when the
''' dialog opens. On OK it copies the boxes into the shared PPrintPlot and PPrintResiduals flags and
''' saves each as "1" or "0". Cancel saves nothing, but the flags keep the values set during
''' loading.
''' </summary>
Public Class FormPredictionPrint

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        PPrintPlot = chkPlot.Checked
        PPrintResiduals = chkResid.Checked

        ' The value is stored as the string "1" or "0", which the Load handler reads back with
        ' CInt.
        If PPrintPlot Then
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Veldevex\ZX-101RZRZ", "PPrintPlot", "1") 'Save key
        Else
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Veldevex\ZX-101RZRZ", "PPrintPlot", "0") 'Save key
        End If

        If PPrintResiduals Then
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Veldevex\ZX-101RZRZ", "PPrintResiduals", "1") 'Save key
        Else
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Veldevex\ZX-101RZRZ", "PPrintResiduals", "0") 'Save key
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FormPredictionPrint_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Both options start on. Only a stored value that converts to 0 turns one off, so a
        ' missing key or value leaves it checked.
        PPrintPlot = True
        PPrintResiduals = True
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Veldevex\ZX-101RZRZ", "PPrintPlot", Nothing) <> Nothing Then
            If CInt(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Veldevex\ZX-101RZRZ", "PPrintPlot", Nothing)) = 0 Then
                PPrintPlot = False
            End If
        End If
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Veldevex\ZX-101RZRZ", "PPrintResiduals", Nothing) <> Nothing Then
            If CInt(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Veldevex\ZX-101RZRZ", "PPrintResiduals", Nothing)) = 0 Then
                PPrintResiduals = False
            End If
        End If
        chkPlot.Checked = PPrintPlot
        chkResid.Checked = PPrintResiduals

    End Sub
End Class
