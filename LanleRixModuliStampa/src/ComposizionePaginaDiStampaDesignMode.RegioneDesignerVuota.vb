Imports LanleRix.ModuliComuni
Imports LanleRix.Registry
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports LanleRix.ImageControls
Imports System.Data.SqlClient
Imports System.Drawing.Text
Imports System.Drawing.Imaging

Partial Public Class ComposizionePaginaDiStampaDesignMode
    Inherits System.Windows.Forms.UserControl

#Region " Componenti Windows Form Designer generated code "

#End Region

End Class
