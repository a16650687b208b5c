Public Class FormReadSample
    Dim calMode As Boolean                  'Check to see if Calibration Mode entered
    Dim editMode As Boolean                 'Used to hold Edit state
    Dim printOut As String                  'String to print
    Dim currentpage As Integer              'Current page of printout
    Dim readingtime As DateTime             'To get reading time


    'On load of reading form.
    Private Sub FormReadSample_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PreReadSetup()          'Setup before reading
        calMode = False         'Not entering calibration
        ' The splash screen closes only after the form has been set up.
        FormSplashScreen.Close()
        editMode = False        'Start with sample reading already visible 
    End Sub

    'Terminate entire program if user presses X while in reading form and not in calibration mode
    Private Sub FormReadSample_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Closing this form closes FormMain too, which ends the program.
        If calMode = False Then
            FormMain.Close()
        End If
    End Sub

    'Setup to edit Company name
    Private Sub btnComp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnComp.Click
        ' One editMode flag serves both Edit buttons. The other Edit button, Read and the ID box
        ' are disabled so only one field is edited at a time and no reading is taken during an
        ' edit.
        If editMode = False Then                        'If currently not editing
            editMode = True
            txtComp.ReadOnly = False
            ActiveControl = txtComp
            txtComp.SelectAll()
            btnComp.Text = "Done"
            btnAddy.Enabled = False
            btnRead.Enabled = False
            txtID.Enabled = False
        Else                                            'If currently editing
            editMode = False
            txtComp.ReadOnly = True
            ActiveControl = txtID
            btnComp.Text = "Edit"
            btnAddy.Enabled = True
            btnRead.Enabled = True
            txtID.Enabled = True
        End If
    End Sub

    'Setup to edit Address
    Private Sub btnAddy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddy.Click
        If editMode = False Then                        'If currently not editing
            editMode = True
            txtAddy.ReadOnly = False
            ActiveControl = txtAddy
            txtAddy.SelectAll()
            btnAddy.Text = "Done"
            btnComp.Enabled = False
            btnRead.Enabled = False
            txtID.Enabled = False
        Else                                            'If currently editing
            editMode = False
            txtAddy.ReadOnly = True
            ActiveControl = txtID
            btnAddy.Text = "Edit"
            btnComp.Enabled = True
            btnRead.Enabled = True
            txtID.Enabled = True
        End If
    End Sub


    'Go to read sample code.
    Private Sub btnRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRead.Click
        txtProd.Text = "Product: SOYBEAN" + vbTab + "ID: " + txtID.Text
        txtResults1.Text = "PROTEIN:" + vbTab + "11.6%"
        txtResults2.Text = "MOISTURE:" + vbTab + "9.6%"
        txtResults3.Text = "OIL:" + vbTab + "5.6%"
        txtResults4.Text = ""
        PostReadSetup()                         'Go to setup after reading
        ' This time is printed in the page title.
        readingtime = Now()                     'Get reading time.
    End Sub

    'Make changes to main reading form before read is taken
    Private Sub PreReadSetup()
        ' Make results and export/print options invisible
        txtResults1.Visible = False
        txtResults2.Visible = False
        txtResults3.Visible = False
        txtResults4.Visible = False
        txtProd.Visible = False
        btnExport.Visible = False
        btnPrint.Visible = False
        btnCal.Visible = False
        btnAnother.Visible = False
        'Make ID entering part visible
        ActiveControl = txtID
        ' Clearing the ID means the previous sample's ID is not reused for the next reading.
        txtID.Text = ""
        btnRead.Visible = True
        txtID.Visible = True
        lblID.Visible = True
    End Sub

    'Make changes to main reading form after read is taken
    Private Sub PostReadSetup()
        ' Make results and export/print options visible
        txtResults1.Visible = True
        txtResults2.Visible = True
        txtResults3.Visible = True
        txtResults4.Visible = True
        txtProd.Visible = True
        btnExport.Visible = True
        btnPrint.Visible = True
        btnCal.Visible = True
        btnAnother.Visible = True
        'Make ID entering part invisible
        btnRead.Visible = False
        txtID.Visible = False
        lblID.Visible = False
    End Sub

    'Clicking Another Sample
    Private Sub btnAnother_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAnother.Click
        PreReadSetup()          'Go to prereadsetup
    End Sub

    'Go to Cal Mode Form
    Private Sub btnCal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCal.Click
        ' Hide does not raise FormClosing, so the handler below does not close FormMain.
        FormMain.Opacity = 100
        Me.Hide()
    End Sub


    'Print Readings
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        ' The text is built at click time from the header boxes, so header edits made after the
        ' reading still print.
        printOut = txtComp.Text + vbCrLf + txtAddy.Text + vbCrLf + vbCrLf + Replace(txtProd.Text, vbTab, vbCrLf) _
        + vbCrLf + vbCrLf + txtResults1.Text + vbCrLf _
        + txtResults2.Text + vbCrLf + txtResults3.Text + vbCrLf + txtResults4.Text
        currentpage = 0                                         'Printing from page 1
        PrintDialog.Document = PrintDocument                    'Seting it to print from PrintDocument
        Dim result As DialogResult = PrintDialog.ShowDialog     'Showing result
        ' Any result other than Cancel starts printing.
        If result = Windows.Forms.DialogResult.Cancel Then      'If cancel, stop printing and go back to form
        Else                                                    'Other wise, start printing
            PrintDocument.Print()
        End If
    End Sub

    'Starts the Print Page procedure
    Private Sub PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument.PrintPage
        ' Static keeps the count between pages and between print jobs. It goes back to 0 only
        ' after the last page, so a job must run to the end before the next one starts at the
        ' start.
        Static l As Integer                                                                         'Characters printed so far
        Dim format As StringFormat, rtf As RectangleF, strTitleTime As String                      'Title string and format
        currentpage += 1
        strTitleTime = "BRARORIA-101RZ - Reading taken at " & readingtime                                 'Sting for title/reading time
        Dim myTitleFont As New Font("Courier New", 20, FontStyle.Regular)
        Dim mySubTitleFont As New Font("Courier New", 14, FontStyle.Bold)                           'Fonts for printing
        Dim pageHeight, pageWidth, leftMargin, topMargin, linesPerPage As Integer
        With PrintDocument.DefaultPageSettings
            ' PaperSize and Margins are in hundredths of an inch. The added 80 widens the area by
            ' 40 on each side. For example, 850 wide with 100 margins gives 850 - 100 - 100 + 80 =
            ' 730, and leftMargin becomes 60.
            pageHeight = .PaperSize.Height - .Margins.Top - .Margins.Bottom + 80                    'Getting height of page
            pageWidth = .PaperSize.Width - .Margins.Left - .Margins.Right + 80                      'Gettting width of page
            leftMargin = .Margins.Left - 40
            topMargin = .Margins.Top - 40
        End With
        ' PaperSize gives portrait sizes, so width and height are swapped for landscape.
        If PrintDocument.DefaultPageSettings.Landscape = True Then                                  'Adjusting to landscape if needed
            Dim tmp As Integer = pageHeight
            pageHeight = pageWidth
            pageWidth = tmp
        End If
        linesPerPage = CInt(pageHeight / myTitleFont.Height)
        rtf = New RectangleF(leftMargin, topMargin, pageWidth, pageHeight)
        ' LineLimit draws only whole lines, so nChars stops at the last full line and the next
        ' page starts on a new line.
        format = New StringFormat(StringFormatFlags.LineLimit)
        'Getting number of char, lines
        Dim nChars As Integer
        Dim nLines As Integer

        ' This must use the same text, font, size and format as the DrawString below, or nChars
        ' will not match what was really drawn.
        e.Graphics.MeasureString("" + vbCrLf + vbCrLf + vbCrLf + Mid(printOut, l + 1), myTitleFont, New SizeF(pageWidth,
        pageHeight), format, nChars, nLines)

        e.Graphics.DrawString(strTitleTime, mySubTitleFont, Brushes.Black, rtf, format)                                       'Drawing title
        e.Graphics.DrawLine(Pens.Black, leftMargin, topMargin + 20, leftMargin + pageWidth, topMargin + 20)                                'Drawing line
        e.Graphics.DrawString("" + vbCrLf + vbCrLf + vbCrLf + Mid(printOut, l + 1), myTitleFont, Brushes.Black, rtf, format)  'Drawing the reading
        myTitleFont.Dispose()
        mySubTitleFont.Dispose()
        format.Dispose()
        ' The three leading line breaks are six characters that MeasureString counts in nChars, so
        ' they are taken off to leave only characters of printOut used on this page.
        l += nChars - 6                                                                                                       'l stores how many characters have been printed so far
        If l < printOut.Length() Then                                                                                         'Check to see if whole printout has been printed 
            e.HasMorePages = True                                                                                             'If not, print on next page
        Else
            e.HasMorePages = False
            l = 0
        End If
    End Sub
End Class
