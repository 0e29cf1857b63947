Partial Public Class FormMDIMain

#Region " Control "

#Region " Menu Principale "

#End Region

#End Region

#Region " Component Designer generated code "

#End Region

End Class
