' Defines the delegate signatures for the Asset user control's request notifications. Each
' signature hands a subscriber the SQL Server name, the database name and a connection timeout,
' along with either complete SQL text or SQL fragments and a window title. The numbered 250
' variants pass a whole count statement and a whole query statement. The 350 and 351 variants
' instead pass separate FROM, JOIN and WHERE pieces plus a DISTINCT flag, so the statement is
' composed on the receiving side. Parameter order differs between otherwise similar delegates, and
' arguments are positional, so each raiser and handler must match its own delegate exactly.
Imports LanleRix.StoredProcedures

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' ConnTimeOut is an Int16 here and in every delegate below that carries a timeout, so the
    ''' value cannot exceed 32767. This 250 connector-log shape identifies the connector through
    ''' ServerConnettore and ServizioNT. The 350 and Open shapes drop ServizioNT and lead with
    ''' GUIDConnettore, so a handler for one shape cannot be attached to the other.
    ''' </summary>
    Public Delegate Sub RichiestaLogConnettoreLanlerix250EventHandler(ServerSQL As String, DataBase As String, ConnTimeOut As Int16, ServerConnettore As String, ServizioNT As String, StringaCountSQL As String, StringaQuerySQL As String, TitoloFinestra As String)
    ''' <summary>
    ''' Same parameter list as the Open and RALBETO350 delegates. They stay distinct delegate types,
    ''' so an instance of one is not directly assignable to a variable of another, although one
    ''' method with this signature can handle all three.
    ''' </summary>
    Public Delegate Sub RichiestaLogConnettoreLanlerix350EventHandler(GUIDConnettore As Guid, ServerSQL As String, DataBase As String, ConnTimeOut As Int16, ServerConnettore As String, StringaCountSQL As String, StringaQuerySQL As String, TitoloFinestra As String)
    ''' <summary>
    ''' Follows the 350 order: GUIDConnettore first, then connection data, connector server, count
    ''' statement, query statement and title.
    ''' </summary>
    Public Delegate Sub RichiestaLogConnettoreOpenEventHandler(GUIDConnettore As Guid, ServerSQL As String, DataBase As String, ConnTimeOut As Int16, ServerConnettore As String, StringaCountSQL As String, StringaQuerySQL As String, TitoloFinestra As String)
    Public Delegate Sub RichiestaLogConnettoreRALBETO250EventHandler(ServerSQL As String, DataBase As String, ConnTimeOut As Int16, ServerConnettore As String, ServizioNT As String, StringaCountSQL As String, StringaQuerySQL As String, TitoloFinestra As String)
    Public Delegate Sub RichiestaLogConnettoreRALBETO350EventHandler(GUIDConnettore As Guid, ServerSQL As String, DataBase As String, ConnTimeOut As Int16, ServerConnettore As String, StringaCountSQL As String, StringaQuerySQL As String, TitoloFinestra As String)
    Public Delegate Sub RichiestaLogErroriMailEventHandler(NomeServer As String, NomeDataBase As String, ConnectionTimeOut As Int16, StringaCountSQL As String, StringaQuerySQL As String, TitoloFinestra As String)
    ''' <summary>
    ''' Only this delegate carries print-module and page identifiers: three Guids with two
    ''' descriptions. VersioneDB sits between the timeout and the Guids rather than first, as in the
    ''' query delegates.
    ''' </summary>
    Public Delegate Sub RichiestaModificaModuloStampaPaginaEventHandler(ServerSQL As String, DataBase As String, ConnTimeOut As Int16, VersioneDB As Version, SIDOrganizzazione As Guid, SIDModuloStampa As Guid, SIDPagina As Guid, DescrizioneModulo As String, DescrizionePagina As String)
    ''' <summary>
    ''' Carries only the document name; no server, database or timeout travels with this request.
    ''' </summary>
    Public Delegate Sub RichiestaPartenzaWebConnectorEventHandler(NomeDocumento As String)
    Public Delegate Sub RichiestaPostaInviataEventHandler(NomeServer As String, NomeDataBase As String, ConnectionTimeOut As Int16, StringaCountSQL As String, StringaQuerySQL As String, TitoloFinestra As String)
    ''' <summary>
    ''' Besides the primary pair, this delegate passes two fallback statement sets suffixed
    ''' ApertePiùMie and SoloMie. All three count statements come first, then all three query
    ''' statements in the same order, so the Nth count string pairs with the Nth query string.
    ''' </summary>
    Public Delegate Sub RichiestaQueryChiamateAperte250EventHandler(Server As String, DataBase As String, ConnTimeOut As Int16, VersioneDataBase As Version, StringaCountSQL As String, StringaCountSQLFallBackApertePiùMie As String, StringaCountSQLFallBackSoloMie As String, StringaQuerySQL As String, _
    StringaQuerySQLFallBackApertePiùMie As String, StringaQuerySQLFallBackSoloMie As String, TitoloFinestra As String)
    ''' <summary>
    ''' Split form of the open-call request. It passes three FROM/JOIN/WHERE triples in order:
    ''' primary, ApertePiùMie fallback, then SoloMie fallback. SwSelectWithDistinct is a single flag
    ''' with no per-fallback counterpart, so it applies to all three triples.
    ''' </summary>
    Public Delegate Sub RichiestaQueryChiamateAperte350EventHandler(Server As String, DataBase As String, ConnTimeOut As Int16, VersioneDataBase As Version, SwSelectWithDistinct As Boolean, StringaFromSQL As String, StringaJoinSQL As String, _
    StringaWhereSQL As String, StringaFromSQLFallBackApertePiùMie As String, StringaJoinSQLFallBackApertePiùMie As String, StringaWhereSQLFallBackApertePiùMie As String, StringaFromSQLFallBackSoloMie As String, StringaJoinSQLFallBackSoloMie As String, StringaWhereSQLFallBackSoloMie As String, TitoloFinestra As String)
    ''' <summary>
    ''' Parameter list identical to the 350 delegate above, but a distinct delegate type.
    ''' </summary>
    Public Delegate Sub RichiestaQueryChiamateAperte351EventHandler(Server As String, DataBase As String, ConnTimeOut As Int16, VersioneDataBase As Version, SwSelectWithDistinct As Boolean, StringaFromSQL As String, StringaJoinSQL As String, _
    StringaWhereSQL As String, StringaFromSQLFallBackApertePiùMie As String, StringaJoinSQLFallBackApertePiùMie As String, StringaWhereSQLFallBackApertePiùMie As String, StringaFromSQLFallBackSoloMie As String, StringaJoinSQLFallBackSoloMie As String, StringaWhereSQLFallBackSoloMie As String, TitoloFinestra As String)
    Public Delegate Sub RichiestaQueryChiamateChiuse250EventHandler(Server As String, DataBase As String, ConnTimeOut As Int16, VersioneDataBase As Version, StringaCountSQL As String, StringaCountSQLFallBackChiuse As String, StringaCountSQLFallBackSoloMie As String, StringaQuerySQL As String, _
    StringaQuerySQLFallBackChiuse As String, StringaQuerySQLFallBackSoloMie As String, TitoloFinestra As String)
    Public Delegate Sub RichiestaQueryChiamateChiuse350EventHandler(Server As String, DataBase As String, ConnTimeOut As Int16, VersioneDataBase As Version, SwSelectWithDistinct As Boolean, StringaFromSQL As String, StringaJoinSQL As String, _
    StringaWhereSQL As String, StringaFromSQLFallBackChiuse As String, StringaJoinSQLFallBackChiuse As String, StringaWhereSQLFallBackChiuse As String, StringaFromSQLFallBackSoloMie As String, StringaJoinSQLFallBackSoloMie As String, StringaWhereSQLFallBackSoloMie As String, TitoloFinestra As String)
    Public Delegate Sub RichiestaQueryChiamateChiuse351EventHandler(Server As String, DataBase As String, ConnTimeOut As Int16, VersioneDataBase As Version, SwSelectWithDistinct As Boolean, StringaFromSQL As String, StringaJoinSQL As String, _
    StringaWhereSQL As String, StringaFromSQLFallBackChiuse As String, StringaJoinSQLFallBackChiuse As String, StringaWhereSQLFallBackChiuse As String, StringaFromSQLFallBackSoloMie As String, StringaJoinSQLFallBackSoloMie As String, StringaWhereSQLFallBackSoloMie As String, TitoloFinestra As String)
    ''' <summary>
    ''' Only this delegate and the three chart delegates add SottoTitoloFinestra, a subtitle string
    ''' placed after the title.
    ''' </summary>
    Public Delegate Sub RichiestaQueryComposizioneEventHandler(Server As String, DataBase As String, ConnTimeOut As Int16, StringaCountSQL As String, StringaQuerySQL As String, TitoloFinestra As String, SottoTitoloFinestra As String)
    Public Delegate Sub RichiestaQueryContratti350EventHandler(VersioneDatabase As Version, NomeServer As String, NomeDataBase As String, ConnectionTimeOut As Int16, SwSelectWithDistinct As Boolean, StringaFromSQL As String, StringaJoinSQL As String, StringaWhereSQL As String, TitoloFinestra As String)
    Public Delegate Sub RichiestaQueryElencoAmministratoriLocali350EventHandler(TipoQuery As TipoQueryHardwareSoftwareServizi, NomeServer As String, NomeDataBase As String, ConnectionTimeOut_internal As Int16, SIDOrganizzazione As Guid, SIDHardware As Guid, SwSelectWithDistinct As Boolean, StringaFromSQL As String, StringaJoinSQL As String, StringaWhereSQL As String, TitoloFinestra As String, SwIncludiScarico As Boolean, SwIsHardware As Boolean, StringaFromSQLMostraElementi As String, StringaJoinSQLMostraElementi As String, StringaWhereSQLMostraElementi As String)
    Public Delegate Sub RichiestaQueryElencoHardwareComponenti250EventHandler(TipoQuery As TipoQueryHardwareSoftwareServizi, Server As String, DataBase As String, ConnTimeOut As Int16, VersioneDatabase As Version, Organizzazione As Guid, SIDHardware As Guid, StringaCountSQL As String, StringaQuerySQL As String, TitoloFinestra As String, SwIncludiScarico As Boolean, SwIsHardware As Boolean, StringaWhereSQLMostraElementi As String)
    Public Delegate Sub RichiestaQueryElencoHardwareComponenti350EventHandler(TipoQuery As TipoQueryHardwareSoftwareServizi, NomeServer As String, NomeDataBase As String, ConnectionTimeOut_internal As Int16, SIDOrganizzazione As Guid, SIDHardware As Guid, SwSelectWithDistinct As Boolean, StringaFromSQL As String, StringaJoinSQL As String, StringaWhereSQL As String, TitoloFinestra As String, SwIncludiScarico As Boolean, SwIsHardware As Boolean, StringaFromSQLMostraElementi As String, StringaJoinSQLMostraElementi As String, StringaWhereSQLMostraElementi As String)
    Public Delegate Sub RichiestaQueryElencoHardwareSistemi250EventHandler(TipoQuery As TipoQueryHardwareSoftwareServizi, Server As String, DataBase As String, ConnTimeOut As Int16, Organizzazione As Guid, StringaCountSQL As String, StringaQuerySQL As String, TitoloFinestra As String, SwIncludiScarico As Boolean, StringaWhereSQLMostraElementi As String)
    ''' <summary>
    ''' The 350 systems shape adds the DISTINCT flag and both triples. It keeps the short names
    ''' Server, DataBase and ConnTimeOut, where the 350 component delegates use NomeServer,
    ''' NomeDataBase and ConnectionTimeOut_internal.
    ''' </summary>
    Public Delegate Sub RichiestaQueryElencoHardwareSistemi350EventHandler(TipoQuery As TipoQueryHardwareSoftwareServizi, Server As String, DataBase As String, ConnTimeOut As Int16, Organizzazione As Guid, SwSelectWithDistinct As Boolean, StringaFromSQL As String, StringaJoinSQL As String, StringaWhereSQL As String, TitoloFinestra As String, SwIncludiScarico As Boolean, StringaFromSQLMostraElementi As String, StringaJoinSQLMostraElementi As String, StringaWhereSQLMostraElementi As String)
    Public Delegate Sub RichiestaQueryElencoServizi350EventHandler(TipoQuery As TipoQueryHardwareSoftwareServizi, NomeServer As String, NomeDataBase As String, ConnectionTimeOut_internal As Int16, SIDOrganizzazione As Guid, SIDHardware As Guid, SwSelectWithDistinct As Boolean, StringaFromSQL As String, StringaJoinSQL As String, StringaWhereSQL As String, TitoloFinestra As String, SwIncludiScarico As Boolean, SwIsHardware As Boolean, StringaFromSQLMostraElementi As String, StringaJoinSQLMostraElementi As String, StringaWhereSQLMostraElementi As String)
    Public Delegate Sub RichiestaQueryElencoSoftwareApplicazioni250EventHandler(TipoQuery As TipoQueryHardwareSoftwareServizi, Server As String, DataBase As String, ConnTimeOut As Int16, Organizzazione As Guid, SIDHardware As Guid, StringaCountSQL As String, StringaQuerySQL As String, TitoloFinestra As String, SwIncludiScarico As Boolean, SwIsHardware As Boolean, StringaWhereSQLMostraElementi As String)
    Public Delegate Sub RichiestaQueryElencoSoftwareApplicazioni350EventHandler(TipoQuery As TipoQueryHardwareSoftwareServizi, NomeServer As String, NomeDataBase As String, ConnectionTimeOut_internal As Int16, SIDOrganizzazione As Guid, SIDHardware As Guid, SwSelectWithDistinct As Boolean, StringaFromSQL As String, StringaJoinSQL As String, StringaWhereSQL As String, TitoloFinestra As String, SwIncludiScarico As Boolean, SwIsHardware As Boolean, StringaFromSQLMostraElementi As String, StringaJoinSQLMostraElementi As String, StringaWhereSQLMostraElementi As String)
    Public Delegate Sub RichiestaQueryElencoSoftwareSistemiOperativi250EventHandler(TipoQuery As TipoQueryHardwareSoftwareServizi, Server As String, DataBase As String, ConnTimeOut As Int16, Organizzazione As Guid, StringaCountSQL As String, StringaQuerySQL As String, TitoloFinestra As String, SwIncludiScarico As Boolean, StringaWhereSQLMostraElementi As String)
    Public Delegate Sub RichiestaQueryElencoSoftwareSistemiOperativi350EventHandler(TipoQuery As TipoQueryHardwareSoftwareServizi, Server As String, DataBase As String, ConnTimeOut As Int16, Organizzazione As Guid, SwSelectWithDistinct As Boolean, StringaFromSQL As String, StringaJoinSQL As String, StringaWhereSQL As String, TitoloFinestra As String, SwIncludiScarico As Boolean, StringaFromSQLMostraElementi As String, StringaJoinSQLMostraElementi As String, StringaWhereSQLMostraElementi As String)
    ''' <summary>
    ''' The five export-organization delegates, 250 through 350, have identical parameter lists, yet
    ''' each version is its own type.
    ''' </summary>
    Public Delegate Sub RichiestaQueryEsportaOrganizzazione250EventHandler(Server As String, DataBase As String, ConnTimeOut As Int16, StringaCountSQL As String, StringaQuerySQL As String, TitoloFinestra As String)
    Public Delegate Sub RichiestaQueryEsportaOrganizzazione300EventHandler(Server As String, DataBase As String, ConnTimeOut As Int16, StringaCountSQL As String, StringaQuerySQL As String, TitoloFinestra As String)
    Public Delegate Sub RichiestaQueryEsportaOrganizzazione301EventHandler(Server As String, DataBase As String, ConnTimeOut As Int16, StringaCountSQL As String, StringaQuerySQL As String, TitoloFinestra As String)
    Public Delegate Sub RichiestaQueryEsportaOrganizzazione302EventHandler(Server As String, DataBase As String, ConnTimeOut As Int16, StringaCountSQL As String, StringaQuerySQL As String, TitoloFinestra As String)
    Public Delegate Sub RichiestaQueryEsportaOrganizzazione350EventHandler(Server As String, DataBase As String, ConnTimeOut As Int16, StringaCountSQL As String, StringaQuerySQL As String, TitoloFinestra As String)
    Public Delegate Sub RichiestaQueryFornitori350EventHandler(VersioneDatabase As Version, NomeServer As String, NomeDataBase As String, ConnectionTimeOut As Int16, SwSelectWithDistinct As Boolean, StringaFromSQL As String, StringaJoinSQL As String, StringaWhereSQL As String, TitoloFinestra As String)
    ''' <summary>
    ''' Adds StringaSumSQL before the count statement, so the handler receives three statements in
    ''' order: sum, count, then rows.
    ''' </summary>
    Public Delegate Sub RichiestaQueryGraficoBacklogTicketEventHandler(NomeServer As String, NomeDataBase As String, ConnectionTimeOut As Int16, StringaSumSQL As String, StringaCountSQL As String, StringaQuerySQL As String, TitoloFinestra As String, SottoTitoloFinestra As String)
    ''' <summary>
    ''' The SLA chart receives no count statement. It gets the query, a period string, a Single
    ''' minimum percentage and a TipoOggettoSLA value.
    ''' </summary>
    Public Delegate Sub RichiestaQueryGraficoSLATicketEventHandler(NomeServer As String, NomeDataBase As String, ConnectionTimeOut As Int16, StringaQuerySQL As String, TitoloFinestra As String, SottoTitoloFinestra As String, StringaPeriodoDiTempo As String, PercentualeMinima As Single, TipoOggettoSLA As TipoOggettoSLA)
    Public Delegate Sub RichiestaQueryGraficoValutazioneTicketEventHandler(NomeServer As String, NomeDataBase As String, ConnectionTimeOut As Int16, StringaQuerySQL As String, TitoloFinestra As String, SottoTitoloFinestra As String, StringaPeriodoDiTempo As String)
    Public Delegate Sub RichiestaQueryHardware250EventHandler(VersioneDatabase As Version, Server As String, DataBase As String, ConnTimeOut As Int16, StringaCountSQL As String, StringaQuerySQL As String, TitoloFinestra As String)
    Public Delegate Sub RichiestaQueryHardware350EventHandler(VersioneDatabase As Version, Server As String, DataBase As String, ConnTimeOut As Int16, SwSelectWithDistinct As Boolean, StringaFrom As String, StringaJoinSQL As String, StringaWhereSQL As String, TitoloFinestra As String)
    Public Delegate Sub RichiestaQueryHardware351EventHandler(VersioneDatabase As Version, Server As String, DataBase As String, ConnTimeOut As Int16, SwSelectWithDistinct As Boolean, StringaFrom As String, StringaJoinSQL As String, StringaWhereSQL As String, TitoloFinestra As String)
    Public Delegate Sub RichiestaQueryPostazioni250EventHandler(VersioneDatabase As Version, Server As String, DataBase As String, ConnTimeOut As Int16, StringaCountSQL As String, StringaQuerySQL As String, TitoloFinestra As String)
    Public Delegate Sub RichiestaQueryPostazioni350EventHandler(VersioneDatabase As Version, Server As String, DataBase As String, ConnTimeOut As Int16, SelectWithDistinct As Boolean, StringaFromSQL As String, StringaJoinSQL As String, StringaWhereSQL As String, TitoloFinestra As String)
    Public Delegate Sub RichiestaQueryPostazioni351EventHandler(VersioneDatabase As Version, Server As String, DataBase As String, ConnTimeOut As Int16, SelectWithDistinct As Boolean, StringaFromSQL As String, StringaJoinSQL As String, StringaWhereSQL As String, TitoloFinestra As String)
    Public Delegate Sub RichiestaQueryServiziEnterprise350EventHandler(VersioneDatabase As Version, NomeServer As String, NomeDataBase As String, ConnectionTimeOut As Int16, SwSelectWithDistinct As Boolean, StringaFromSQL As String, StringaJoinSQL As String, StringaWhereSQL As String, TitoloFinestra As String)
    Public Delegate Sub RichiestaQueryTrasferimentiHardwareEventHandler(Server As String, DataBase As String, ConnTimeOut As Int16, StringaCountSQL As String, StringaQuerySQL As String, TitoloFinestra As String)
    ''' <summary>
    ''' Versione is the third argument here, not the first as in
    ''' RichiestaQueryHardware250EventHandler, so arguments carried between the two must be
    ''' reordered.
    ''' </summary>
    Public Delegate Sub RichiestaQueryTrasferimentiHardwarePerPostazioneEventHandler(Server As String, DataBase As String, Versione As Version, ConnTimeOut As Int16, StringaCountSQL As String, StringaQuerySQL As String, TitoloFinestra As String)
    Public Delegate Sub RichiestaQueryTrasferimentiPostazioneEventHandler(Server As String, DataBase As String, ConnTimeOut As Int16, StringaCountSQL As String, StringaQuerySQL As String, TitoloFinestra As String)
    Public Delegate Sub RichiestaQueryTrasferimentiPostazionePerRoomEventHandler(Server As String, DataBase As String, Versione As Version, ConnTimeOut As Int16, StringaCountSQL As String, StringaQuerySQL As String, TitoloFinestra As String)
    ''' <summary>
    ''' NodoStruttura is ByRef, so a handler may replace the TreeNode reference itself, not just
    ''' modify the node, and the raiser reads back whatever was assigned. With several handlers
    ''' attached, each sees the reference left by the one before.
    ''' </summary>
    Public Delegate Sub RichiestaRicercaEventHandler(ByRef NodoStruttura As TreeNode)

End Class
