''' <summary>
''' Options dialog that keeps a three-way print choice and a chart on/off flag in the current user's
''' registry key. Load fills in missing values, then reads both values into PrintOptions and
''' PrintChart and the controls. OK writes the control state back to the registry and the fields,
''' while Cancel writes nothing.
''' </summary>
Public Class FormMLRPrintOptions

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Opt3 is the fallback, so 3 is saved whenever neither Opt1 nor Opt2 is checked.
        If Opt1.Checked Then
            PrintOptions = 1
        ElseIf Opt2.Checked Then
            PrintOptions = 2
        Else
            PrintOptions = 3
        End If
        ' Saved as a string, and Load converts it back with CType, so "2" becomes 2.
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Veldevex\BRARORIA-101RZRZ", "MLROpt1", CStr(PrintOptions))

        PrintChart = Check1.Checked
        If PrintChart Then
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Veldevex\BRARORIA-101RZRZ", "MLROpt2", "1")
        Else
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Veldevex\BRARORIA-101RZRZ", "MLROpt2", "0")
        End If

        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub

    ''' <summary>
    ''' PrintOptions and PrintChart keep the values Load read from the registry.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Private Sub FormMLRPrintOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A missing value defaults to "1", so a first run selects Opt1 and turns the chart on.
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Veldevex\BRARORIA-101RZRZ", "MLROpt1", Nothing) Is Nothing Then
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Veldevex\BRARORIA-101RZRZ", "MLROpt1", "1")
        End If

        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Veldevex\BRARORIA-101RZRZ", "MLROpt2", Nothing) Is Nothing Then
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Veldevex\BRARORIA-101RZRZ", "MLROpt2", "1")
        End If


        PrintOptions = CType(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Veldevex\BRARORIA-101RZRZ", "MLROpt1", Nothing), Integer)
        ' A stored value outside 1 to 3 matches no case, so the buttons keep their designer state.
        Select Case PrintOptions
            Case 1
                Opt1.Checked = True
                Opt2.Checked = False
                Opt3.Checked = False
            Case 2
                Opt2.Checked = True
                Opt1.Checked = False
                Opt3.Checked = False
            Case 3
                Opt3.Checked = True
                Opt2.Checked = False
                Opt1.Checked = False
        End Select

        ' Only 1 turns the chart on, so "0" or any other number clears it.
        If CType(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Veldevex\BRARORIA-101RZRZ", "MLROpt2", Nothing), Integer) = 1 Then
            PrintChart = True
            Check1.Checked = True
        Else
            PrintChart = False
            Check1.Checked = False
        End If
    End Sub
End Class
