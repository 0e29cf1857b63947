Partial Public Class Asset
    Inherits UserControl

#Region "Eventi"


#End Region

End Class
