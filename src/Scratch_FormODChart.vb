Public Class FormODChart
Inherits Form
Public FileIndex As Integer
Public highlight As Boolean
Sub AppendSample() : End Sub
Sub SaveFile() : End Sub
Sub SaveAs() : End Sub
Sub UpdateData() : End Sub
Sub UpdateODMenus() : End Sub
Sub Open(f As String) : End Sub
Sub Import(f As String) : End Sub
Sub Print() : End Sub
Sub Copy() : End Sub
Sub Cut() : End Sub
Sub Delete() : End Sub
Sub Paste() : End Sub
Sub Search() : End Sub
Sub MassDelete() : End Sub
End Class
