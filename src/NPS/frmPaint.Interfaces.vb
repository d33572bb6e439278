Partial Public Class frmPaint
    Inherits Form
    Implements ISkinnable, IWarningDisplay

End Class
