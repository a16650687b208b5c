''' <summary>
''' Fills the constituent values of every sample in the sample file at conPointer, driven from the
''' Load handler: the form shows itself, runs Merge synchronously, then closes. For each sample,
''' FindCon looks up its ID among the merge rows. A match copies 12 values in. Without a match the
''' user can type values through FormEnterCon, skip the sample, or cancel. Any change marks the file
''' Dirty. Button1 sets the shared cancelled flag, which Merge checks after each sample.
''' </summary>
Public Class FormMergeProgress
   Private cancelled As Boolean

   Private Sub FormMergeProgress_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
      cancelled = False
      ProgressBar.Value = 0
      lblPercent.Text = "0%"

      lblODFile.Text = "Data File: " & FileManager(FileManagerFind(conPointer)).Name
      lblConFile.Text = "Con File: " & mergeConFile

      Me.Show()
      ' The form must already be shown before Merge runs inside Load, or the progress bar would
      ' not be visible while it updates.
      Merge()
      Me.Close()

   End Sub


   Private Sub Merge()
      Dim idx As Integer = 1
      Dim i As Integer
      Dim conIndex As Integer
      Dim response As MsgBoxResult

      For i = 1 To SampleFiles(conPointer).numSamples
         ' A result of 0 means no match, because merge rows are numbered from 1.
         conIndex = FindCon(SampleFiles(conPointer).SampleArray(i).ID)
         If conIndex = 0 Then
            response = MsgBox("There is no constituent data for Sample " & SampleFiles(conPointer).SampleArray(i).ID & ". Do you wish to enter the constituent values now?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, "Question")
            If response = vbYes Then
               If FormEnterCon.ShowDialog = Windows.Forms.DialogResult.OK Then
                  For idx = 1 To 12
                     ' Val turns non-numeric text into 0 rather than failing.
                     SampleFiles(conPointer).SampleArray(i).Con(idx) = Val(enterCon(idx))
                  Next idx
                  FileManager(FileManagerFind(conPointer)).Dirty = True
               End If
            ElseIf response = vbNo Then
               'skip this sample
            Else
               'cancel the step
               Me.Close()
               ' Samples already processed before this one keep their new values.
               Exit Sub
            End If
         Else
            For idx = 1 To 12
               SampleFiles(conPointer).SampleArray(i).Con(idx) = Val(mergeCons(idx, conIndex))
            Next idx
            FileManager(FileManagerFind(conPointer)).Dirty = True
         End If
         ' The percentage rounds through CInt: with 3 samples, i = 1 gives 33 and i = 3 gives 100.
         ProgressBar.Value = CInt(i * 100 / SampleFiles(conPointer).numSamples)
         lblPercent.Text = CInt(i * 100 / SampleFiles(conPointer).numSamples) & "%"
         ' Pending clicks are handled here, so a Button1 press can set cancelled before the check
         ' below.
         System.Windows.Forms.Application.DoEvents()
         ' Cancel stops before the next sample; samples already filled keep their new values.
         If cancelled Then Exit Sub
      Next i
   End Sub

   Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
      cancelled = True
   End Sub

   Private Function FindCon(ByVal id As String) As Integer
      Dim i As Integer
      Dim index As Integer = 0

      ' Column 0 of mergeCons holds the sample ID, and only the first matching row is used when
      ' IDs repeat.
      For i = 1 To numMergeCons
         If mergeCons(0, i) = id Then
            index = i
            Exit For
         End If
      Next
      Return index
   End Function

End Class
