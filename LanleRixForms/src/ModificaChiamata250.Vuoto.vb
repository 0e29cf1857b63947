Partial Public Class ModificaChiamata250
    Inherits System.Windows.Forms.UserControl

End Class
