Partial Public Class MailForm350CorpoMail
    Inherits System.Windows.Forms.UserControl

End Class
