Imports System.Drawing.Printing

Public Class FormOWLSResults
    Dim PrintOut As String
    Dim CurrentPage As Integer

    ''' <summary>
    ''' Kept as a field because it must carry over between PrintPage calls, one call per page.
    ''' </summary>
    Dim h As Integer ' position in text to print from, mod cannot be a local dim.

    Private Sub FormOWLSResults_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' set default form size

        Me.Width = Int(FormMain.Width * 0.75)
        ' Sized relative to the main window, e.g. 1000 by 800 gives 750 by 400.
        Me.Height = Int(FormMain.Height * 0.5)

        ' grab the text result from the global variable in ModMLR
        ' the name owlText is a little misleading as the results are now the same for 
        ' all the calibration methods.
        Me.txtResults.Text = owlText

    End Sub

    Public Sub Print()
        PrintOut = txtResults.Text
        CurrentPage = 0

        PrintDialog.Document = PrintDocument
        If PrintDialog.ShowDialog() = DialogResult.Cancel Then Exit Sub
        PrintDocument.Print()
    End Sub

    Private Sub PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs) Handles PrintDocument.PrintPage
        'Start Page
        CurrentPage = CurrentPage + 1
        Dim PrintText As String = "Veldevex OWLS Analysis "
        ' Here most of the work is done and the main text content is dumped to the page.
        Dim printFont As New Font("Courier New", 10, FontStyle.Regular)
        Dim myHeaderFont As New Font("Courier New", 14, FontStyle.Bold)
        Dim stringForPage As String
        Dim numChar, numLines, stringHeight, stringWidth, tempNum As Integer ' number of characters, lines and height of printed text
        Dim rectPrintingArea As RectangleF
        Dim myStringFormat As StringFormat
        Dim marginLeftX, marginTopY As Integer ' coordinates of uppper left corner of printing area
        ' The page is laid out in points, as Mono's printer graphics place and measure text in
        ' points whatever the page unit; the page settings are in hundredths of an inch.
        e.Graphics.PageUnit = GraphicsUnit.Point
        With PrintDocument.DefaultPageSettings ' obtain size of printig area taking orientation into account
            ' The area reaches 40 units past each margin. With margins of 100 and paper 850 wide,
            ' the width is 730 and the left edge is 60 hundredths: 526 and 43 points.
            stringHeight = (.PaperSize.Height - .Margins.Top - .Margins.Bottom + 80) * 0.72
            stringWidth = (.PaperSize.Width - .Margins.Left - .Margins.Right + 80) * 0.72
            marginLeftX = (.Margins.Left - 40) * 0.72
            marginTopY = (.Margins.Top - 40) * 0.72
        End With
        ' PaperSize keeps portrait dimensions, so height and width are swapped for landscape.
        If PrintDocument.DefaultPageSettings.Landscape = True Then
            tempNum = stringHeight
            stringHeight = stringWidth
            stringWidth = tempNum
        End If
        numLines = stringHeight / printFont.Height
        rectPrintingArea = New RectangleF(marginLeftX, marginTopY, stringWidth, stringHeight)



        ' make an object to hold format information about how the string is to be printed. Here it is only used to 
        ' indicate that printing is to stop at the end of a line, rather than in the middle of a word or character.
        myStringFormat = New StringFormat(StringFormatFlags.LineLimit)
        ' obtain number of characters that fit into the printing area using MeasureString. Also obtain number of lines 
        ' that would be filled and take the lower of the two values.
        e.Graphics.MeasureString(vbCrLf & vbCrLf & vbCrLf & Mid(PrintOut, h + 1), printFont, New SizeF(stringWidth, stringHeight), myStringFormat, numChar, numLines)
        ' print header
        e.Graphics.DrawString(PrintText, myHeaderFont, Brushes.Black, rectPrintingArea, myStringFormat)
        ' draw a line
        e.Graphics.DrawLine(Pens.Black, marginLeftX, marginTopY + 20 * 0.72!, marginLeftX + stringWidth, marginTopY + 20 * 0.72!)

        ' The three line breaks leave room for the header above the body text. Mid is one-based,
        ' hence h + 1.
        e.Graphics.DrawString(vbCrLf & vbCrLf & vbCrLf & Mid(PrintOut, h + 1), printFont, Brushes.Black, rectPrintingArea, myStringFormat)
        printFont.Dispose()
        myHeaderFont.Dispose()
        myStringFormat.Dispose()
        ' set h to the position where printing should continue
        h = h + (numChar - 6)
        ' After the last page h goes back to 0, so the next print starts at the beginning of the
        ' text.
        If h < PrintOut.Length Then e.HasMorePages = True Else e.HasMorePages = False : h = 0
    End Sub


End Class
