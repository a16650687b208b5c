Public Class FormMLRSetup

    ''' <summary>
    ''' Sets the options FormMLRProgress and FormMLRResults read, then runs the reduction of the
    ''' document at mlrPointer. Nothing is set or started while a check fails.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim i As Integer
        Dim samplesLeft As Integer

        If lstCons.CheckedItems.Count = 0 Then
            MsgBox("Select at least one constituent to reduce.", MsgBoxStyle.Exclamation, Text)
            Exit Sub
        End If
        If lstFilters.CheckedItems.Count = 0 Then
            MsgBox("Select at least one filter.", MsgBoxStyle.Exclamation, Text)
            Exit Sub
        End If
        ' Each tumble removes one sample, and the last fit still needs more samples than filters.
        samplesLeft = SampleFiles(FileManager(mlrPointer).sIndex).numSamples - UBound(IDList)
        If numTumble.Value >= samplesLeft - lstFilters.CheckedItems.Count Then
            MsgBox("The number of tumbles must be less than the samples left after exclusions (" & samplesLeft & _
                   ") minus the filters chosen (" & lstFilters.CheckedItems.Count & ").", MsgBoxStyle.Exclamation, Text)
            Exit Sub
        End If

        ' Item i - 1 of each list is constituent or filter i.
        For i = 1 To 12
            ConOptions(i) = lstCons.GetItemChecked(i - 1)
        Next i
        For i = 1 To numWavelengths + numTemps
            FilterOptions(i) = lstFilters.GetItemChecked(i - 1)
        Next i
        numTumbles = numTumble.Value
        MLRFast = chkFast.Checked
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

        ' The reduction runs once FormMLRProgress is shown, and the form closes itself when it ends.
        ' A new one each time, as Mono raises Shown only once per form.
        Dim FormMLRProgress As New FormMLRProgress
        FormMLRProgress.ShowDialog()
        If mlrSuccess And Not mlrCancelled Then
            FormMain.MLRView()
        End If

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        mlrCancelled = True
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FormMLRSetup_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        lstCons.Items.Clear()
        For i = 1 To 12
            lstCons.Items.Add("CON: " & i)
        Next i

        ' Wavelengths, then the temperatures, named as the OD grid heads them; all in by default.
        lstFilters.Items.Clear()
        For i = 1 To numWavelengths
            lstFilters.Items.Add(CStr(Wavelength(i)), True)
        Next i
        If numTemps = 1 Then
            lstFilters.Items.Add("AmbT", True)
        Else
            lstFilters.Items.Add("SmpT", True)
            lstFilters.Items.Add("AmbT", True)
        End If

        ' Setting the value the box already holds leaves Mono's NumericUpDown deaf to the first
        ' typed edit, so the 0 is set as a change.
        numTumble.Value = 1
        numTumble.Value = 0
        chkFast.Checked = False

        ' Slot 0 is not a sample, so UBound(IDList) gives the excluded count.
        ReDim IDList(0)
        lblExcluded.Text = "0 Samples Excluded"
    End Sub

    Private Sub btnExclude_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExclude.Click

        IDListPointer = FileManager(mlrPointer).sIndex

        FormEnterSampleIDs.ShowDialog()

        lblExcluded.Text = CStr(UBound(IDList)) & " Samples Excluded"

    End Sub
End Class
