Partial Public Class WizardApriChiamata350
    Inherits System.Windows.Forms.UserControl

#Region " Eventi custom "

#End Region

End Class
