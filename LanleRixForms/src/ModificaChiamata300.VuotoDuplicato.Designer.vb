Partial Class ModificaChiamata300
    Inherits System.Windows.Forms.UserControl

End Class
