''' <summary>
''' Shows a product name and up to four result values from shared state (cPredicting, cpResults,
''' cpProd, cpKvals and the product tables), then lets the user dismiss it. On load the labels are
''' cleared and then filled from one of two sources: a stored product entry chosen by cPredicting,
''' or, when cPredicting is zero or negative, cpProd and cpKvals. The caller must set that state
''' before showing the form. The buttons only set DialogResult and close, and change none of that
''' state.
''' </summary>
Public Class FormResults

    ''' <summary>
    ''' Reports OK to a caller waiting on ShowDialog.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Reports Cancel. Nothing read on load is undone or changed.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FormResults_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ctemp As String

        ' Clearing every label first means any slot not filled below shows blank instead of
        ' leftover or designer text.
        lblProd.Text = ""
        lblCon1.Text = ""
        lblCon2.Text = ""
        lblCon3.Text = ""
        lblCon4.Text = ""

        ' A positive cPredicting selects a stored product entry, whose condition names label the
        ' results.
        If cPredicting > 0 Then

            ' ctemp picks which product table is read. Each case fills the same four slots from
            ' cpResults(1) to cpResults(4).
            ctemp = "101"
            Select Case ctemp
                Case "101"
                    ' Trimming Chr(0) strips NUL padding from fixed-length names, so a slot whose
                    ' name is only padding compares equal to "" and its label stays blank.
                    lblProd.Text = cProds101(cPredicting).pname.Trim(Chr(0))
                    If cProds101(cPredicting).con(1).cname.Trim(Chr(0)) <> "" Then
                        ' FormatNumber rounds to one decimal, so a result of 3.456 shows as "name
                        ' = 3.5".
                        lblCon1.Text = cProds101(cPredicting).con(1).cname.Trim(Chr(0)) + " = " + FormatNumber(cpResults(1), 1)
                    End If
                    If cProds101(cPredicting).con(2).cname.Trim(Chr(0)) <> "" Then
                        lblCon2.Text = cProds101(cPredicting).con(2).cname.Trim(Chr(0)) + " = " + FormatNumber(cpResults(2), 1)
                    End If
                    If cProds101(cPredicting).con(3).cname.Trim(Chr(0)) <> "" Then
                        lblCon3.Text = cProds101(cPredicting).con(3).cname.Trim(Chr(0)) + " = " + FormatNumber(cpResults(3), 1)
                    End If
                    If cProds101(cPredicting).con(4).cname.Trim(Chr(0)) <> "" Then
                        lblCon4.Text = cProds101(cPredicting).con(4).cname.Trim(Chr(0)) + " = " + FormatNumber(cpResults(4), 1)
                    End If
                Case "50"
                    ' cProds50 is read one position lower, so cPredicting 1 reads element 0.
                    lblProd.Text = cProds50(cPredicting - 1).pname.Trim(Chr(0))
                    If cProds50(cPredicting - 1).con(1).cname.Trim(Chr(0)) <> "" Then
                        lblCon1.Text = cProds50(cPredicting - 1).con(1).cname.Trim(Chr(0)) + " = " + FormatNumber(cpResults(1), 1)
                    End If
                    If cProds50(cPredicting - 1).con(2).cname.Trim(Chr(0)) <> "" Then
                        lblCon2.Text = cProds50(cPredicting - 1).con(2).cname.Trim(Chr(0)) + " = " + FormatNumber(cpResults(2), 1)
                    End If
                    If cProds50(cPredicting - 1).con(3).cname.Trim(Chr(0)) <> "" Then
                        lblCon3.Text = cProds50(cPredicting - 1).con(3).cname.Trim(Chr(0)) + " = " + FormatNumber(cpResults(3), 1)
                    End If
                    If cProds50(cPredicting - 1).con(4).cname.Trim(Chr(0)) <> "" Then
                        lblCon4.Text = cProds50(cPredicting - 1).con(4).cname.Trim(Chr(0)) + " = " + FormatNumber(cpResults(4), 1)
                    End If
                Case "AH"
                    lblProd.Text = cProdsAH(cPredicting).pname.Trim(Chr(0))
                    If cProdsAH(cPredicting).con(1).cname.Trim(Chr(0)) <> "" Then
                        lblCon1.Text = cProdsAH(cPredicting).con(1).cname.Trim(Chr(0)) + " = " + FormatNumber(cpResults(1), 1)
                    End If
                    If cProdsAH(cPredicting).con(2).cname.Trim(Chr(0)) <> "" Then
                        lblCon2.Text = cProdsAH(cPredicting).con(2).cname.Trim(Chr(0)) + " = " + FormatNumber(cpResults(2), 1)
                    End If
                    If cProdsAH(cPredicting).con(3).cname.Trim(Chr(0)) <> "" Then
                        lblCon3.Text = cProdsAH(cPredicting).con(3).cname.Trim(Chr(0)) + " = " + FormatNumber(cpResults(3), 1)
                    End If
                    If cProdsAH(cPredicting).con(4).cname.Trim(Chr(0)) <> "" Then
                        lblCon4.Text = cProdsAH(cPredicting).con(4).cname.Trim(Chr(0)) + " = " + FormatNumber(cpResults(4), 1)
                    End If
                Case Else
                    ' With no matching table, only this message appears and every label stays
                    ' blank.
                    MsgBox("Undefined Product for Predicting Results")
            End Select

        Else
            ' Shows cpProd with generic "Con n" labels, and only for slots whose cpKvals flag is
            ' True.
            lblProd.Text = cpProd
            If cpKvals(1) Then lblCon1.Text = "Con 1 = " + FormatNumber(cpResults(1), 1)
            If cpKvals(2) Then lblCon2.Text = "Con 2 = " + FormatNumber(cpResults(2), 1)
            If cpKvals(3) Then lblCon3.Text = "Con 3 = " + FormatNumber(cpResults(3), 1)
            If cpKvals(4) Then lblCon4.Text = "Con 4 = " + FormatNumber(cpResults(4), 1)
        End If

        ' Focusing OK lets Enter or Space accept the dialog at once.
        OK_Button.Focus()

    End Sub

End Class
