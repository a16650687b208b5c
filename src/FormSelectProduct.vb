''' <summary>
''' A modal picker that lists ten product slots for the current instrument type and stores the
''' chosen non-empty slot in cPredicting. The Load handler centres the dialog over FormMain, fills
''' ProdList from whichever product table InstrumentType selects, and records blank names in
''' isEmpty. The OK handler then checks isEmpty before accepting. Slots are numbered 1 to 10 in
''' isEmpty and cPredicting but shown as "Product #0" to "#9", so list index k maps to slot k+1.
''' </summary>
Public Class FormSelectProduct
    ''' <summary>
    ''' Only indices 1 to 10 are used, one per slot; index 0 is never set.
    ''' </summary>
    Dim isEmpty(10) As Boolean
    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK_Button.Click

        If isEmpty(ProdList.SelectedIndex + 1) = True Then
            MsgBox("Selected product is empty.  Select another product or choose Cancel", MsgBoxStyle.Exclamation, "Error")
            ' None keeps the dialog open for another choice. OK_Button has no DialogResult of its
            ' own: under Mono a button's result closes a dialog before its Click handler runs.
            Me.DialogResult = Windows.Forms.DialogResult.None
        Else
            ' For example, choosing the third line ("Product #2") stores 3.
            cPredicting = ProdList.SelectedIndex + 1
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancel_Button.Click

        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub FormSelectProduct_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Left = FormMain.Left + FormMain.Width / 2 - Me.Width / 2
        Me.Top = FormMain.Top + FormMain.Height / 2 - Me.Height / 2

        ProdList.Items.Clear()
        Dim i As Integer = 1
        While i < 11
            Dim strTemp As String = ""
            ' Any other InstrumentType leaves strTemp empty, so every slot shows <EMPTY> and OK
            ' rejects all of them.
            Select Case InstrumentType
                Case "101"
                    ' cProds101 is indexed by the slot number itself, while cProds50 and cProdsAH
                    ' are indexed from 0; trailing null characters are stripped from the stored
                    ' name.
                    strTemp = cProds101(i).pname.Trim(Chr(0))
                Case "50"
                    strTemp = TrimWhitespace(cProds50(i - 1).pname & "")
                Case "AH"
                    If AHPChange Then
                        strTemp = AHPlist(i)
                    Else
                        strTemp = cProdsAH(i - 1).pname
                    End If
            End Select

            ' A nonzero length counts as true, so any name marks the slot as filled.
            If strTemp.Length Then
                ProdList.Items.Add("Product #" & CStr(i - 1) & " : " & strTemp)
                isEmpty(i) = False
            Else
                ProdList.Items.Add("Product #" & CStr(i - 1) & " : " & "<EMPTY>")
                isEmpty(i) = True
            End If

            i = i + 1
        End While
        
        ProdList.SelectedIndex = 0

        ' With Cancel hidden, the user must pick a filled product to leave through the buttons.
        If AHPChange Then
            Cancel_Button.Visible = False
            OK_Button.Left = 62
        End If
    End Sub

End Class
