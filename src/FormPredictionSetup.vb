''' <summary>
''' Gathers the settings for a prediction run: a constituent number from 1 to 12, values read from a
''' .ks1 file, and an optional list of excluded samples. Load resets the choice list, the exclusion
''' list and the file path. Choosing a file stores its values and name in PKFile. OK needs a file
''' path, sets predCon, closes the dialog and then calls FormMain.PredictionView.
''' </summary>
Public Class FormPredictionSetup

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click


        ' OK does nothing until a file is loaded, because txtKFile is only filled after ReadKsFile
        ' succeeds.
        If txtKFile.Text = "" Then Exit Sub

        ' predCon is 1-based: the first list entry is constituent 1.
        predCon = cmbCons.SelectedIndex + 1
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()


        ' This call runs after Close, so predCon and PKFile are already set when PredictionView
        ' starts.
        FormMain.PredictionView()
       
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click

        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FormPredictionSetup_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        cmbCons.Items.Clear()
        For i = 1 To 12
            cmbCons.Items.Add(CStr(i))
        Next i
        cmbCons.SelectedIndex = 0

        ' Slot 0 is not a sample, so UBound(IDList) gives the excluded count.
        ReDim IDList(0)
        txtKFile.Text = ""
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Dim Ks() As Double

        With OpenFileDialog
            .AddExtension = True
            .FileName = ""
            .Filter = "KS Files (*.ks1)|*.ks1"
            .FilterIndex = 1
            .InitialDirectory = SaveDirectory
            .Multiselect = False


            If .ShowDialog = Windows.Forms.DialogResult.OK Then

                ' ReadKsFile gives the format message and Nothing for a file that does not fit.
                Ks = ReadKsFile(.FileName)
                If Ks Is Nothing Then Exit Sub
                PKFile.Ks = Ks

                ' The file was just read, so PKFile has no unsaved changes.
                PKFile.isDirty = False
                PKFile.FileName = .FileName
                txtKFile.Text = .FileName

            End If

        End With

    End Sub

  
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click


        ' Sets IDListPointer from the current prediction file's sIndex before the sample ID form
        ' opens.
        IDListPointer = FileManager(predPointer).sIndex
 
        FormEnterSampleIDs.ShowDialog()

        ' The form is modal, so the count shows IDList as FormEnterSampleIDs left it.
        lblExcluded.Text = CStr(UBound(IDList)) & " Samples Excluded"

    End Sub
End Class
