Public Class FormCollect

  'Collection form

  Private sw(2) As Switch101XL
  ''' <summary>
  ''' This is the number of repeats kept in the current take-5 run, from 0 to 5.
  ''' </summary>
  Private take5count As Integer

  'Before showing, decide which product we should be predicting
  Private Sub FormCollect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    ' The form stays hidden while the prediction questions are asked, and is shown once it is
    ' positioned.
    Me.Hide()

    'Default predicting value to database mode
    cPredicting = 0
    cpResults(1) = 0.0
    cpResults(2) = 0.0
    cpResults(3) = 0.0
    cpResults(4) = 0.0
    cpKvals(1) = False
    cpKvals(2) = False
    cpKvals(3) = False
    cpKvals(4) = False
    cpAvg = False

    'Take 5
    If DoTake5 Then

      'Keep track of how many we have taken
      take5count = 0

      'Update the form title
      Me.Text = "Collect Take 5"
      ' Take-5 skips the prediction questions, so cPredicting stays 0 and each repeat just asks to
      ' save.
      GoTo SkipQuestions
    End If

    'Library mode already chosen
    If MsgBox("Predict a product from the instrument to screen?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Question") = MsgBoxResult.Yes Then
      GetProductInfo()

      'Ask user if we are screening against a KS file instead
    ElseIf MsgBox("Predict a product from a KS file?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Question") = MsgBoxResult.Yes Then
      If FormLoadKs.ShowDialog = Windows.Forms.DialogResult.OK Then
        ' K-value file mode is only set when the load dialog returns OK.
        cPredicting = -1
      End If
    End If

SkipQuestions:
    'Show me in the middle of the application on load
    Me.Left = FormMain.Left + (FormMain.Width / 2) - (Me.Width / 2)
    Me.Top = FormMain.Top + (FormMain.Height / 2) - (Me.Height / 2)
    Me.Show()
    Me.Owner = FormMain

    'Refresh sample lists
    UpdateDisplay()

  End Sub

  Private Sub UpdateDisplay()
    Dim ss As String
    Dim i As Integer

    'Figure out a proper display message
    ss = " samples"
    ' The singular wording is used only when exactly one sample is present.
    If SampleFiles(isCollecting).numSamples = 1 Then
      ss = " sample"
    End If

    'Update number of samples
    lblNumSamples.Text = "" & SampleFiles(isCollecting).numSamples & ss & " in the file."

    'Figure out how many samples to display
    i = 20
    ' The list shows at most 20 IDs.
    If SampleFiles(isCollecting).numSamples < 20 Then
      i = SampleFiles(isCollecting).numSamples
    End If

    'Update label
    lblLastSamples.Text = "Last " & i & ss & " collected:"

    'Update list
    IDList.Items.Clear()
    ' The upper bound is read once, before i is reused as the loop index, so it lists the newest
    ' entries first. For example, with 25 samples it shows entries 25 down to 6.
    For i = 0 To i - 1
      IDList.Items.Add(SampleFiles(isCollecting).SampleArray(SampleFiles(isCollecting).numSamples - i).ID)
    Next

    'Clear ID box
    If DoTake5 Then
      If (take5count > 0) And (take5count < 5) Then
        ' While a take-5 run is in progress, the last character is replaced with the next repeat
        ' number. For example, "ABC-1" becomes "ABC-2". At a count of 0 or 5 the box is cleared
        ' instead, and the next ID starts a new run.
        txtID.Text = txtID.Text.Substring(0, txtID.Text.Length - 1) & take5count + 1
      Else
        take5count = 0
        txtID.Text = ""
      End If
    Else
      txtID.Text = ""
    End If
    txtID.Focus()

  End Sub

  Private Sub IDKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtID.KeyPress

    ' IDs are capped at 30 characters, and once the box is full only Enter gets through.
    If (txtID.TextLength = 30) And (Asc(e.KeyChar) <> 13) Then
      e.Handled = True
      Exit Sub
    End If
    'Check for enter, or for disallowed characters, and filter it out
    If ((Asc(e.KeyChar) < 32) Or (Asc(e.KeyChar) > 126) Or Asc(e.KeyChar) = 44) And (Asc(e.KeyChar) <> 8) Then
      If Asc(e.KeyChar) = 13 Then btnCollect_Click(sender, e)
      e.Handled = True
    End If

  End Sub

  Private Sub btnCollect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCollect.Click

    Dim inp() As Double
    Dim cs As Boolean

    'Make sure the user has entered a name
    If txtID.Text.Length = 0 Then
      MsgBox("You must enter a sample ID.", MsgBoxStyle.Exclamation, "Error")
      Exit Sub
    End If

    'Validate
    If IsSampleInFile(txtID.Text, isCollecting) > 0 Then
      MsgBox("That sample ID is already present in the data file," & vbCrLf & _
             "please select a unique sample ID.", _
             MsgBoxStyle.Exclamation, "Error")
      Exit Sub
    End If

    'Hide the collection window
    Me.Hide()

    'Prevent crash if neither window is open
    If (CollectingDocChart Is Nothing) And (CollectingDocGrid Is Nothing) Then
      MsgBox("Error loading data file.", MsgBoxStyle.Exclamation, "Error")
      Me.Close()
      Exit Sub
    End If

    'Make room for the ODs
    ReDim inp(32)
    ' Results are cleared for every sample, so a value from the previous sample is never stored
    ' with this one.
    cpResults(1) = 0.0
    cpResults(2) = 0.0
    cpResults(3) = 0.0
    cpResults(4) = 0.0

    'Accept save request?
    cs = False

    'Collect data
    If CollectData(inp) = True Then

      'If taking 5, add an indicator to this sample
      If DoTake5 Then

        'Increment count
        take5count = take5count + 1

        'Make sure this is the first one
        If take5count = 1 Then
          ' Only the first repeat gets the "-1" suffix; later ones are renumbered in
          ' UpdateDisplay.
          txtID.Text = txtID.Text & "-1"
        End If

      End If

      'Calculate potency
      If cPredicting <> 0 Then
        ' A cPredicting above 0 selects an instrument product, -1 selects K-value file mode, and 0
        ' skips prediction.
        CalculateResults(inp)
      End If

      'Add a sample to the array
      AddSample(isCollecting, inp, txtID.Text, cpResults, "N/A", "N/A")

      'Add sample data to file
      If CollectingDocChart Is Nothing Then
        ' The grid document is used only when no chart document is open.
        CollectingDocGrid.UpdateData()
      Else
        CollectingDocChart.AppendSample()
      End If

      'Do we want to save it?
      If cPredicting = 0 Then
        If MsgBox("Save this sample?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton1, "Save") = MsgBoxResult.Yes Then
          cs = True
        End If
      Else
        'Display results
        FormMain.UpdateODFiles(isCollecting)
        If FormResults.ShowDialog() = Windows.Forms.DialogResult.OK Then cs = True
      End If

      'Are we saving?
      If cs Then

        'Either save grid data or reprintthe chart data
        If CollectingDocChart Is Nothing Then
          CollectingDocGrid.SaveFile()
        Else
          CollectingDocChart.SaveFile()
        End If

      Else

        'We did not accept the save, so delete it again
        If DoTake5 Then

          'Decrement count
          If take5count > 0 Then

            'Decrement as we delete
            take5count = take5count - 1

            'Figure out which number should be next
            If take5count > 0 Then
              ' When a repeat is discarded, the suffix drops back by one, so "ABC-3" becomes
              ' "ABC-2". UpdateDisplay then sets it forward again, so the same repeat number is
              ' collected next.
              txtID.Text = txtID.Text.Substring(0, txtID.Text.Length - 1) & take5count
            Else
              ' With no repeats left, the two-character "-1" suffix is removed.
              txtID.Text = txtID.Text.Substring(0, txtID.Text.Length - 2)
            End If

          End If
        End If

        ' The sample was added before the user chose, so discarding removes the last entry and
        ' refreshes whichever documents are open.
        DeleteSample(isCollecting, SampleFiles(isCollecting).numSamples)
        'now update file if there is a document
        If Not CollectingDocChart Is Nothing Then
          CollectingDocChart.UpdateData()

        End If
        If Not CollectingDocGrid Is Nothing Then
          CollectingDocGrid.UpdateData()
        End If
      End If
    End If

    'Update this object's info
    UpdateDisplay()

    'Show the collection dialog again to collect more product results
    Me.Show()

  End Sub

  Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

    'Set collecting flag
    isCollecting = -1

    'Disconnect
    Disconnect()

    'Close this form
    Me.Close()

  End Sub

  Private Sub btnOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOptions.Click

    'Hide
    Me.Hide()

    'Open options as a dialog
    FormCommOptions.ShowDialog()

    'Reshow this form after window is closed
    Me.Show()

  End Sub

  Private Sub GetProductInfo()

    ' The 101 branch fills products 1 to 10, while the 50 and AH branches fill 0 to 9. This is why
    ' CalculateResults uses cPredicting directly for 101 and cPredicting - 1 for the others.
    Dim productNO As String = "101" '101=BRARORIA-101 VERSION, 50=BRARORIA-50 version; not ideal but it should check all pieces of code which need change in case in a non exe similar codebase.
    Dim t As Integer
    Dim p As Integer

    If productNO = "101" Then
      'BRARORIA-101 initialization of needed arrays Is repetative at best. Ideally they would be inialized when the calibartion is saved or loaded
      For t = 1 To 10
        ReDim cProds101(t).currents(16, 2)
        ReDim cProds101(t).con(4)
        For p = 1 To 4

          'BRARORIA-101 has 33 additional bytes for K values (Header + 32 bytes = 1 KS)
          ReDim cProds101(t).con(p).kval(17)
          '2*17           "HeaderByte & 32 K Value bytes"

        Next
        ReDim cProds101(t).curve_order(3)    'Needed for Curve Verification Calcualation
      Next

      'Get the product from the instrument
      If Get101XLProduct(cProds101, sw) Then

        'Allow user to verify/change instrument, which sometimes can't be detected
        If FormSelectProduct.ShowDialog() = Windows.Forms.DialogResult.Cancel Then cPredicting = 0

      End If
    ElseIf productNO = "50" Then
      'BRARORIA-50 initialization of needed arrays
      For t = 0 To 9
        ReDim cProds50(t).currents(16, 2)
        ReDim cProds50(t).con(4)
        For p = 1 To 4
          'BRARORIA-50 has 33 additional bytes for K values (Header + 32 bytes = 1 KS)
          ReDim cProds50(t).con(p).kval(17)
          '2*17           "HeaderByte & 32 K Value bytes"
        Next
        ReDim cProds50(t).curve_order(3)    'Needed for Curve Verification Calcualation
      Next

      'Get the product from the instrument
      If Get50Product(cProds50) Then
        'Allow user to verify/change instrument, which sometimes can't be detected
        If FormSelectProduct.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
          cPredicting = 0
        End If
      End If


    ElseIf productNO = "AH" Then 'BRARORIA-AH initialization of needed arrays
      For t = 0 To 9
        ReDim cProdsAH(t).con(4)  '1 to 4
        For p = 1 To 4
          'BRARORIA-AH has 33 additional bytes for K values (Header + 32 bytes = 1 KS)
          ReDim cProdsAH(t).con(p).kval(27)
          '2*17           "HeaderByte & 32 K Value bytes"
        Next
        ReDim cProdsAH(t).currents_u(16)   '0 to 16
        ReDim cProdsAH(t).currents_l(16)   '0 to 16
        ReDim cProdsAH(t).curve_check1(14)   '0 to 14        'Needed for Curve Verification Calcualation
        ReDim cProdsAH(t).curve_check2(14)   '0 to 14        'Needed for Curve Verification Calcualation
        ReDim cProdsAH(t).tmp(3)
      Next
      'Get the product from the instrument
      If GetAHProduct(cProdsAH) Then
        'Allow user to verify/change instrument, which sometimes can't be detected
        If FormSelectProduct.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
          cPredicting = 0
        End If
      End If
    Else
      MsgBox("Undefined Instrument Type")
    End If
  End Sub

  Private Sub CalculateResults(ByVal ods() As Double)
    Dim ink() As Double
    Dim p As Integer
    Dim k As Integer
    Dim inLL(2) As Double
    Dim productNO As String

    ReDim ink(32)

    'Predicting a product?
    If cPredicting > 0 Then

      productNO = "101"
      If productNO = "101" Then
        'Loop through reactions
        For p = 1 To 4
          'Load Ks
          For k = 0 To numKs - 1
            ' kval was sized 0 to 17 and ink 0 to 32, so numKs must not exceed 18 here.
            ink(k) = cProds101(cPredicting).con(p).kval(k)
          Next

          ' Readings 15 and 16 are passed separately in slots 1 and 2; slot 0 is not set.
          inLL(1) = ods(15)
          inLL(2) = ods(16)
          'Predict
          cpResults(p) = ModGlobals.Calculate(ods, inLL, ink, cProds101(cPredicting).con(p).slope, cProds101(cPredicting).con(p).bias)
        Next

        ' Bit 64 replaces reaction 3's own prediction with the mean of reactions 1 and 2. For
        ' example, 10.0 and 12.0 give 11.0.
        If (cProds101(cPredicting).enable_flags And AVERAGE_ENABLED) <> 0 Then
          'Average 1 and 2
          cpResults(3) = (cpResults(1) + cpResults(2)) / 2.0
        End If

      ElseIf productNO = "50" Then
        'Loop through reactions
        For p = 1 To 4
          'Load Ks
          For k = 0 To numKs - 1
            ink(k) = cProds50(cPredicting - 1).con(p).kval(k)
          Next

          inLL(1) = ods(15)
          inLL(2) = ods(16)
          'Predict
          cpResults(p) = ModGlobals.Calculate(ods, inLL, ink, cProds50(cPredicting - 1).con(p).slope, cProds50(cPredicting - 1).con(p).bias)
        Next

      ElseIf productNO = "AH" Then
        'Loop through reactions
        For p = 1 To 4
          'Load Ks
          For k = 0 To numKs - 1
            ink(k) = cProdsAH(cPredicting - 1).con(p).kval(k)
          Next

          inLL(1) = ods(15)
          inLL(2) = ods(16)
          'Predict
          cpResults(p) = ModGlobals.Calculate(ods, inLL, ink, cProdsAH(cPredicting - 1).con(p).kval(17), cProdsAH(cPredicting - 1).con(p).kval(18))   ' changed location of slope and bias field.
        Next
      Else
        MsgBox("Undefined Instrument Calculation")
      End If
    Else
      'Database mode?
      For p = 1 To 4

        'If we have a set of Ks, load 'em and predict
        If cpKvals(p) Then

          'Load Ks
          For k = 0 To numKs - 1
            ink(k) = cpKs(p, k)
          Next

          'Predict
          inLL(1) = ods(15)
          inLL(2) = ods(16)
          ' K-value file mode applies slope 1 and bias 0. Reactions without loaded Ks keep the 0.0
          ' set before collection.
          cpResults(p) = ModGlobals.Calculate(ods, inLL, ink, 1.0, 0.0)
        End If

      Next

      'We want to average Ls1 and Ls2?
      If cpAvg Then
        cpResults(3) = (cpResults(1) + cpResults(2)) / 2.0
        ' This marks reaction 3 as having a result, because its value is now the average.
        cpKvals(3) = True
      End If

    End If

  End Sub

  ''' <summary>
  ''' This also runs after Cancel, so closing by the X resets collecting and take-5 in the same way.
  ''' </summary>
  Private Sub ClosingForm(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

    'Set collecting flag
    isCollecting = -1

    'Update menus incase of closing via X
    If CollectingDocChart IsNot Nothing Then CollectingDocChart.UpdateODMenus()
    If CollectingDocGrid IsNot Nothing Then CollectingDocGrid.UpdateODMenus()

    'Make sure Take5 is not allowed when not collecting
    DoTake5 = False

  End Sub

  ''' <summary>
  ''' The form is hidden and shown around each collection, so focus returns to the ID box every time
  ''' it reappears.
  ''' </summary>
  Private Sub BecomesVisible(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged

    'Move cursor into textbox
    txtID.Focus()

  End Sub
End Class
