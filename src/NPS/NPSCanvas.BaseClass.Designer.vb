Partial Class NPSCanvas
    Inherits System.Windows.Forms.UserControl

End Class
