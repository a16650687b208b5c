''' <summary>
''' Holds a single LoadProduct method whose empty body ignores both arguments, so calling it changes
''' nothing.
''' </summary>
Public Class FormBackup50

    Sub LoadProduct(ByVal i As Short, ByVal x As Boolean)
    End Sub

End Class
