' Lists the enterprise services owned by the workstation selected in the Albero tree, or by that
' workstation's associated domain user. Both methods read the server, database, organization and
' workstation from the selected node's Tag. Each builds the from, join and where fragments of a
' query, plus a list title. It then raises RichiestaQueryServiziEnterprise350, so whoever handles
' that event runs the query and shows the list. The two methods share the same from and join text
' and differ only in the where filter and the title.
Imports LanleRix.RALBETO.StoredProcedures.OPC
Imports LanleRix.Hardware
Imports LanleRix.Software.StoredProcedures
Imports LanleRix.Classi
Imports LanleRix.DB
Imports LanleRix.Localizzazione
Imports LanleRix.Forms
Imports LanleRix.Software
Imports LanleRix.RALBETO.StoredProcedures
Imports LanleRix.EnterpriseServices.StoredProcedures
Imports LanleRix.Classi.Notifiche
Imports LanleRix.Classi.CodiceErrore
Imports LanleRix.Classi.Exceptions
Imports LanleRix.Lavoro.StoredProcedures
Imports LanleRix.Storico
Imports LanleRix.Storico.StoredProcedures
Imports LanleRix.BackupManager.StoredProcedures
Imports LanleRix.RestoreManager.StoredProcedures
Imports LanleRix.Classi.License
Imports LanleRix.Classi.Configurazioni
Imports LanleRix.Classi.ConnessioneAlServer
Imports LanleRix.Distribuzione
Imports LanleRix.Distribuzione.StoredProcedures
Imports LanleRix.Delega
Imports LanleRix.Delega.StoredProcedures
Imports LanleRix.Software.StoredProcedures.OPC
Imports LanleRix.Registry
Imports LanleRix.SoftwareDistribuito
Imports LanleRix.ModuliStampa
Imports LanleRix.Rete
Imports LanleRix.Registry.StoredProcedures
Imports LanleRix.Classi.Espressioni
Imports DormeNix.RemoteMethods
Imports LanleRixCon.MetodiRemoti
Imports BrariDex.MetodiRemoti
Imports LanleRix.ModuliComuni
Imports LanleRix.Struttura.I18Strings
Imports LanleRix.Struttura.DBStructure
Imports LanleRix.Struttura.DBStructure.LAVORO
Imports LanleRix.Struttura.DBStructure.MONITOR
Imports LanleRix.Struttura.DBStructure.SEGURO
Imports LanleRix.Struttura.Costanti
Imports LanleRix.Struttura.DBStructure.ALERTS
Imports System.Data.SqlClient
Imports LanleRix.Mobile
Imports LanleRix.Forms.Controls
Imports LanleRix.Struttura.DBStructure.HELP
Imports LanleRix.Forms.BreadCrumbManager
Imports LanleRix.Struttura.DBStructure.DOMINIO
Imports LanleRix.ImageControls
Imports LanleRix.Struttura.Common
Imports LanleRix.Struttura.DBStructure.SISTEMA
Imports System.ServiceProcess
Imports LanleRix.MasterAsset
Imports System.Security.Cryptography.X509Certificates
Imports LanleRix.IconeHardware

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Filters SEGruppiDiServiziServiziEnterprise to the rows whose owner workstation is exactly
    ''' the selected node's workstation in its organization.
    ''' </summary>
    Private Sub EnumeraServiziEnterpriseDiProprietàDellaPostazione350()

        Dim NomeServer As String = ""
        Dim NomeDataBase As String = ""
        Dim SIDOrganizzazione As System.Guid
        Dim SIDPostazione As System.Guid
        Dim nd As TreeNode
        Dim VersioneDatabase As System.Version

        Dim CampiDelFromDellaQuery As String = ""
        Dim CampiDellaJoinDellaQuery As String = ""
        Dim CampiDellaWhereDellaQuery As String = ""
        Dim TitoloElenco As String = ""

        ' A node must be selected, and its Tag must expose the members read below; otherwise the
        ' late-bound accesses fail at run time.
        nd = Albero.SelectedNode

        ' Tag is read late-bound, so a missing member shows up only when this line runs, not at
        ' compile time.
        VersioneDatabase = nd.Tag.VersioneDataBase
        Dim Tiponodo As Integer = nd.Tag.TipoNodo
        NomeServer = nd.Tag.NomeServer
        NomeDataBase = nd.Tag.NomeDataBase
        SIDOrganizzazione = nd.Tag.SIDOrganizzazione
        SIDPostazione = nd.Tag.SIDPostazione

        ' Each fragment starts with a space, so the event handler can append them one after
        ' another without adding separators.
        CampiDelFromDellaQuery = " from SEGruppiDiServiziServiziEnterprise"

        ' Postazioni is joined on both organization and owner workstation. Each service row
        ' therefore pairs with the one workstation that owns it in the same organization, and that
        ' row's columns are available to the query.
        CampiDellaJoinDellaQuery = " inner join Organizzazioni"
        CampiDellaJoinDellaQuery = CampiDellaJoinDellaQuery & "   on SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        CampiDellaJoinDellaQuery = CampiDellaJoinDellaQuery & " inner join Postazioni"
        CampiDellaJoinDellaQuery = CampiDellaJoinDellaQuery & "   on (SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
        CampiDellaJoinDellaQuery = CampiDellaJoinDellaQuery & "  and SEGruppiDiServiziServiziEnterprise.SIDPostazioneProprietario = Postazioni.SIDPostazione)"
        ' Guid.ToString gives the default 36-character hyphenated form, and it is embedded as a
        ' quoted literal in the SQL text.
        CampiDellaWhereDellaQuery = " where SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        CampiDellaWhereDellaQuery = CampiDellaWhereDellaQuery & "   and SEGruppiDiServiziServiziEnterprise.SIDPostazioneProprietario = '" & SIDPostazione.ToString & "'"

        ' The title is the localized resource text followed by the node's visible text, for
        ' example the resource text, then a space, then the workstation name.
        TitoloElenco = My.Resources.Elenco_servizi_enterprise_di_proprietà_della_postazione & " " & nd.Text

        ' This method does not run the query. It only hands the fragments, connection details and
        ' ConnectionTimeOut_internal to the event's handlers.
        RaiseEvent RichiestaQueryServiziEnterprise350(VersioneDatabase, NomeServer, NomeDataBase, ConnectionTimeOut_internal, False, CampiDelFromDellaQuery, CampiDellaJoinDellaQuery, CampiDellaWhereDellaQuery, TitoloElenco)

    End Sub

    ''' <summary>
    ''' Same query as the workstation variant, but the rows are selected by the domain user
    ''' associated with the owner workstation rather than by the selected workstation itself.
    ''' </summary>
    Private Sub EnumeraServiziEnterpriseDiProprietàDellUtente350()

        Dim NomeServer As String = ""
        Dim NomeDataBase As String = ""
        Dim SIDOrganizzazione As System.Guid
        Dim SIDPostazione As System.Guid
        Dim nd As TreeNode
        Dim VersioneDatabase As System.Version

        Dim CampiDelFromDellaQuery As String = ""
        Dim CampiDellaJoinDellaQuery As String = ""
        Dim CampiDellaWhereDellaQuery As String = ""
        Dim TitoloElenco As String = ""
        Dim SIDStringaUtente As String = ""

        nd = Albero.SelectedNode

        VersioneDatabase = nd.Tag.VersioneDataBase
        Dim Tiponodo As Integer = nd.Tag.TipoNodo
        NomeServer = nd.Tag.NomeServer
        NomeDataBase = nd.Tag.NomeDataBase
        SIDOrganizzazione = nd.Tag.SIDOrganizzazione
        SIDPostazione = nd.Tag.SIDPostazione


        ' The SID string is looked up from the selected node's server, database, organization and
        ' workstation. Trim removes surrounding spaces so the text can follow the 0x prefix
        ' directly.
        SIDStringaUtente = Trim(TrovaSIDStringa(NomeServer, NomeDataBase, SIDOrganizzazione, SIDPostazione))


        CampiDelFromDellaQuery = " from SEGruppiDiServiziServiziEnterprise"

        CampiDellaJoinDellaQuery = " inner join Organizzazioni"
        CampiDellaJoinDellaQuery = CampiDellaJoinDellaQuery & "   on SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        CampiDellaJoinDellaQuery = CampiDellaJoinDellaQuery & " inner join Postazioni"
        CampiDellaJoinDellaQuery = CampiDellaJoinDellaQuery & "   on (SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
        CampiDellaJoinDellaQuery = CampiDellaJoinDellaQuery & "  and SEGruppiDiServiziServiziEnterprise.SIDPostazioneProprietario = Postazioni.SIDPostazione)"
        CampiDellaWhereDellaQuery = " where SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        ' Prefixing 0x makes the SID text a hexadecimal binary literal in the SQL. Services owned
        ' by any workstation of the organization whose associated user has this SID match, not
        ' only those of the selected workstation.
        CampiDellaWhereDellaQuery = CampiDellaWhereDellaQuery & "   and Postazioni.SIDUtenteDominioAssociato = 0x" & SIDStringaUtente

        ' Uses the user-specific resource text, so the list title differs from the workstation
        ' variant.
        TitoloElenco = My.Resources.Elenco_servizi_enterprise_di_proprietà_dell_utente_associato_alla_postazione & " " & nd.Text

        ' The event arguments are the same as in the workstation variant; only the where fragment
        ' and the title differ.
        RaiseEvent RichiestaQueryServiziEnterprise350(VersioneDatabase, NomeServer, NomeDataBase, ConnectionTimeOut_internal, False, CampiDelFromDellaQuery, CampiDellaJoinDellaQuery, CampiDellaWhereDellaQuery, TitoloElenco)

    End Sub


End Class
