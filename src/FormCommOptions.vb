Imports System.IO.Ports
Public Class FormCommOptions

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK_Button.Click
        'Open up and save the selected COM port.
        If InStr(PortList.Items(PortList.SelectedIndex), "(un") > 0 Then
            MsgBox("The selected COM Port is unavailable.", MsgBoxStyle.Exclamation, "Communications Options")
        Else
            ComPort = PortList.Items(PortList.SelectedIndex)
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Veldevex\ZX-101RZRZ", "Port", ComPort)
            Close()
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancel_Button.Click
        'Just close.
        Close()
    End Sub

    Private Sub FormCommOptions_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim PortsAvailable() As String
        Dim PortAvailable As String
        Dim ComPortFound As Boolean = False

        PortList.Items.Clear()
        PortsAvailable = SerialPort.GetPortNames()
        For Each PortAvailable In PortsAvailable
            PortList.Items.Add(PortAvailable)
            If PortAvailable = ComPort Then ComPortFound = True
        Next PortAvailable
        ' Keeps the saved port visible but marked, and OK refuses any item containing "(un". With
        ' no ports on the computer, this is the only item, which the final check reports.
        If ComPortFound = False Then PortList.Items.Add(ComPort & " (unavailable)")
        ' Set sorting.
        PortList.Sorted = True 'OK
        ' Find the index of the one that matches. Remember to look at the portion up to the parenthesis as well.
        Dim Index As Integer = 0
        ' Sorting is switched on first because it reorders the items, so Index counts positions in
        ' the sorted list.
        For Each PortAvailable In PortList.Items
            ' At most one item matches: the exact saved port, or the placeholder that exists only
            ' when no exact match was found.
            If PortAvailable = ComPort Or InStr(PortAvailable, "(un") > 0 Then PortList.SelectedIndex = Index
            Index = Index + 1
        Next
        ' Do a sanity check.
        If PortList.Items.Count = 1 And InStr(PortList.Items(PortList.SelectedIndex), "(un") > 0 Then MsgBox("The are no COM Ports available on this computer.", MsgBoxStyle.Exclamation, "Communications Options")
    End Sub

End Class
