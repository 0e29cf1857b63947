Partial Public Class FormOpzioni
    Inherits System.Windows.Forms.Form

#Region "Variabili"

#End Region

End Class
