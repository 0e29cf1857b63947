Partial Class ProprietàConnettoreLanleRixCon
    Inherits System.Windows.Forms.UserControl

End Class
