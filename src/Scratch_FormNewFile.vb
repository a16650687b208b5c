Public Class FormNewFile
Inherits Form
End Class
