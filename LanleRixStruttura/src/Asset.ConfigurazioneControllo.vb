' Configures the Asset user control by storing values that callers pass in (date formats, progress
' bar, remote-access controls, console version, sort option) in the control's internal fields. A
' private one-time initializer builds the icon set, the common modules with a connection timeout,
' and the registry-backed date formats, then binds the icons to the tree.
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports LanleRix.ModuliComuni
Imports System.Net.Mail
Imports LanleRix.ReportServicesUtility
Imports LanleRix.Registry
Imports LanleRix.XML
Imports LanleRix.ModuliStampa
Imports LanleRix.DBM
Imports LanleRix.Forms.Messaggi

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' InizializzaControllo fills these same four fields from ChiaviRegistro on its first run, so
    ''' values set here before that run are overwritten; values set afterwards are kept.
    ''' </summary>
    Public Sub AggiornaFormatiDataEOra(LongDateTimeFormat As String, ShortDateTimeFormat As String, LongDateFormat As String, ShortDateFormat As String)
        FormatoDataOraBreve_internal = ShortDateTimeFormat
        FormatoDataOraLunga_internal = LongDateTimeFormat
        FormatoDataBreve_internal = ShortDateFormat
        FormatoDataLunga_internal = LongDateFormat
    End Sub

    ''' <summary>
    ''' Only clears the connected flag; no other field is reset here.
    ''' </summary>
    Public Sub Disconnetti()
        ControlloConnesso_internal = False
    End Sub

    Public Sub CaricaProgressBar(ByRef Bar As ProgressBar)
        ProgressBarCaricamentoDati_internal = Bar
    End Sub

    Public Sub ConfiguraAssetAccessoRemoto(ByRef ArrayControlli() As OggettoControlloRemoto)
        ArrayControlliRemoti_internal = ArrayControlli
    End Sub

    Public Sub ConfiguraAssetVersioneConsole(VersioneLanleRixCorrente As Version)
        VersioneLanleRixConsole_internal = VersioneLanleRixCorrente
    End Sub

    Property VersioneAssemblyAllegatoPiùRecente() As Version
        Get
            Return VersioneAssemblyAllegatoPiùRecente_internal
        End Get
        Set(value As Version)
            VersioneAssemblyAllegatoPiùRecente_internal = value
        End Set
    End Property

    Public Sub ConfiguraAssetTipoOrdinamento(OrdinaHardwarePerTipoProduttoreModello As Boolean)
        SwOrdinaHardwarePerTipoProduttoreModello = OrdinaHardwarePerTipoProduttoreModello
    End Sub

    ''' <summary>
    ''' The SwControlloInizializzato_internal guard makes the body run once per instance, so later
    ''' calls change nothing, even with a different ConnectionTimeOut.
    ''' </summary>
    Private Sub InizializzaControllo(ConnectionTimeOut As Int16)
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True
            Icone_internal = New Icone
            ModuliComuni_internal = New ModuliComuni.ModuliComuni(ConnectionTimeOut)

            ChiaviRegistro_internal = New ChiaviRegistro
            FormatoDataOraBreve_internal = ChiaviRegistro_internal.FormatoDataOraBreve
            FormatoDataOraLunga_internal = ChiaviRegistro_internal.FormatoDataOraLunga
            FormatoDataBreve_internal = ChiaviRegistro_internal.FormatoDataBreve
            FormatoDataLunga_internal = ChiaviRegistro_internal.FormatoDataLunga

            ' The tree's images come from the Icone instance created above, so this line must
            ' follow its construction.
            Albero.ImageList = Icone_internal.ImageListDinamica
        End If
    End Sub

End Class
