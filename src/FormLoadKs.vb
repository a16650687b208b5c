''' <summary>
''' Chooses the KS files FormCollect predicts with when cPredicting is -1: one .ks1 per reaction
''' 1 to 4 into cpKs(p, 0 To numKs - 1), marked in cpKvals(p). OK also sets cpAvg and cpProd, and
''' is refused until at least one file has loaded.
''' </summary>
Public Class FormLoadKs

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim p As Integer
        Dim boxes() As TextBox = {txtKFile1, txtKFile2, txtKFile3, txtKFile4}

        If Not (cpKvals(1) Or cpKvals(2) Or cpKvals(3) Or cpKvals(4)) Then Exit Sub

        ' FormResults shows cpProd as the product: the typed name, or else the loaded file names.
        cpProd = txtProd.Text
        If cpProd = "" Then
            For p = 1 To 4
                If cpKvals(p) Then
                    If cpProd <> "" Then cpProd = cpProd & ", "
                    cpProd = cpProd & IO.Path.GetFileName(boxes(p - 1).Text)
                End If
            Next p
        End If
        cpAvg = chkAvg.Checked
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FormLoadKs_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim p As Integer

        Me.Left = FormMain.Left + FormMain.Width / 2 - Me.Width / 2
        Me.Top = FormMain.Top + FormMain.Height / 2 - Me.Height / 2

        ' Every collection starts with no Ks loaded.
        For p = 1 To 4
            cpKvals(p) = False
        Next p
        txtKFile1.Text = ""
        txtKFile2.Text = ""
        txtKFile3.Text = ""
        txtKFile4.Text = ""
        txtProd.Text = ""
        chkAvg.Checked = False
    End Sub

    ''' <summary>
    ''' Browse button n loads reaction n. A file that does not fit this instrument gets the format
    ''' message and leaves that reaction as it was.
    ''' </summary>
    Private Sub Browse_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click, Button2.Click, Button3.Click, Button4.Click
        Dim boxes() As TextBox = {txtKFile1, txtKFile2, txtKFile3, txtKFile4}
        Dim Ks() As Double
        Dim p As Integer
        Dim k As Integer

        p = Array.IndexOf(New Button() {Button1, Button2, Button3, Button4}, sender) + 1

        With OpenFileDialog
            .AddExtension = True
            .FileName = ""
            .Filter = "KS Files (*.ks1)|*.ks1"
            .FilterIndex = 1
            .InitialDirectory = SaveDirectory
            .Multiselect = False

            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                Ks = ReadKsFile(.FileName)
                If Ks Is Nothing Then Exit Sub
                For k = 0 To numKs - 1
                    cpKs(p, k) = Ks(k)
                Next k
                cpKvals(p) = True
                boxes(p - 1).Text = .FileName
            End If
        End With
    End Sub
End Class
