Partial Public Class MailForm350CorpoMail
    Inherits System.Windows.Forms.UserControl



#Region " Declarations "

#Region " Friend WithEvents "
#End Region

#End Region


End Class
