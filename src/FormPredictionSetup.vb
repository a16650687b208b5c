Public Class FormPredictionSetup

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click


        If txtKFile.Text = "" Then Exit Sub

        ' predCon is 1-based: the first list entry is constituent 1.
        predCon = cmbCons.SelectedIndex + 1
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()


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
        On Error GoTo Incorrect

        Dim Seq() As String
        Dim s As String
        Dim Fields As New List(Of String)
        Dim sRead As IO.StreamReader
        Dim ptr As Integer
        Dim i As Integer

        With OpenFileDialog
            .AddExtension = True
            .FileName = ""
            .Filter = "KS Files (*.ks1)|*.ks1"
            .FilterIndex = 1
            .InitialDirectory = SaveDirectory
            .Multiselect = False


            If .ShowDialog = Windows.Forms.DialogResult.OK Then

                Seq = .FileName.Split("\")
                sRead = New IO.StreamReader(.FileName)
                s = sRead.ReadLine()

                ' The first line must equal numKs - 1; a non-numeric first line reads as 0 and is
                ' rejected.
                If Val(s) <> numKs - 1 Then
                    GoTo Incorrect
                End If

                Do While s IsNot Nothing
                    Fields.Add(s)
                    s = sRead.ReadLine()
                Loop
                ' Fields(0) is that count line. Wavelengths start at Fields(2) and repeat every 5
                ' lines.
                ptr = 2
                For i = 1 To numWavelengths
                    If Wavelength(i) <> CInt(Fields(ptr)) Then
                        GoTo Incorrect
                    End If
                    ptr = ptr + 5
                Next i
                For i = 1 To numTemps
                    ' Temperature entries must read as the last wavelength plus 1, 2, and so on.
                    If Wavelength(numWavelengths) + i <> CInt(Fields(ptr)) Then
                        GoTo Incorrect
                    End If
                    ptr = ptr + 5
                Next i
                ' The Ks run consecutively from one line before the last stepped position.
                ptr = ptr - 1
                ReDim PKFile.Ks(numKs)
                For i = 1 To numKs
                    PKFile.Ks(i - 1) = Val(Fields(ptr))
                    ptr = ptr + 1
                Next i

                PKFile.isDirty = False
                PKFile.FileName = .FileName
                txtKFile.Text = .FileName

            End If

        End With

Exit Sub

' Any runtime error in this handler, such as a short file or a non-numeric field, also lands here.
Incorrect:
        MsgBox("KS file format is incorrect for this instrument." & vbCrLf & vbCrLf & "There are an incorrect number of Ks.", vbExclamation + vbOKOnly, "Incorrect File.")
        

    End Sub

  
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click


        IDListPointer = FileManager(predPointer).sIndex
 
        FormEnterSampleIDs.ShowDialog()

        lblExcluded.Text = CStr(UBound(IDList)) & " Samples Excluded"

    End Sub
End Class
