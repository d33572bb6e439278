Partial Public Class frmPaint
    Inherits Form

End Class
