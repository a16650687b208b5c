Public Class FormEnterSampleIDs
    Dim initNum As Integer

    ' Restore IDList to its initial number of samples
    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' IDs are only ever appended, so cutting back to the count seen at load drops exactly
        ' those added here.
        ReDim Preserve IDList(initNum)
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ' The close box cancels too, so it restores IDList as Cancel does.
    Private Sub FormEnterSampleIDs_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Me.DialogResult <> Windows.Forms.DialogResult.OK Then ReDim Preserve IDList(initNum)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' With an empty list, OK is reported as Cancel.
        If listID.Items.Count > 0 Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
        Me.Close()
    End Sub

    Private Sub AddSample()
        Dim k, num As Integer

        ' Return if sample field is empty
        If txtID.Text = "" Then
            Exit Sub
        End If

        ' Check if selected sample ID exists
        num = IsSampleInFile(txtID.Text, IDListPointer)
        ' Zero means the ID was not found; any other value is stored as the sample's index.
        If num = 0 Then
            MsgBox("Sample ID not in file", MsgBoxStyle.Exclamation, "Error")
            txtID.Text = ""
            Exit Sub
        End If

        ' Check if selected sample is not already in the excluded list
        For k = 1 To listID.Items.Count
            If listID.Items.Item(k - 1) = txtID.Text Then
                MsgBox("Sample ID already in excluded list", MsgBoxStyle.Exclamation, "Error")
                txtID.Text = ""
                Exit Sub
            End If
        Next

        ' Add Selected Sample to IDList
        listID.Items.Add(txtID.Text)
        ReDim Preserve IDList(listID.Items.Count)
        ' IDList is 1-based, so the new sample index goes in the slot equal to the new item count.
        IDList(listID.Items.Count) = num
        txtID.Text = ""

    End Sub


    Private Sub TextBox1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtID.KeyDown
        If e.KeyCode = Keys.Enter Then
            AddSample()
        End If
    End Sub

    Private Sub FormEnterSampleIDs_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim k As Integer

        ' Initialize
        ' Mono keeps the last result from one ShowDialog to the next, so the close box would give OK.
        Me.DialogResult = Windows.Forms.DialogResult.None
        txtID.Text = ""
        listID.Items.Clear()

        ' Slot 0 of IDList is unused.
        For k = 1 To UBound(IDList)
            listID.Items.Add(SampleFiles(IDListPointer).SampleArray(IDList(k)).ID)
        Next

        ' Keep track of initial numbers of samples
        initNum = UBound(IDList)
        txtID.Select()

    End Sub

    Private Sub Add_Button_Click(sender As Object, e As EventArgs) Handles Add_Button.Click
        AddSample()
    End Sub
End Class
