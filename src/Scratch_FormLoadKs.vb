Public Class FormLoadKs
Inherits Form
End Class
