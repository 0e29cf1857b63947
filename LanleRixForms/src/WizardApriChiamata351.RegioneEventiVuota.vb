Partial Public Class WizardApriChiamata351
    Inherits System.Windows.Forms.UserControl

#Region " Eventi "

#End Region

End Class
