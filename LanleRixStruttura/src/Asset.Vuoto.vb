Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

End Class
