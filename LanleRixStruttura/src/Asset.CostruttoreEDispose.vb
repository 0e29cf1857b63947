' Holds the Asset control's private state (flags, date format patterns, timeout, chart query
' strings), builds its designer components on construction and releases them on disposal.
Imports LanleRix.Registry
Imports LanleRix.Forms
Imports LanleRix.IconeHardware
Imports LanleRix.SottoForm
Imports LanleRixCon.MetodiRemoti
Imports DormeNix.RemoteMethods
Imports BrariDex.MetodiRemoti
Imports LanleRix.StoredProcedures

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region "Dichiarazioni Oggetti"

    Private SwControlloInizializzato_internal As Boolean = False
    Private ControlloConnesso_internal As Boolean = False

    Private FormatoDataOraLunga_internal As String = "ddd d MMM yyyy - HH.mm"
    Private FormatoDataLunga_internal As String = "ddd d MMM yyyy"
    ''' <summary>
    ''' The lone "y" prints the year without century or leading zero, so a year ending in 05 shows
    ''' as 5.
    ''' </summary>
    Private FormatoDataOraBreve_internal As String = "d/M/y - HH.mm"
    Private FormatoDataBreve_internal As String = "d/M/y"

    Private SwOrdinaHardwarePerTipoProduttoreModello As Boolean = False

    Private ConnectionTimeOut_internal As Short = 30


    Private STRINGA_QUERY_DATI_GRAFICO As String = ""
    Private STRINGA_QUERY_GRUPPI_SUPPORTO_DATI_GRAFICO As String = ""
    Private STRINGA_QUERY_CONTRATTI_DATI_GRAFICO As String = ""

#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit dispose, never from the finalizer
        ' path, and only if any were created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs in either case, so base control resources are still freed.
        MyBase.Dispose(disposing)
    End Sub

End Class
