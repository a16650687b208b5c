''' <summary>
''' Documents made, edited, saved and reopened as the File menu does it: a new document comes from
''' FormMain's own New routine, the first save goes through the form's SaveTheFile (what the Save
''' dialog's OK calls), later saves through File > Save, and reopening through File's recent-file
''' item, which runs the form's Open.
''' </summary>
Public Class FilesTests
    Implements IDisposable
    Private Shared ReadOnly Sep As String = IO.Path.DirectorySeparatorChar
    Private unexpected As Integer

    Private Shared Function Folder(name As String) As String
        Dim path = IO.Path.Combine(Environment.GetEnvironmentVariable("HOME"), name)
        IO.Directory.CreateDirectory(path)
        Return path
    End Function

    ''' <summary>Shows the main window with no document open and returns it.</summary>
    Private Shared Function Start() As FormMain
        Dim main = MyProject.Forms.FormMain
        main.Show()
        ' A newly started main window gets its handle once the splash screen has gone.
        Dim untilTime = Now.AddSeconds(10)
        Do While Not main.IsHandleCreated AndAlso Now < untilTime
            UI.Pump(0.2)
        Loop
        main.Activate()
        main.EnableMenus("", False)
        Return main
    End Function

    ''' <summary>Runs one of FormMain's private New routines, as File > New does.</summary>
    Private Shared Function NewDoc(routine As String) As Form
        Dim main = MyProject.Forms.FormMain
        GetType(FormMain).GetMethod(routine, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(main, {""})
        Return main.ActiveMdiChild
    End Function

    Private Shared Function Reopen() As Form
        MyProject.Forms.FormMain.MRU1ToolStripMenuItem.PerformClick()
        Return MyProject.Forms.FormMain.ActiveMdiChild
    End Function

    ''' <summary>Types text into a grid cell and leaves it, as a user does.</summary>
    Private Shared Sub Edit(grid As DataGridView, col As Integer, row As Integer, text As String)
        grid.CurrentCell = grid(col, row)
        grid.BeginEdit(True)
        grid.EditingControl.Text = text
        grid.EndEdit()
    End Sub

    Private Shared Sub ClickCell(grid As DataGridView, col As Integer, row As Integer)
        GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, {New DataGridViewCellEventArgs(col, row)})
    End Sub

    Private Shared Sub Press(f As Control, text As String)
        For Each c As Control In f.Controls
            If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = text Then
                DirectCast(c, Button).PerformClick()
                Exit Sub
            End If
            Press(c, text)
        Next
    End Sub

    ''' <summary>Answers the dialogs that open, in turn; any further dialog is closed and counted.</summary>
    Private Sub Answer(ParamArray actions() As Action(Of Form))
        Dim steps As New Queue(Of Action(Of Form))(actions)
        unexpected = 0
        UI.OnDialog(Sub(f)
                        If steps.Count > 0 Then
                            steps.Dequeue()(f)
                        Else
                            unexpected += 1
                            f.Close()
                        End If
                    End Sub)
    End Sub

    ''' <summary>Closes a document with its own Close, which must ask to save; button answers.</summary>
    Private Sub CloseAnswering(doc As Form, button As String)
        Dim asked = False
        Answer(Sub(f)
                   asked = True
                   Press(f, button)
               End Sub)
        doc.Close()
        Assert.True(asked)
    End Sub

    ''' <summary>Edit > Copy of the cell at col, row, then Edit > Paste at the cell at toCol, toRow.</summary>
    Private Shared Sub CopyPaste(grid As DataGridView, col As Integer, row As Integer, toCol As Integer, toRow As Integer)
        grid.CurrentCell = grid(col, row)
        MyProject.Forms.FormMain.CopyToolStripMenuItem.PerformClick()
        grid.CurrentCell = grid(toCol, toRow)
        MyProject.Forms.FormMain.PasteToolStripMenuItem.PerformClick()
    End Sub

    ''' <summary>Edit > Cut of the cell at col, row.</summary>
    Private Shared Sub Cut(grid As DataGridView, col As Integer, row As Integer)
        grid.CurrentCell = grid(col, row)
        MyProject.Forms.FormMain.CutToolStripMenuItem.PerformClick()
    End Sub

    ''' <summary>Each test ends as a user ends the program, with File > Exit.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        UI.Run(Sub()
                   Answer()
                   ExitProgram()
               End Sub)
    End Sub

    Private Shared Sub ExitProgram()
        Dim main = MyProject.Forms.FormMain
        main.ExitToolStripMenuItem.PerformClick()
        Assert.True(main.IsDisposed)
        ' Mono still delivers a mouse event to the closed window, which throws there; with no
        ' handler Mono would answer it with Application.Exit and close the next main window too.
        Dim stray As Threading.ThreadExceptionEventHandler = Sub(s, e) Assert.IsType(Of ObjectDisposedException)(e.Exception)
        AddHandler Application.ThreadException, stray
        UI.Pump(1)
        RemoveHandler Application.ThreadException, stray
    End Sub

    <Fact>
    Public Sub ConstituentFileKeepsValuesNameAndMenusThroughSaveAndReopen()
        UI.Run(Sub()
                   Dim main = Start()
                   Dim path = IO.Path.Combine(Folder("con"), "a.zcn")
                   Answer()
                   Dim doc As FormConFile = NewDoc("NewConFile")
                   doc.InsertToolStripMenuItem.PerformClick()
                   Edit(doc.Spread, 0, 0, "S1")
                   Edit(doc.Spread, 5, 0, "1234.5")
                   ' An edited cell keeps Save and Print on, and a selected cell turns Copy on.
                   Assert.True(main.SaveToolStripMenuItem.Enabled And main.PrintToolStripMenuItem.Enabled And main.CopyToolStripMenuItem.Enabled)
                   doc.SaveTheFile(path)
                   Assert.Equal(path, FileManager(doc.FileIndex).Name)
                   Assert.Equal(IO.Path.GetDirectoryName(path) & Sep, SaveDirectory)
                   Edit(doc.Spread, 6, 0, "7")
                   main.SaveToolStripMenuItem.PerformClick()
                   Assert.Equal(0, unexpected)
                   doc.Close()

                   doc = Reopen()
                   Assert.Equal("a.zcn", doc.Text)
                   Assert.Equal("S1", doc.Spread(0, 0).Value)
                   Assert.Equal(1234.5, CDbl(doc.Spread(5, 0).Value))
                   Assert.Equal(7.0, CDbl(doc.Spread(6, 0).Value))
                   ' A whole row copied and pasted comes in as a new row; Close with Yes saves it.
                   doc.Spread.CurrentCell = Nothing
                   doc.Spread.Rows(0).Selected = True
                   main.CopyToolStripMenuItem.PerformClick()
                   main.PasteToolStripMenuItem.PerformClick()
                   CloseAnswering(doc, "Yes")

                   doc = Reopen()
                   Assert.Equal({"S1", "1234.5", "7"}, {0, 5, 6}.Select(Function(c) CStr(doc.Spread(c, 1).Value)))
                   ' After a Cut (the ID becomes 0), Search reports an ID not in the file and finds one that is.
                   Cut(doc.Spread, 0, 1)
                   Dim shown As String = Nothing
                   Answer(Sub(f)
                              DirectCast(f, FormEnterID).textID.Text = "ZZ"
                              DirectCast(f, FormEnterID).OK_Button.PerformClick()
                          End Sub, Sub(f)
                                       shown = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)
                                       f.Close()
                                   End Sub, Sub(f)
                                                DirectCast(f, FormEnterID).textID.Text = "S1"
                                                DirectCast(f, FormEnterID).OK_Button.PerformClick()
                                            End Sub)
                   main.SearchToolStripMenuItem.PerformClick()
                   Assert.Equal("Sample ZZ is not present in the file.", shown)
                   main.SearchToolStripMenuItem.PerformClick()
                   Assert.True(doc.Spread.Rows(0).Selected)
                   ' Paste with no current cell, as Search leaves the grid, changes nothing.
                   main.PasteToolStripMenuItem.PerformClick()
                   Assert.Equal(2, doc.Spread.RowCount)
                   ' A value copied with a line break after it, as other programs copy a cell, pastes
                   ' into the current cell.
                   Clipboard.SetText("2.5" & vbCrLf)
                   doc.Spread.CurrentCell = doc.Spread(7, 1)
                   main.PasteToolStripMenuItem.PerformClick()
                   Assert.Equal(2.5, CDbl(doc.Spread(7, 1).Value))
                   ' Copy while a cell is edited with nothing selected in it copies nothing.
                   doc.Spread.BeginEdit(False)
                   DirectCast(doc.Spread.EditingControl, TextBox).SelectionLength = 0
                   main.CopyToolStripMenuItem.PerformClick()
                   doc.Spread.EndEdit()
                   ' Close with No leaves the file as it was.
                   CloseAnswering(doc, "No")

                   doc = Reopen()
                   Assert.Equal("S1", doc.Spread(0, 1).Value)
                   doc.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub KValuesFileKeepsValuesOfAThousandAndMore()
        UI.Run(Sub()
                   Dim main = Start()
                   Dim path = IO.Path.Combine(Folder("ks"), "b.ks1")
                   Answer()
                   Dim doc As FormKValues = NewDoc("NewKSFile")
                   UI.Pump(0.5)
                   ' A K-value file keeps Cut and Copy for its selected cell.
                   Assert.True(main.CopyToolStripMenuItem.Enabled)
                   Edit(doc.Grid, 0, 3, "1234.5")
                   doc.SaveTheFile(path)
                   doc.Close()

                   doc = Reopen()
                   Assert.Equal("b.ks1", doc.Text)
                   Assert.Equal(1234.5, CDbl(doc.Grid(0, 3).Value))
                   ' Pasted, then Close with Yes saves; Cut, then Close with No leaves the file.
                   CopyPaste(doc.Grid, 0, 3, 0, 5)
                   CloseAnswering(doc, "Yes")
                   doc = Reopen()
                   Assert.Equal(1234.5, CDbl(doc.Grid(0, 5).Value))
                   Cut(doc.Grid, 0, 3)
                   CloseAnswering(doc, "No")
                   doc = Reopen()
                   Assert.Equal(1234.5, CDbl(doc.Grid(0, 3).Value))
                   doc.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub StatisticsFileKeepsValuesAndNameAndItsFooterLabelsPoints()
        UI.Run(Sub()
                   Dim main = Start()
                   Dim path = IO.Path.Combine(Folder("stats"), "c.zst")
                   Answer()
                   Dim doc As FormStats = NewDoc("NewStatsFile")
                   For r = 0 To 2
                       Edit(doc.Spread, 0, r, "S" & r)
                       Edit(doc.Spread, 1, r, CStr(10 + r))
                       Edit(doc.Spread, 2, r, CStr(11 + r * 2))
                   Next
                   doc.SaveTheFile(path)
                   Assert.Equal(path, FileManager(doc.FileIndex).Name)
                   Edit(doc.Spread, 1, 2, "20")
                   main.SaveToolStripMenuItem.PerformClick()
                   Assert.Equal(0, unexpected)
                   doc.Close()

                   doc = Reopen()
                   Assert.Equal("c.zst", doc.Text)
                   Assert.Equal({"S0", "10", "11", "S1", "11", "13", "S2", "20", "15"},
                                {0, 1, 2}.SelectMany(Function(r) {0, 1, 2}.Select(Function(c) CStr(doc.Spread(c, r).Value))).ToArray())
                   ' Clicking the first sample's point shows its prediction as P and lab value as L.
                   GetType(FormStats).GetMethod("SetFooter", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(doc, {1, 1})
                   Assert.Equal("ID: S0   P: 11.00   L: 10.00", doc.Chart.Titles("Title2").Text)
                   ' Pasted, then Close with Yes saves; Cut, then Close with No leaves the file.
                   CopyPaste(doc.Spread, 1, 0, 1, 2)
                   CloseAnswering(doc, "Yes")
                   doc = Reopen()
                   Assert.Equal("10", CStr(doc.Spread(1, 2).Value))
                   Cut(doc.Spread, 1, 0)
                   CloseAnswering(doc, "No")
                   doc = Reopen()
                   Assert.Equal("10", CStr(doc.Spread(1, 0).Value))
                   doc.Close()
                   ' A file with a format error is let go: it can be written again at once.
                   Dim bad = IO.Path.Combine(Folder("stats"), "bad.zst")
                   IO.File.WriteAllText(bad, "S0")
                   Answer(Sub(f) Press(f, "OK"))
                   doc = NewDoc("NewStatsFile")
                   doc.Open(bad)
                   IO.File.WriteAllText(bad, "S0" & vbTab & "10" & vbTab & "11")
               End Sub)
    End Sub

    <Fact>
    Public Sub StatisticsPasteOfSeveralRowsPutsEachInItsOwnRow()
        UI.Run(Sub()
                   Start()
                   Answer()
                   Dim doc As FormStats = NewDoc("NewStatsFile")
                   For r = 0 To 1
                       Edit(doc.Spread, 0, r, "S" & r)
                       Edit(doc.Spread, 1, r, CStr(10 + r))
                       Edit(doc.Spread, 2, r, CStr(10.4 + r))
                   Next
                   doc.Spread.ClearSelection()
                   doc.Spread.Rows(0).Selected = True
                   doc.Spread.Rows(1).Selected = True
                   MyProject.Forms.FormMain.CopyToolStripMenuItem.PerformClick()
                   doc.Spread.CurrentCell = doc.Spread(0, 3)
                   MyProject.Forms.FormMain.PasteToolStripMenuItem.PerformClick()
                   ' Text with CRLF line breaks, as Windows copies it, pastes the same.
                   Clipboard.SetText("S0" & vbTab & "10" & vbTab & "10.4" & vbCrLf & "S1" & vbTab & "11" & vbTab & "11.4" & vbCrLf)
                   doc.Spread.CurrentCell = doc.Spread(0, 6)
                   MyProject.Forms.FormMain.PasteToolStripMenuItem.PerformClick()
                   For Each r In {3, 6}
                       Assert.Equal({"S0", "10", "10.4", "S1", "11", "11.4"},
                                    {r, r + 1}.SelectMany(Function(row) {0, 1, 2}.Select(Function(c) CStr(doc.Spread(c, row).Value))).ToArray())
                   Next
                   ' Copy and Cut in a cell being edited with no text selected leave the clipboard empty.
                   doc.Spread.CurrentCell = doc.Spread(0, 0)
                   doc.Spread.BeginEdit(False)
                   CType(doc.Spread.EditingControl, TextBox).SelectionLength = 0
                   doc.Copy()
                   doc.Cut()
                   Assert.False(Clipboard.ContainsText())
                   doc.Spread.EndEdit()
                   FileManager(doc.FileIndex).Dirty = False
                   doc.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub NumbersOfAThousandAndMoreCopiedAndPastedKeepTheirValue()
        UI.Run(Sub()
                   Start()
                   Answer()
                   Dim stats As FormStats = NewDoc("NewStatsFile")
                   Edit(stats.Spread, 0, 0, "S1")
                   Edit(stats.Spread, 1, 0, "1234.5")
                   CopyPaste(stats.Spread, 1, 0, 2, 0)
                   stats.SaveTheFile(IO.Path.Combine(Folder("grouped"), "f.zst"))
                   stats.Close()
                   stats = Reopen()
                   Assert.Equal(1234.5, CDbl(stats.Spread(2, 0).Value))
                   stats.Close()

                   Dim con As FormConFile = NewDoc("NewConFile")
                   con.InsertToolStripMenuItem.PerformClick()
                   Edit(con.Spread, 0, 0, "S1")
                   Edit(con.Spread, 5, 0, "1234.5")
                   CopyPaste(con.Spread, 5, 0, 6, 0)
                   con.SaveTheFile(IO.Path.Combine(Folder("grouped"), "f.zcn"))
                   con.Close()
                   con = Reopen()
                   Assert.Equal(1234.5, CDbl(con.Spread(6, 0).Value))
                   con.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub BackupKeepsSwitchConstituentAndCurrentEditsWithItsName()
        UI.Run(Sub()
                   Dim main = Start()
                   Dim path = IO.Path.Combine(Folder("backup"), "d.zbk")
                   Dim shownHigh As String = "", shownSwitch As String = "", shownCurrent As Object = Nothing
                   Dim doc As FormBackup101 = NewDoc("NewBackupFile")
                   ' Switch P0-P1: upper level 1500.
                   Answer(Sub(f)
                              DirectCast(f, FormConstituentEdit).txtHigh.Text = "1500"
                              DirectCast(f, FormConstituentEdit).OK_Button.PerformClick()
                          End Sub)
                   ClickCell(doc.Spread, 2, 0)
                   Assert.True(FileManager(doc.FileIndex).Dirty)
                   FileManager(doc.FileIndex).Dirty = False
                   ' Lamp currents of product P0: the first typed as 5000 is capped at 2047.
                   Answer(Sub(f)
                              Dim cs As FormCurrentSettings = f
                              Edit(cs.Spread, 0, 0, "5000")
                              shownCurrent = cs.Spread(0, 0).Value
                              cs.Done_Button.PerformClick()
                          End Sub, Sub(f) Press(f, "No"))
                   ClickCell(doc.Spread, 16, 1)
                   Assert.Equal(2047.0, CDbl(shownCurrent))
                   Assert.True(FileManager(doc.FileIndex).Dirty)
                   ' Product P0, constituent 1: high value 1234.5, then the dialog again, left as shown.
                   Answer(Sub(f)
                              DirectCast(f, FormConstituentEdit).txtName.Text = "Protein"
                              DirectCast(f, FormConstituentEdit).txtHigh.Text = "1234.5"
                              DirectCast(f, FormConstituentEdit).OK_Button.PerformClick()
                          End Sub, Sub(f) DirectCast(f, FormConstituentEdit).OK_Button.PerformClick())
                   ClickCell(doc.Spread, 2, 1)
                   ClickCell(doc.Spread, 2, 1)
                   doc.SaveTheFile(path)
                   Assert.Equal(path, FileManager(doc.FileIndex).Name)
                   main.SaveToolStripMenuItem.PerformClick()
                   Assert.Equal(0, unexpected)
                   doc.Close()

                   doc = Reopen()
                   Assert.Equal("d.zbk", doc.Text)
                   Answer(Sub(f)
                              shownHigh = DirectCast(f, FormConstituentEdit).txtHigh.Text
                              DirectCast(f, FormConstituentEdit).Cancel_Button.PerformClick()
                          End Sub, Sub(f)
                                       shownSwitch = DirectCast(f, FormConstituentEdit).txtHigh.Text
                                       DirectCast(f, FormConstituentEdit).Cancel_Button.PerformClick()
                                   End Sub, Sub(f)
                                                shownCurrent = DirectCast(f, FormCurrentSettings).Spread(0, 0).Value
                                                f.Close()
                                            End Sub)
                   ClickCell(doc.Spread, 2, 1)
                   ClickCell(doc.Spread, 2, 0)
                   ClickCell(doc.Spread, 16, 1)
                   Assert.Equal("Protein", CStr(doc.Spread(2, 1).Value))
                   Assert.Equal(1234.5, CDbl(shownHigh))
                   Assert.Equal(1500.0, CDbl(shownSwitch))
                   Assert.Equal(2047.0, CDbl(shownCurrent))
                   ' A name typed, then Close with Yes saves it; another typed, then Close with No does not.
                   Edit(doc.Spread, 0, 2, "BARLEY")
                   CloseAnswering(doc, "Yes")
                   doc = Reopen()
                   Assert.Equal("BARLEY", CStr(doc.Spread(0, 2).Value))
                   Edit(doc.Spread, 0, 2, "OATS")
                   CloseAnswering(doc, "No")
                   doc = Reopen()
                   Assert.Equal("BARLEY", CStr(doc.Spread(0, 2).Value))
                   doc.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub SaveFolderIsReadAtTheNextStartAfterFileExit()
        UI.Run(Sub()
                   Start()
                   Dim dir = Folder("restart")
                   Answer()
                   Dim doc As FormKValues = NewDoc("NewKSFile")
                   doc.SaveTheFile(IO.Path.Combine(dir, "e.ks1"))
                   doc.Close()
                   SaveDirectory = ""
                   ExitProgram()

                   Start()
                   Assert.Equal(dir & Sep, SaveDirectory)
               End Sub)
    End Sub
End Class
