Public Class FormMLRSetup
Inherits Form
End Class
