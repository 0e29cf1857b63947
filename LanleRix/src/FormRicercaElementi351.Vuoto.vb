Partial Public Class FormRicercaElementi351
    Inherits System.Windows.Forms.Form

End Class
