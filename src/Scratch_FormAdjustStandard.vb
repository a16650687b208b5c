Public Class FormAdjustStandard
Inherits Form
End Class
