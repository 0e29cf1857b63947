' Builds six SQL Server statements for the node selected in the structure tree and hands them to
' whoever handles RichiestaQueryChiamateAperte250, together with a window title. The statements
' list and count the open service calls tied to that node. The node's Tag supplies the server,
' database, version, node type and the keys of the selected item. A Select Case on the node type
' picks the joins and where clause that narrow the calls to that item. Each filter is written
' three times, once for StoricoChiamate and once for each of two views, so the three list and
' count pairs stay aligned. Nothing runs here: the strings leave through the event, and its
' handler executes them.
Imports LanleRix.Forms
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl
    ''' <summary>
    ''' The method reads only Albero.SelectedNode, so a node must be selected before it is called.
    ''' With no selection, or a node whose Tag is Nothing, the first Tag access throws a
    ''' NullReferenceException. Tag is an Object read by late binding, so it must expose TipoNodo,
    ''' NomeServer, NomeDataBase, VersioneDataBase and, in each branch, the key that branch reads; a
    ''' missing member throws a MissingMemberException at run time. The method returns nothing. Its
    ''' only output is raising RichiestaQueryChiamateAperte250, which the global branch does only
    ''' for older database versions and the operator branch skips if the dialog is dismissed.
    ''' </summary>
    Public Sub EnumeraChiamateAperte300()
        ' CASO300
        ' Questo case si occupa di visualizzare le chiamate aperte

        Dim NomeServer As String
        Dim NomeDataBase As String
        ' Version of the selected database as stored in the Tag. Only the global branch compares
        ' it, against 3.5.0. Every branch passes it on unchanged in the event, so the handler can
        ' make its own choices per version.
        Dim VersioneDataBase As Version
        ' Starts at 0, but the Tag value replaces it unconditionally before the Select Case reads
        ' it, so the initial value never chooses a branch. The Select Case compares it against
        ' TipoNodoAlberoStruttura members, so a Tag holding a number outside the enumeration
        ' reaches Case Else.
        Dim TipoNodo As TipoNodoAlberoStruttura = 0
        Dim tnNodoSelezionato As New TreeNode()
        ' Organisation key of the selected item. Like every key here, it reaches the SQL as text:
        ' Guid.ToString gives the 32 hex digits in hyphenated groups, and the fragments wrap that
        ' text in single quotes. SQL Server therefore receives a string literal and converts it
        ' when comparing it with the key column.
        Dim SIDOrganizzazione As Guid
        ' Each key from here on is used by one branch, or by a few branches that share it. It is
        ' filled from the Tag member of the same name only inside a branch that reads it. In every
        ' other branch it holds no value taken from the node, so a branch that starts using one
        ' must first load it from the Tag as its siblings do.
        Dim SIDArea As Guid
        Dim SIDSito As Guid
        Dim SIDBuilding As Guid
        Dim SIDPiano As Guid
        Dim SIDRoom As Guid
        Dim SIDPostazione As Guid
        Dim SIDHardware As Guid
        Dim SIDMacroOrganizzazione As Guid
        Dim SIDRegione As Guid
        Dim SIDTecnico As Guid
        Dim SIDQGFlag1 As Guid
        Dim SIDQGFlag2 As Guid
        Dim SIDQGFlag3 As Guid
        Dim SIDFornitore As Guid
        Dim SIDTipoHardware As Guid
        Dim SIDProduttoreHardware As Guid
        Dim SIDModelloHardware As Guid
        Dim SIDCentroCosto As Guid
        Dim SIDCentroSubCosto As Guid
        Dim SIDCentroSubSubCosto As Guid
        ' The contract, coverage and priority branches all fill this key. The coverage and
        ' priority branches need it because ContrattiTipiCopertura and ContrattiTipiPriorità are
        ' joined on organisation, contract and the coverage or priority key, so a coverage or
        ' priority is only identified together with its contract.
        Dim SIDContratto As Guid
        Dim SIDCopertura As Guid
        Dim SIDPriorità As Guid
        Dim SIDGruppoSupporto As Guid
        Dim SIDOperatore As Guid
        Dim SIDGuasto As Guid
        Dim SIDSospensione As Guid
        Dim SIDFlag1 As Guid
        Dim SIDFlag2 As Guid
        Dim SIDFlag3 As Guid
        Dim SIDServizioAccessorio As Guid
        Dim SIDFlag1Hardware As Guid
        Dim SIDFlag2Hardware As Guid
        Dim SIDFlag3Hardware As Guid
        ' Statement for the full list of calls from StoricoChiamate. It starts as the base SELECT
        ' and grows by exactly one append: the branch filter followed by the ordering fragment.
        ' Appending a second filter would put a second where clause after the first, and SQL
        ' Server would reject the text. A branch that needs a different column set must replace
        ' the base before appending, as the accessory service branch does.
        Dim QuerySQLChiamateAperte As String = ""
        ' Count statement for the same calls. It receives the same filter as the list but never
        ' the ordering fragment, and it counts every row the joins produce, not distinct calls.
        Dim QuerySQLConteggioChiamateAperte As String = ""
        ' Filter for StoricoChiamate: the extra joins a branch needs, then its where clause. Every
        ' assignment starts with a space so it can be glued directly after the base statement's
        ' last join condition. The one string is appended both to the count and to the list, and
        ' that shared use is what makes the count describe the rows the list returns.
        Dim QuerySQLJoinConFiltri As String = ""
        ' Ordering fragment for the StoricoChiamate list. It is filled once before the Select Case
        ' and appended only after the filter, because order by has to be the last clause of the
        ' statement.
        Dim QuerySQLJoinConFiltriSecondoCriterioOrdinamento = ""
        ' List statement for VWStoricoChiamateNonAssegnateEAssegnateAMe. It follows the same build
        ' order as the StoricoChiamate list: base, then filter, then ordering, each appended once.
        Dim QuerySQLChiamateNonAssegnateEAssegnateAMe As String = ""
        Dim QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe = ""
        ' Filter for the VWStoricoChiamateNonAssegnateEAssegnateAMe statements. Wherever the
        ' StoricoChiamate filter names StoricoChiamate, this one must name the view. A fragment
        ' that named StoricoChiamate here would refer to a table absent from that FROM clause, and
        ' SQL Server would fail the statement.
        Dim QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe As String = ""
        Dim QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerNonAssegnateEAssegnateAMe = ""
        ' List statement for VWStoricoChiamateAssegnateAMe. With its count, filter and ordering
        ' fragment below, it forms the third set, built exactly like the other two and qualified
        ' throughout by this view's name.
        Dim QuerySQLChiamateAssegnateAMe As String = ""
        Dim QuerySQLConteggioChiamateAssegnateAMe As String = ""
        Dim QuerySQLJoinConFiltriPerAssegnateAMe As String = ""
        Dim QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerAssegnateAMe = ""
        ' Window title passed in the event. Every branch that raises the event assigns it first.
        ' Apart from the global branch, it is a resource text followed by a space and the selected
        ' node's text.
        Dim TitoloMaschera As String

        ' The node whose Tag drives everything that follows. The TreeNode created in the
        ' declaration is replaced here, so only the selected node's Tag and Text are ever read.
        tnNodoSelezionato = Albero.SelectedNode
        ' Interpreta il tag del nodo selezionato
        TipoNodo = CType(tnNodoSelezionato.Tag.TipoNodo, TipoNodoAlberoStruttura)
        ' Server and database names are read by late binding and travel only into the event. The
        ' method opens no connection itself, so a wrong name surfaces in the handler, not here.
        NomeServer = tnNodoSelezionato.Tag.NomeServer
        NomeDataBase = tnNodoSelezionato.Tag.NomeDataBase
        VersioneDataBase = tnNodoSelezionato.Tag.VersioneDataBase

        ' Preparo la querysql di default della struttura
        QuerySQLChiamateAperte = "Select StoricoChiamate.SIDOrganizzazione, StoricoChiamate.AnnoRiferimento," & _
                                  " StoricoChiamate.NumeroChiamata, StoricoChiamate.SIDHardware," & _
                                  " StoricoChiamate.NomeContatto, StoricoChiamate.TelefonoContatto," & _
                                  " StoricoChiamate.EMailContatto," & _
                                  " StoricoChiamate.SIDContratto, StoricoChiamate.SIDPriorità, StoricoChiamate.SIDCopertura," & _
                                  " StoricoChiamate.DataApertura," & _
                                  " suser_sname(StoricoChiamate.SIDOperatoreApertura) as LoginOperatoreApertura," & _
                                  " StoricoChiamate.SIDGuasto, StoricoChiamate.NoteGuasto," & _
                                  " StoricoChiamate.SIDGruppoSupporto, StoricoChiamate.DataAssegnazione," & _
                                  " suser_sname(StoricoChiamate.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione," & _
                                  " suser_sname(StoricoChiamate.SIDOperatoreAssegnato) as LoginOperatoreAssegnato," & _
                                  " StoricoChiamate.DataSospensione," & _
                                  " suser_sname(StoricoChiamate.SIDOperatoreSospensione) as LoginOperatoreSospensione," & _
                                  " StoricoChiamate.SIDSospensione, StoricoChiamate.NoteSospensione, StoricoChiamate.DataChiusura," & _
                                  " suser_sname(StoricoChiamate.SIDOperatoreChiusura) as LoginOperatoreChiusura," & _
                                  " StoricoChiamate.SIDRiparazione," & _
                                  " StoricoChiamate.NoteRiparazione, StoricoChiamate.SIDFlag1, StoricoChiamate.NoteFlag1," & _
                                  " StoricoChiamate.SIDFlag2, StoricoChiamate.NoteFlag2," & _
                                  " StoricoChiamate.SIDFlag3, StoricoChiamate.NoteFlag3," & _
                                  " suser_sname(StoricoChiamate.SIDOperatoreModifica) as LoginOperatoreModifica," & _
                                  " StoricoChiamate.DataModifica," & _
                                  " dbo.FNDateResponseLimit(StoricoChiamate.SIDOrganizzazione," & _
                                  "   StoricoChiamate.AnnoRiferimento," & _
                                  "   StoricoChiamate.NumeroChiamata," & _
                                  "   StoricoChiamate.SIDContratto," & _
                                  "   StoricoChiamate.SIDCopertura," & _
                                  "   StoricoChiamate.SIDPriorità," & _
                                  "   StoricoChiamate.SIDHardware," & _
                                  "   StoricoChiamate.DataApertura) as DataResponseLimite," & _
                                  " dbo.FNDateFixLimit(StoricoChiamate.SIDOrganizzazione," & _
                                  "   StoricoChiamate.AnnoRiferimento," & _
                                  "   StoricoChiamate.NumeroChiamata," & _
                                  "   StoricoChiamate.SIDContratto," & _
                                  "   StoricoChiamate.SIDCopertura," & _
                                  "   StoricoChiamate.SIDPriorità," & _
                                  "   StoricoChiamate.SIDHardware," & _
                                  "   StoricoChiamate.DataApertura) as DataFixLimite" & _
                                  "  ,dbo.FNSuspensionTotalTime(StoricoChiamate.SIDOrganizzazione," & _
                                  "  StoricoChiamate.AnnoRiferimento," & _
                                  "  StoricoChiamate.NumeroChiamata) as MinutiSospensioneTotali" & _
                                  " from StoricoChiamate" & _
                                  " inner join Organizzazioni" & _
                                  "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

        ' The list above joins Organizzazioni, which the ordering by organisation description
        ' needs. It also adds computed columns: suser_sname maps each stored operator security
        ' identifier to a login name, and three dbo functions receive the listed columns and
        ' return the values aliased DataResponseLimite, DataFixLimite and MinutiSospensioneTotali.
        ' The count needs none of this, so it reads only the table plus the branch filter. Count
        ' and list therefore agree only while each call's organisation has a row in
        ' Organizzazioni, because the list's inner join drops calls without one.
        QuerySQLConteggioChiamateAperte = "Select count(*) as NumeroRecord" & _
                                          " from StoricoChiamate"

        ' Same column order, aliases and computed columns as the StoricoChiamate list, but read
        ' from VWStoricoChiamateNonAssegnateEAssegnateAMe and joined to Organizzazioni the same
        ' way. Keeping the three column sets identical lets the handler read all three result sets
        ' by the same names. A column added to one list belongs in the other two.
        QuerySQLChiamateNonAssegnateEAssegnateAMe = "Select VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione," & _
                                                    " VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento," & _
                                                    " VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata," & _
                                                    " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware," & _
                                                    " VWStoricoChiamateNonAssegnateEAssegnateAMe.NomeContatto," & _
                                                    " VWStoricoChiamateNonAssegnateEAssegnateAMe.TelefonoContatto," & _
                                                    " VWStoricoChiamateNonAssegnateEAssegnateAMe.EMailContatto," & _
                                                    " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto," & _
                                                    " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDPriorità," & _
                                                    " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDCopertura," & _
                                                    " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataApertura," & _
                                                    " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreApertura) as LoginOperatoreApertura," & _
                                                    " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDGuasto," & _
                                                    " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteGuasto," & _
                                                    " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDGruppoSupporto," & _
                                                    " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataAssegnazione," & _
                                                    " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione," & _
                                                    " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreAssegnato) as LoginOperatoreAssegnato," & _
                                                    " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataSospensione," & _
                                                    " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreSospensione) as LoginOperatoreSospensione," & _
                                                    " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDSospensione," & _
                                                    " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteSospensione," & _
                                                    " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura," & _
                                                    " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreChiusura) as LoginOperatoreChiusura," & _
                                                    " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDRiparazione," & _
                                                    " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteRiparazione," & _
                                                    " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag1," & _
                                                    " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteFlag1," & _
                                                    " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag2," & _
                                                    " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteFlag2," & _
                                                    " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag3," & _
                                                    " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteFlag3," & _
                                                    " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreModifica) as LoginOperatoreModifica," & _
                                                    " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataModifica," & _
                                                    " dbo.FNDateResponseLimit(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione," & _
                                                    "   VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento," & _
                                                    "   VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata," & _
                                                    "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto," & _
                                                    "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDCopertura," & _
                                                    "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDPriorità," & _
                                                    "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware," & _
                                                    "   VWStoricoChiamateNonAssegnateEAssegnateAMe.DataApertura) as DataResponseLimite," & _
                                                    " dbo.FNDateFixLimit(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione," & _
                                                    "   VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento," & _
                                                    "   VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata," & _
                                                    "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto," & _
                                                    "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDCopertura," & _
                                                    "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDPriorità," & _
                                                    "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware," & _
                                                    "   VWStoricoChiamateNonAssegnateEAssegnateAMe.DataApertura) as DataFixLimite" & _
                                                    "  ,dbo.FNSuspensionTotalTime(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione," & _
                                                    "  VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento," & _
                                                    "  VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata) as MinutiSospensioneTotali" & _
                                                    " from VWStoricoChiamateNonAssegnateEAssegnateAMe" & _
                                                    " inner join Organizzazioni" & _
                                                    "   on VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

        ' Count over the same view. Like the StoricoChiamate count, it skips the Organizzazioni
        ' join, so it also counts view rows whose organisation has no Organizzazioni row, which
        ' the list omits.
        QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe = "Select count(*) as NumeroRecord" & _
                                                             " from VWStoricoChiamateNonAssegnateEAssegnateAMe"

        ' Third list, identical in shape to the other two but read from
        ' VWStoricoChiamateAssegnateAMe. Its computed columns call the same dbo functions with
        ' this view's columns, so the values are worked out the same way for every source.
        QuerySQLChiamateAssegnateAMe = "Select VWStoricoChiamateAssegnateAMe.SIDOrganizzazione," & _
                                       " VWStoricoChiamateAssegnateAMe.AnnoRiferimento," & _
                                       " VWStoricoChiamateAssegnateAMe.NumeroChiamata," & _
                                       " VWStoricoChiamateAssegnateAMe.SIDHardware," & _
                                       " VWStoricoChiamateAssegnateAMe.NomeContatto," & _
                                       " VWStoricoChiamateAssegnateAMe.TelefonoContatto," & _
                                       " VWStoricoChiamateAssegnateAMe.EMailContatto," & _
                                       " VWStoricoChiamateAssegnateAMe.SIDContratto," & _
                                       " VWStoricoChiamateAssegnateAMe.SIDPriorità," & _
                                       " VWStoricoChiamateAssegnateAMe.SIDCopertura," & _
                                       " VWStoricoChiamateAssegnateAMe.DataApertura," & _
                                       " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreApertura) as LoginOperatoreApertura," & _
                                       " VWStoricoChiamateAssegnateAMe.SIDGuasto," & _
                                       " VWStoricoChiamateAssegnateAMe.NoteGuasto," & _
                                       " VWStoricoChiamateAssegnateAMe.SIDGruppoSupporto," & _
                                       " VWStoricoChiamateAssegnateAMe.DataAssegnazione," & _
                                       " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione," & _
                                       " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnato) as LoginOperatoreAssegnato," & _
                                       " VWStoricoChiamateAssegnateAMe.DataSospensione," & _
                                       " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreSospensione) as LoginOperatoreSospensione," & _
                                       " VWStoricoChiamateAssegnateAMe.SIDSospensione," & _
                                       " VWStoricoChiamateAssegnateAMe.NoteSospensione," & _
                                       " VWStoricoChiamateAssegnateAMe.DataChiusura," & _
                                       " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreChiusura) as LoginOperatoreChiusura," & _
                                       " VWStoricoChiamateAssegnateAMe.SIDRiparazione," & _
                                       " VWStoricoChiamateAssegnateAMe.NoteRiparazione," & _
                                       " VWStoricoChiamateAssegnateAMe.SIDFlag1," & _
                                       " VWStoricoChiamateAssegnateAMe.NoteFlag1," & _
                                       " VWStoricoChiamateAssegnateAMe.SIDFlag2," & _
                                       " VWStoricoChiamateAssegnateAMe.NoteFlag2," & _
                                       " VWStoricoChiamateAssegnateAMe.SIDFlag3," & _
                                       " VWStoricoChiamateAssegnateAMe.NoteFlag3," & _
                                       " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreModifica) as LoginOperatoreModifica," & _
                                       " VWStoricoChiamateAssegnateAMe.DataModifica," & _
                                       " dbo.FNDateResponseLimit(VWStoricoChiamateAssegnateAMe.SIDOrganizzazione," & _
                                       "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," & _
                                       "   VWStoricoChiamateAssegnateAMe.NumeroChiamata," & _
                                       "   VWStoricoChiamateAssegnateAMe.SIDContratto," & _
                                       "   VWStoricoChiamateAssegnateAMe.SIDCopertura," & _
                                       "   VWStoricoChiamateAssegnateAMe.SIDPriorità," & _
                                       "   VWStoricoChiamateAssegnateAMe.SIDHardware," & _
                                       "   VWStoricoChiamateAssegnateAMe.DataApertura) as DataResponseLimite," & _
                                       " dbo.FNDateFixLimit(VWStoricoChiamateAssegnateAMe.SIDOrganizzazione," & _
                                       "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," & _
                                       "   VWStoricoChiamateAssegnateAMe.NumeroChiamata," & _
                                       "   VWStoricoChiamateAssegnateAMe.SIDContratto," & _
                                       "   VWStoricoChiamateAssegnateAMe.SIDCopertura," & _
                                       "   VWStoricoChiamateAssegnateAMe.SIDPriorità," & _
                                       "   VWStoricoChiamateAssegnateAMe.SIDHardware," & _
                                       "   VWStoricoChiamateAssegnateAMe.DataApertura) as DataFixLimite" & _
                                       "  ,dbo.FNSuspensionTotalTime(VWStoricoChiamateAssegnateAMe.SIDOrganizzazione," & _
                                       "  VWStoricoChiamateAssegnateAMe.AnnoRiferimento," & _
                                       "  VWStoricoChiamateAssegnateAMe.NumeroChiamata) as MinutiSospensioneTotali" & _
                                       " from VWStoricoChiamateAssegnateAMe" & _
                                       " inner join Organizzazioni" & _
                                       "   on VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

        ' Count over VWStoricoChiamateAssegnateAMe. It takes only this view's filter, never an
        ' ordering.
        QuerySQLConteggioChiamateAssegnateAMe = "Select count(*) as NumeroRecord" & _
                                          " from VWStoricoChiamateAssegnateAMe"

        ' Appended only to the list statements, never to counts, because in a count(*) query SQL
        ' Server rejects ordering by a column that is neither grouped nor aggregated. Rows come
        ' out by organisation description, then year, then call number. For example, within one
        ' organisation, AnnoRiferimento 10 with NumeroChiamata 15 comes before AnnoRiferimento 11
        ' with NumeroChiamata 3, because the year decides before the number.
        QuerySQLJoinConFiltriSecondoCriterioOrdinamento = " order by Organizzazioni.DescrizioneOrganizzazione," & _
                                                          "   StoricoChiamate.AnnoRiferimento," & _
                                                          "   StoricoChiamate.NumeroChiamata"

        ' Same ordering, but qualified by the view name, because the view replaces StoricoChiamate
        ' in that FROM clause. The organisation description still comes from Organizzazioni, which
        ' every list joins in its base statement.
        QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerNonAssegnateEAssegnateAMe = " order by Organizzazioni.DescrizioneOrganizzazione," & _
                                                                                      "   VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento," & _
                                                                                      "   VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata"

        ' Ordering for the VWStoricoChiamateAssegnateAMe list. In the accessory service branch it
        ' follows a SELECT DISTINCT, which is why that branch puts DescrizioneOrganizzazione in
        ' its column list.
        QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerAssegnateAMe = " order by Organizzazioni.DescrizioneOrganizzazione," & _
                                                                         "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," & _
                                                                         "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"

        ' Interpreta il tag del nodo selezionato per capire a quale elenco corrisponde
        Select Case TipoNodo
            ' Global nodes, the three whole-structure kinds and both server kinds, share one
            ' filter: every open call in the database, whatever the organisation. No key is read
            ' from the Tag, so these nodes need to carry only the members read before the Select
            ' Case.
            Case TipoNodoAlberoStruttura.MacroStrutturaFiscaleGlobale, _
                 TipoNodoAlberoStruttura.MacroStrutturaGenGlobale, _
                 TipoNodoAlberoStruttura.MacroStrutturaGenSpecificaGlobale, TipoNodoAlberoStruttura.ServerAggiornabile, TipoNodoAlberoStruttura.ServerLegacy
                ' Caso ottimizzato per il server 2000
                QuerySQLJoinConFiltri = " where StoricoChiamate.DataChiusura is null"
                ' With no extra joins, this count is the number of StoricoChiamate rows whose
                ' DataChiusura is null.
                QuerySQLConteggioChiamateAperte = QuerySQLConteggioChiamateAperte & QuerySQLJoinConFiltri
                ' Filter first, then ordering. Reversing the two would put where after order by,
                ' which SQL Server rejects.
                QuerySQLChiamateAperte = QuerySQLChiamateAperte & QuerySQLJoinConFiltri & _
                                         QuerySQLJoinConFiltriSecondoCriterioOrdinamento
                ' The same single condition, on the view's own DataChiusura column, so this view's
                ' result holds only rows without a closing date.
                QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe = " where VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"
                QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe = QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe & _
                                                                     QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe
                ' The list for this view receives its own filter and its own ordering. The
                ' StoricoChiamate versions cannot be reused, because they name a table this
                ' statement does not read.
                QuerySQLChiamateNonAssegnateEAssegnateAMe = QuerySQLChiamateNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerNonAssegnateEAssegnateAMe
                ' Open-call condition for the second view, in the same form as for the first.
                QuerySQLJoinConFiltriPerAssegnateAMe = " where VWStoricoChiamateAssegnateAMe.DataChiusura is null"
                QuerySQLConteggioChiamateAssegnateAMe = QuerySQLConteggioChiamateAssegnateAMe & _
                                                        QuerySQLJoinConFiltriPerAssegnateAMe
                ' The last of the six statements for the global case. After this line, count and
                ' list are complete for all three sources.
                QuerySQLChiamateAssegnateAMe = QuerySQLChiamateAssegnateAMe & _
                                               QuerySQLJoinConFiltriPerAssegnateAMe & _
                                               QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerAssegnateAMe
                ' Title for the whole database; unlike every other branch, it carries no node
                ' text. Right after, the event is raised only when VersioneDataBase is below
                ' 3.5.0, compared component by component by System.Version: 3.4.12 is below, while
                ' 3.5.0 and 3.10.0 are not. A version stored as 3.5, with its build left
                ' undefined, also counts as below, because an undefined build compares as -1
                ' against the 0 of 3.5.0. For 3.5.0 and later, this branch ends without raising
                ' anything.
                TitoloMaschera = My.Resources.Resources.Elenco_chiamate_aperte_globale

                ' Caso ottimizzato per il server 2000
                If VersioneDataBase < New Version(3, 5, 0) Then

                    ' Invoca l'evento che manda le query al chiamante perche gli mandi gli oggetti selezionati
                    RaiseEvent RichiestaQueryChiamateAperte250(NomeServer, NomeDataBase, ConnectionTimeOut_internal,
                                                               VersioneDataBase, QuerySQLConteggioChiamateAperte,
                                                               QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe,
                                                               QuerySQLConteggioChiamateAssegnateAMe,
                                                               QuerySQLChiamateAperte, QuerySQLChiamateNonAssegnateEAssegnateAMe,
                                                               QuerySQLChiamateAssegnateAMe, TitoloMaschera)
                End If

            ' Organisation node. Only the organisation key comes from the Tag, and the filter adds
            ' no joins, so every open call of that organisation is listed whatever its hardware,
            ' contract, group or flags.
            Case TipoNodoAlberoStruttura.MacroStrutturaFiscaleSpecificosuDB
                ' The Tag member must hold a Guid for CType to unbox it. In this branch it is the
                ' only Tag value that reaches the SQL.
                SIDOrganizzazione = CType(tnNodoSelezionato.Tag.SIDOrganizzazione, Guid)
                ' Two conditions: the call is open, and it belongs to this organisation. With the
                ' key written as k, the appended text reads " where StoricoChiamate.DataChiusura
                ' is null and StoricoChiamate.SIDOrganizzazione = 'k'". It follows directly after
                ' the Organizzazioni join of the base statement.
                QuerySQLJoinConFiltri = " where StoricoChiamate.DataChiusura is null" & _
                                        "   and StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The count gets the identical where clause. With no join added, count and list
                ' differ only in what they return, as long as the organisation row exists.
                QuerySQLConteggioChiamateAperte = QuerySQLConteggioChiamateAperte & QuerySQLJoinConFiltri
                QuerySQLChiamateAperte = QuerySQLChiamateAperte & QuerySQLJoinConFiltri & _
                                         QuerySQLJoinConFiltriSecondoCriterioOrdinamento
                ' The same two conditions on the first view's columns. The view must expose
                ' SIDOrganizzazione and DataChiusura under these names, as every branch assumes.
                QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe = " where VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe = QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe & _
                                                                     QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe
                QuerySQLChiamateNonAssegnateEAssegnateAMe = QuerySQLChiamateNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerNonAssegnateEAssegnateAMe
                ' The same two conditions on the second view. Any condition added to one of the
                ' three fragments has to be added to the other two, or the three lists would
                ' describe different sets of calls.
                QuerySQLJoinConFiltriPerAssegnateAMe = " where VWStoricoChiamateAssegnateAMe.DataChiusura is null" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QuerySQLConteggioChiamateAssegnateAMe = QuerySQLConteggioChiamateAssegnateAMe & _
                                                        QuerySQLJoinConFiltriPerAssegnateAMe
                QuerySQLChiamateAssegnateAMe = QuerySQLChiamateAssegnateAMe & _
                                               QuerySQLJoinConFiltriPerAssegnateAMe & _
                                               QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerAssegnateAMe
                ' Resource text, a space, then the node's visible text. A node showing Nord, for
                ' example, gives the resource text followed by " Nord". Every branch below builds
                ' its title the same way, with its own resource text.
                TitoloMaschera = My.Resources.Resources.Elenco_chiamate_aperte_per_organizzazione & _
                                 " " & tnNodoSelezionato.Text

                ' Invoca l'evento che manda le query al chiamante perche gli mandi gli oggetti selezionati
                RaiseEvent RichiestaQueryChiamateAperte250(NomeServer, NomeDataBase, ConnectionTimeOut_internal,
                                                           VersioneDataBase, QuerySQLConteggioChiamateAperte,
                                                           QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLConteggioChiamateAssegnateAMe,
                                                           QuerySQLChiamateAperte, QuerySQLChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLChiamateAssegnateAMe, TitoloMaschera)

            ' Area node. A call belongs to the area when its hardware sits at a station whose
            ' SIDArea is the selected area. The organisation and area keys both come from the Tag.
            Case TipoNodoAlberoStruttura.MacroStrutturaFiscaleTerritorialeArea
                SIDOrganizzazione = CType(tnNodoSelezionato.Tag.SIDOrganizzazione, Guid)
                SIDArea = CType(tnNodoSelezionato.Tag.SIDArea, Guid)
                ' Chain call, hardware, station, area, with the organisation part of every join
                ' condition. A call with no hardware, hardware with no station row, or a station
                ' with no matching Aree row drops out, because all three joins are inner. The
                ' where clause pins both the organisation and the area. So call X on hardware H at
                ' station P matches only when P's SIDArea equals the selected area and all rows
                ' share X's organisation.
                QuerySQLJoinConFiltri = " inner join Hardware" & _
                                        "   on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                                        "   and StoricoChiamate.SIDHardware = Hardware.SIDHardware)" & _
                                        " inner join Postazioni" & _
                                        "   on (StoricoChiamate.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                                        "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)" & _
                                        " inner join Aree" & _
                                        "   on (StoricoChiamate.SIDOrganizzazione = Aree.SIDOrganizzazione" & _
                                        "   and Postazioni.SIDArea = Aree.SIDArea)" & _
                                        " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                        "   and Aree.SIDArea = '" & SIDArea.ToString & "'" & _
                                        "   and StoricoChiamate.DataChiusura is null"
                ' The count carries the same three joins. Each call yields one row as long as each
                ' organisation and hardware pair, and each organisation and station pair,
                ' identifies a single row; otherwise the count and the list grow together.
                QuerySQLConteggioChiamateAperte = QuerySQLConteggioChiamateAperte & QuerySQLJoinConFiltri
                QuerySQLChiamateAperte = QuerySQLChiamateAperte & QuerySQLJoinConFiltri & _
                                         QuerySQLJoinConFiltriSecondoCriterioOrdinamento

                ' The same chain, starting from the first view. Only the table named on the left
                ' of the first two joins and in the where clause changes; the Hardware to
                ' Postazioni to Aree links are unchanged.
                QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe = " inner join Hardware" & _
                                                                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                                                                    " inner join Postazioni" & _
                                                                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                                                                    "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)" & _
                                                                    " inner join Aree" & _
                                                                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Aree.SIDOrganizzazione" & _
                                                                    "   and Postazioni.SIDArea = Aree.SIDArea)" & _
                                                                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                                    "   and Aree.SIDArea = '" & SIDArea.ToString & "'" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe = QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe & _
                                                                     QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe
                QuerySQLChiamateNonAssegnateEAssegnateAMe = QuerySQLChiamateNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerNonAssegnateEAssegnateAMe

                ' The same chain, starting from the second view. Keep all three fragments
                ' identical apart from the source name.
                QuerySQLJoinConFiltriPerAssegnateAMe = " inner join Hardware" & _
                                                       "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                                                       " inner join Postazioni" & _
                                                       "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                                                       "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)" & _
                                                       " inner join Aree" & _
                                                       "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Aree.SIDOrganizzazione" & _
                                                       "   and Postazioni.SIDArea = Aree.SIDArea)" & _
                                                       " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                       "   and Aree.SIDArea = '" & SIDArea.ToString & "'" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateAssegnateAMe = QuerySQLConteggioChiamateAssegnateAMe & _
                                                        QuerySQLJoinConFiltriPerAssegnateAMe
                QuerySQLChiamateAssegnateAMe = QuerySQLChiamateAssegnateAMe & _
                                               QuerySQLJoinConFiltriPerAssegnateAMe & _
                                               QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerAssegnateAMe
                ' The area title uses its own resource text and the node text. The event then
                ' carries all six statements, including both counts, which contain the three joins
                ' of this branch.
                TitoloMaschera = My.Resources.Resources.Elenco_chiamate_aperte_per_area & _
                                 " " & tnNodoSelezionato.Text

                ' Invoca l'evento che manda le query al chiamante perche gli mandi gli oggetti selezionati
                RaiseEvent RichiestaQueryChiamateAperte250(NomeServer, NomeDataBase, ConnectionTimeOut_internal,
                                                           VersioneDataBase, QuerySQLConteggioChiamateAperte,
                                                           QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLConteggioChiamateAssegnateAMe,
                                                           QuerySQLChiamateAperte, QuerySQLChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLChiamateAssegnateAMe, TitoloMaschera)

            ' Site node. The chain is call, hardware, station, site, and only the last join
            ' carries the organisation. The site table is joined on organisation and SIDSito.
            Case TipoNodoAlberoStruttura.MacroStrutturaFiscaleTerritorialeSitoPresidio
                SIDOrganizzazione = CType(tnNodoSelezionato.Tag.SIDOrganizzazione, Guid)
                SIDSito = CType(tnNodoSelezionato.Tag.SIDSito, Guid)
                ' Hardware is joined on SIDHardware alone and Postazioni on SIDPostazione alone.
                ' Siti takes the organisation from Hardware, not from the call. The where clause
                ' then requires the call's organisation and the selected site. A call matches when
                ' its hardware's station has SIDSito equal to the Tag value and that site row
                ' exists for the hardware's organisation.
                QuerySQLJoinConFiltri = " inner join Hardware" & _
                                        "   on StoricoChiamate.SIDHardware = Hardware.SIDHardware" & _
                                        " inner join Postazioni" & _
                                        "   on Hardware.SIDPostazione = Postazioni.SIDPostazione" & _
                                        " inner join Siti" & _
                                        "   on (Hardware.SIDOrganizzazione = Siti.SIDOrganizzazione" & _
                                        "   and Postazioni.SIDSito = Siti.SIDSito)" & _
                                        " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                        "   and Siti.SIDSito = '" & SIDSito.ToString & "'" & _
                                        "   and StoricoChiamate.DataChiusura is null"
                ' The count is appended with the same join chain, so a call whose hardware has no
                ' station, or whose station has no Siti row, is absent from both count and list.
                QuerySQLConteggioChiamateAperte = QuerySQLConteggioChiamateAperte & QuerySQLJoinConFiltri
                ' The list receives the filter, then the ordering. The joined Hardware, Postazioni
                ' and Siti columns are not in the select list, so only their effect on which calls
                ' qualify shows.
                QuerySQLChiamateAperte = QuerySQLChiamateAperte & QuerySQLJoinConFiltri & _
                                         QuerySQLJoinConFiltriSecondoCriterioOrdinamento

                ' First-view version of the site chain. Apart from the view name in the first join
                ' and the where clause, it is the same text, so a change to the chain must be made
                ' three times.
                QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe = " inner join Hardware" & _
                                                                    "   on VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware = Hardware.SIDHardware" & _
                                                                    " inner join Postazioni" & _
                                                                    "   on Hardware.SIDPostazione = Postazioni.SIDPostazione" & _
                                                                    " inner join Siti" & _
                                                                    "   on (Hardware.SIDOrganizzazione = Siti.SIDOrganizzazione" & _
                                                                    "   and Postazioni.SIDSito = Siti.SIDSito)" & _
                                                                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                                    "   and Siti.SIDSito = '" & SIDSito.ToString & "'" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe = QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe & _
                                                                     QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe
                QuerySQLChiamateNonAssegnateEAssegnateAMe = QuerySQLChiamateNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerNonAssegnateEAssegnateAMe

                ' Second-view version of the same chain and conditions.
                QuerySQLJoinConFiltriPerAssegnateAMe = " inner join Hardware" & _
                                                       "   on VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware" & _
                                                       " inner join Postazioni" & _
                                                       "   on Hardware.SIDPostazione = Postazioni.SIDPostazione" & _
                                                       " inner join Siti" & _
                                                       "   on (Hardware.SIDOrganizzazione = Siti.SIDOrganizzazione" & _
                                                       "   and Postazioni.SIDSito = Siti.SIDSito)" & _
                                                       " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                       "   and Siti.SIDSito = '" & SIDSito.ToString & "'" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateAssegnateAMe = QuerySQLConteggioChiamateAssegnateAMe & _
                                                        QuerySQLJoinConFiltriPerAssegnateAMe
                QuerySQLChiamateAssegnateAMe = QuerySQLChiamateAssegnateAMe & _
                                               QuerySQLJoinConFiltriPerAssegnateAMe & _
                                               QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerAssegnateAMe
                ' Site title: resource text, space, node text. The same six-statement event
                ' follows.
                TitoloMaschera = My.Resources.Resources.Elenco_chiamate_aperte_per_sito & _
                                 " " & tnNodoSelezionato.Text

                ' Invoca l'evento che manda le query al chiamante perche gli mandi gli oggetti selezionati
                RaiseEvent RichiestaQueryChiamateAperte250(NomeServer, NomeDataBase, ConnectionTimeOut_internal,
                                                           VersioneDataBase, QuerySQLConteggioChiamateAperte,
                                                           QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLConteggioChiamateAssegnateAMe,
                                                           QuerySQLChiamateAperte, QuerySQLChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLChiamateAssegnateAMe, TitoloMaschera)

            ' Building node. It mirrors the site node, with Buildings and Postazioni.SIDBuilding
            ' in place of Siti and SIDSito.
            Case TipoNodoAlberoStruttura.MacroStrutturaFiscaleTerritorialeBuilding
                SIDOrganizzazione = CType(tnNodoSelezionato.Tag.SIDOrganizzazione, Guid)
                SIDBuilding = CType(tnNodoSelezionato.Tag.SIDBuilding, Guid)
                ' Hardware by SIDHardware, station by SIDPostazione, then Buildings on the
                ' hardware's organisation and the station's SIDBuilding. The where clause requires
                ' the call's organisation and the Tag's building key. A station whose SIDBuilding
                ' is NULL never equals any key, so calls on hardware at such a station are not
                ' listed under any building.
                QuerySQLJoinConFiltri = " inner join Hardware" & _
                                        "   on StoricoChiamate.SIDHardware = Hardware.SIDHardware" & _
                                        " inner join Postazioni" & _
                                        "   on Hardware.SIDPostazione = Postazioni.SIDPostazione" & _
                                        " inner join Buildings" & _
                                        "   on (Hardware.SIDOrganizzazione = Buildings.SIDOrganizzazione" & _
                                        "   and Postazioni.SIDBuilding = Buildings.SIDBuilding)" & _
                                        " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                        "   and Buildings.SIDBuilding = '" & SIDBuilding.ToString & "'" & _
                                        "   and StoricoChiamate.DataChiusura is null"
                ' The same joins in the count. One call gives one count row as long as the join
                ' keys match single rows.
                QuerySQLConteggioChiamateAperte = QuerySQLConteggioChiamateAperte & QuerySQLJoinConFiltri
                ' The list appends the filter and ordering. Ordering by organisation still works
                ' after the extra joins, because Organizzazioni is joined in the base statement
                ' before them.
                QuerySQLChiamateAperte = QuerySQLChiamateAperte & QuerySQLJoinConFiltri & _
                                         QuerySQLJoinConFiltriSecondoCriterioOrdinamento

                ' First-view copy of the building filter.
                QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe = " inner join Hardware" & _
                                                                    "   on VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware = Hardware.SIDHardware" & _
                                                                    " inner join Postazioni" & _
                                                                    "   on Hardware.SIDPostazione = Postazioni.SIDPostazione" & _
                                                                    " inner join Buildings" & _
                                                                    "   on (Hardware.SIDOrganizzazione = Buildings.SIDOrganizzazione" & _
                                                                    "   and Postazioni.SIDBuilding = Buildings.SIDBuilding)" & _
                                                                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                                    "   and Buildings.SIDBuilding = '" & SIDBuilding.ToString & "'" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe = QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe & _
                                                                     QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe
                QuerySQLChiamateNonAssegnateEAssegnateAMe = QuerySQLChiamateNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerNonAssegnateEAssegnateAMe

                ' Second-view copy of the building filter.
                QuerySQLJoinConFiltriPerAssegnateAMe = " inner join Hardware" & _
                                                       "   on VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware" & _
                                                       " inner join Postazioni" & _
                                                       "   on Hardware.SIDPostazione = Postazioni.SIDPostazione" & _
                                                       " inner join Buildings" & _
                                                       "   on (Hardware.SIDOrganizzazione = Buildings.SIDOrganizzazione" & _
                                                       "   and Postazioni.SIDBuilding = Buildings.SIDBuilding)" & _
                                                       " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                       "   and Buildings.SIDBuilding = '" & SIDBuilding.ToString & "'" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateAssegnateAMe = QuerySQLConteggioChiamateAssegnateAMe & _
                                                        QuerySQLJoinConFiltriPerAssegnateAMe
                QuerySQLChiamateAssegnateAMe = QuerySQLChiamateAssegnateAMe & _
                                               QuerySQLJoinConFiltriPerAssegnateAMe & _
                                               QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerAssegnateAMe
                ' Building title, built like the others from its own resource text and the node
                ' text.
                TitoloMaschera = My.Resources.Resources.Elenco_chiamate_aperte_per_building & _
                                 " " & tnNodoSelezionato.Text

                ' Invoca l'evento che manda le query al chiamante perche gli mandi gli oggetti selezionati
                RaiseEvent RichiestaQueryChiamateAperte250(NomeServer, NomeDataBase, ConnectionTimeOut_internal,
                                                           VersioneDataBase, QuerySQLConteggioChiamateAperte,
                                                           QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLConteggioChiamateAssegnateAMe,
                                                           QuerySQLChiamateAperte, QuerySQLChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLChiamateAssegnateAMe, TitoloMaschera)

            ' Floor node. It follows the building pattern with Piani and Postazioni.SIDPiano.
            Case TipoNodoAlberoStruttura.MacroStrutturaFiscaleTerritorialePiano
                SIDOrganizzazione = CType(tnNodoSelezionato.Tag.SIDOrganizzazione, Guid)
                SIDPiano = CType(tnNodoSelezionato.Tag.SIDPiano, Guid)
                ' A call is listed when its hardware's station has SIDPiano equal to the selected
                ' floor, the Piani row exists for the hardware's organisation, and the call
                ' belongs to the Tag organisation and is open. Removing the Piani join would still
                ' filter by SIDPiano, but stations pointing at a floor with no Piani row would
                ' then match as well.
                QuerySQLJoinConFiltri = " inner join Hardware" & _
                                        "   on StoricoChiamate.SIDHardware = Hardware.SIDHardware" & _
                                        " inner join Postazioni" & _
                                        "   on Hardware.SIDPostazione = Postazioni.SIDPostazione" & _
                                        " inner join Piani" & _
                                        "   on (Hardware.SIDOrganizzazione = Piani.SIDOrganizzazione" & _
                                        "   and Postazioni.SIDPiano = Piani.SIDPiano)" & _
                                        " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                        "   and Piani.SIDPiano = '" & SIDPiano.ToString & "'" & _
                                        "   and StoricoChiamate.DataChiusura is null"
                ' The count reuses the floor joins and conditions unchanged.
                QuerySQLConteggioChiamateAperte = QuerySQLConteggioChiamateAperte & QuerySQLJoinConFiltri
                QuerySQLChiamateAperte = QuerySQLChiamateAperte & QuerySQLJoinConFiltri & _
                                         QuerySQLJoinConFiltriSecondoCriterioOrdinamento

                ' First-view copy; the view's SIDHardware starts the chain.
                QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe = " inner join Hardware" & _
                                                                    "   on VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware = Hardware.SIDHardware" & _
                                                                    " inner join Postazioni" & _
                                                                    "   on Hardware.SIDPostazione = Postazioni.SIDPostazione" & _
                                                                    " inner join Piani" & _
                                                                    "   on (Hardware.SIDOrganizzazione = Piani.SIDOrganizzazione" & _
                                                                    "   and Postazioni.SIDPiano = Piani.SIDPiano)" & _
                                                                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                                    "   and Piani.SIDPiano = '" & SIDPiano.ToString & "'" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe = QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe & _
                                                                     QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe
                QuerySQLChiamateNonAssegnateEAssegnateAMe = QuerySQLChiamateNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerNonAssegnateEAssegnateAMe

                ' Second-view copy; its where clause adds the view's own organisation and
                ' DataChiusura columns.
                QuerySQLJoinConFiltriPerAssegnateAMe = " inner join Hardware" & _
                                                       "   on VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware" & _
                                                       " inner join Postazioni" & _
                                                       "   on Hardware.SIDPostazione = Postazioni.SIDPostazione" & _
                                                       " inner join Piani" & _
                                                       "   on (Hardware.SIDOrganizzazione = Piani.SIDOrganizzazione" & _
                                                       "   and Postazioni.SIDPiano = Piani.SIDPiano)" & _
                                                       " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                       "   and Piani.SIDPiano = '" & SIDPiano.ToString & "'" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateAssegnateAMe = QuerySQLConteggioChiamateAssegnateAMe & _
                                                        QuerySQLJoinConFiltriPerAssegnateAMe
                QuerySQLChiamateAssegnateAMe = QuerySQLChiamateAssegnateAMe & _
                                               QuerySQLJoinConFiltriPerAssegnateAMe & _
                                               QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerAssegnateAMe
                ' Floor title, then the event with all six statements.
                TitoloMaschera = My.Resources.Resources.Elenco_chiamate_aperte_per_piano & _
                                 " " & tnNodoSelezionato.Text

                ' Invoca l'evento che manda le query al chiamante perche gli mandi gli oggetti selezionati
                RaiseEvent RichiestaQueryChiamateAperte250(NomeServer, NomeDataBase, ConnectionTimeOut_internal,
                                                           VersioneDataBase, QuerySQLConteggioChiamateAperte,
                                                           QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLConteggioChiamateAssegnateAMe,
                                                           QuerySQLChiamateAperte, QuerySQLChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLChiamateAssegnateAMe, TitoloMaschera)

            ' Room node. It follows the floor pattern with Rooms and Postazioni.SIDRoom.
            Case TipoNodoAlberoStruttura.MacroStrutturaFiscaleTerritorialeRoom
                SIDOrganizzazione = CType(tnNodoSelezionato.Tag.SIDOrganizzazione, Guid)
                SIDRoom = CType(tnNodoSelezionato.Tag.SIDRoom, Guid)
                ' Rooms is joined on the hardware's organisation and the station's SIDRoom. The
                ' filter keeps calls of the Tag organisation whose station's room is the Tag room
                ' and that are still open. For example, two open calls on hardware at a station in
                ' room R give 2 in the count and two rows in the list.
                QuerySQLJoinConFiltri = " inner join Hardware" & _
                                        "   on StoricoChiamate.SIDHardware = Hardware.SIDHardware" & _
                                        " inner join Postazioni" & _
                                        "   on Hardware.SIDPostazione = Postazioni.SIDPostazione" & _
                                        " inner join Rooms" & _
                                        "   on (Hardware.SIDOrganizzazione = Rooms.SIDOrganizzazione" & _
                                        "   and Postazioni.SIDRoom = Rooms.SIDRoom)" & _
                                        " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                        "   and Rooms.SIDRoom = '" & SIDRoom.ToString & "'" & _
                                        "   and StoricoChiamate.DataChiusura is null"
                ' The count is built from the same room fragment.
                QuerySQLConteggioChiamateAperte = QuerySQLConteggioChiamateAperte & QuerySQLJoinConFiltri
                QuerySQLChiamateAperte = QuerySQLChiamateAperte & QuerySQLJoinConFiltri & _
                                         QuerySQLJoinConFiltriSecondoCriterioOrdinamento

                ' First-view copy of the room filter.
                QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe = " inner join Hardware" & _
                                                                    "   on VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware = Hardware.SIDHardware" & _
                                                                    " inner join Postazioni" & _
                                                                    "   on Hardware.SIDPostazione = Postazioni.SIDPostazione" & _
                                                                    " inner join Rooms" & _
                                                                    "   on (Hardware.SIDOrganizzazione = Rooms.SIDOrganizzazione" & _
                                                                    "   and Postazioni.SIDRoom = Rooms.SIDRoom)" & _
                                                                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                                    "   and Rooms.SIDRoom = '" & SIDRoom.ToString & "'" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe = QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe & _
                                                                     QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe
                QuerySQLChiamateNonAssegnateEAssegnateAMe = QuerySQLChiamateNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerNonAssegnateEAssegnateAMe

                ' Second-view copy of the room filter.
                QuerySQLJoinConFiltriPerAssegnateAMe = " inner join Hardware" & _
                                                       "   on VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware" & _
                                                       " inner join Postazioni" & _
                                                       "   on Hardware.SIDPostazione = Postazioni.SIDPostazione" & _
                                                       " inner join Rooms" & _
                                                       "   on (Hardware.SIDOrganizzazione = Rooms.SIDOrganizzazione" & _
                                                       "   and Postazioni.SIDRoom = Rooms.SIDRoom)" & _
                                                       " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                       "   and Rooms.SIDRoom = '" & SIDRoom.ToString & "'" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateAssegnateAMe = QuerySQLConteggioChiamateAssegnateAMe & _
                                                        QuerySQLJoinConFiltriPerAssegnateAMe
                QuerySQLChiamateAssegnateAMe = QuerySQLChiamateAssegnateAMe & _
                                               QuerySQLJoinConFiltriPerAssegnateAMe & _
                                               QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerAssegnateAMe
                ' Room title, then the event.
                TitoloMaschera = My.Resources.Resources.Elenco_chiamate_aperte_per_room & _
                                 " " & tnNodoSelezionato.Text

                ' Invoca l'evento che manda le query al chiamante perche gli mandi gli oggetti selezionati
                RaiseEvent RichiestaQueryChiamateAperte250(NomeServer, NomeDataBase, ConnectionTimeOut_internal,
                                                           VersioneDataBase, QuerySQLConteggioChiamateAperte,
                                                           QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLConteggioChiamateAssegnateAMe,
                                                           QuerySQLChiamateAperte, QuerySQLChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLChiamateAssegnateAMe, TitoloMaschera)

            ' Station node. The filter stops at Postazioni and adds no location table, matching
            ' the station directly by its key from the Tag.
            Case TipoNodoAlberoStruttura.MacroStrutturaFiscaleTerritorialePostazione
                SIDOrganizzazione = CType(tnNodoSelezionato.Tag.SIDOrganizzazione, Guid)
                SIDPostazione = CType(tnNodoSelezionato.Tag.SIDPostazione, Guid)
                ' Hardware by SIDHardware, then Postazioni on the hardware's organisation and
                ' SIDPostazione. The where clause pins the call's organisation and the station
                ' key. Calls on hardware that is not assigned to a station fall out at the
                ' Postazioni join.
                QuerySQLJoinConFiltri = " inner join Hardware" & _
                                        "   on StoricoChiamate.SIDHardware = Hardware.SIDHardware" & _
                                        " inner join Postazioni" & _
                                        "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                                        "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)" & _
                                        " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                        "   and Postazioni.SIDPostazione = '" & SIDPostazione.ToString & "'" & _
                                        "   and StoricoChiamate.DataChiusura is null"
                ' The count uses the station fragment, so it counts the open calls on all hardware
                ' at that station.
                QuerySQLConteggioChiamateAperte = QuerySQLConteggioChiamateAperte & QuerySQLJoinConFiltri
                QuerySQLChiamateAperte = QuerySQLChiamateAperte & QuerySQLJoinConFiltri & _
                                         QuerySQLJoinConFiltriSecondoCriterioOrdinamento

                ' First-view copy of the station filter.
                QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe = " inner join Hardware" & _
                                                                    "   on VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware = Hardware.SIDHardware" & _
                                                                    " inner join Postazioni" & _
                                                                    "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                                                                    "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)" & _
                                                                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                                    "   and Postazioni.SIDPostazione = '" & SIDPostazione.ToString & "'" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe = QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe & _
                                                                     QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe
                QuerySQLChiamateNonAssegnateEAssegnateAMe = QuerySQLChiamateNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerNonAssegnateEAssegnateAMe

                ' Second-view copy of the station filter.
                QuerySQLJoinConFiltriPerAssegnateAMe = " inner join Hardware" & _
                                                       "   on VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware" & _
                                                       " inner join Postazioni" & _
                                                       "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                                                       "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)" & _
                                                       " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                       "   and Postazioni.SIDPostazione = '" & SIDPostazione.ToString & "'" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateAssegnateAMe = QuerySQLConteggioChiamateAssegnateAMe & _
                                                        QuerySQLJoinConFiltriPerAssegnateAMe
                QuerySQLChiamateAssegnateAMe = QuerySQLChiamateAssegnateAMe & _
                                               QuerySQLJoinConFiltriPerAssegnateAMe & _
                                               QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerAssegnateAMe
                ' Station title. The two fixed-station branches that follow reuse this same
                ' resource text.
                TitoloMaschera = My.Resources.Resources.Elenco_chiamate_aperte_per_postazione & _
                                 " " & tnNodoSelezionato.Text

                ' Invoca l'evento che manda le query al chiamante perche gli mandi gli oggetti selezionati
                RaiseEvent RichiestaQueryChiamateAperte250(NomeServer, NomeDataBase, ConnectionTimeOut_internal,
                                                           VersioneDataBase, QuerySQLConteggioChiamateAperte,
                                                           QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLConteggioChiamateAssegnateAMe,
                                                           QuerySQLChiamateAperte, QuerySQLChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLChiamateAssegnateAMe, TitoloMaschera)

            ' Node for the station FunzioniRentador.GUID_POSTAZIONE_CARICO. No station id is read
            ' from the Tag; the constant is used in its place.
            Case TipoNodoAlberoStruttura.MacroStrutturaFiscaleTerritorialePostazioneCarico
                ' Only the organisation comes from the Tag. The station key is the fixed
                ' FunzioniRentador value, so every node of this kind shows that same station's
                ' calls within its organisation.
                SIDOrganizzazione = CType(tnNodoSelezionato.Tag.SIDOrganizzazione, Guid)
                QuerySQLJoinConFiltri = " inner join Hardware" & _
                                        "   on StoricoChiamate.SIDHardware = Hardware.SIDHardware" & _
                                        " inner join Postazioni" & _
                                        "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                                        "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)" & _
                                        " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                        "   and Postazioni.SIDPostazione = '" & FunzioniRentador.GUID_POSTAZIONE_CARICO.ToString & "'" & _
                                        "   and StoricoChiamate.DataChiusura is null"
                ' The count uses the fixed-station fragment, so it matches the list exactly as in
                ' the ordinary station branch.
                QuerySQLConteggioChiamateAperte = QuerySQLConteggioChiamateAperte & QuerySQLJoinConFiltri
                QuerySQLChiamateAperte = QuerySQLChiamateAperte & QuerySQLJoinConFiltri & _
                                         QuerySQLJoinConFiltriSecondoCriterioOrdinamento

                ' First-view copy, with the same fixed station key.
                QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe = " inner join Hardware" & _
                                                                    "   on VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware = Hardware.SIDHardware" & _
                                                                    " inner join Postazioni" & _
                                                                    "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                                                                    "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)" & _
                                                                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                                    "   and Postazioni.SIDPostazione = '" & FunzioniRentador.GUID_POSTAZIONE_CARICO.ToString & "'" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe = QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe & _
                                                                     QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe
                QuerySQLChiamateNonAssegnateEAssegnateAMe = QuerySQLChiamateNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerNonAssegnateEAssegnateAMe

                ' Second-view copy, with the same fixed station key.
                QuerySQLJoinConFiltriPerAssegnateAMe = " inner join Hardware" & _
                                                       "   on VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware" & _
                                                       " inner join Postazioni" & _
                                                       "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                                                       "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)" & _
                                                       " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                       "   and Postazioni.SIDPostazione = '" & FunzioniRentador.GUID_POSTAZIONE_CARICO.ToString & "'" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateAssegnateAMe = QuerySQLConteggioChiamateAssegnateAMe & _
                                                        QuerySQLJoinConFiltriPerAssegnateAMe
                QuerySQLChiamateAssegnateAMe = QuerySQLChiamateAssegnateAMe & _
                                               QuerySQLJoinConFiltriPerAssegnateAMe & _
                                               QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerAssegnateAMe
                ' Titled with the station resource and the node's text. Two nodes of this kind in
                ' different organisations are told apart only by that text.
                TitoloMaschera = My.Resources.Resources.Elenco_chiamate_aperte_per_postazione & _
                                 " " & tnNodoSelezionato.Text

                ' Invoca l'evento che manda le query al chiamante perche gli mandi gli oggetti selezionati
                RaiseEvent RichiestaQueryChiamateAperte250(NomeServer, NomeDataBase, ConnectionTimeOut_internal,
                                                           VersioneDataBase, QuerySQLConteggioChiamateAperte,
                                                           QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLConteggioChiamateAssegnateAMe,
                                                           QuerySQLChiamateAperte, QuerySQLChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLChiamateAssegnateAMe, TitoloMaschera)

            ' Node for the station FunzioniRentador.GUID_POSTAZIONE_SCARICO_250. As with the other
            ' fixed station, the id is the constant and not a Tag value.
            Case TipoNodoAlberoStruttura.MacroStrutturaFiscaleTerritorialePostazioneScarico
                ' Only the organisation is read from the Tag. The station key is the
                ' FunzioniRentador constant, which the existing note before the Case describes.
                SIDOrganizzazione = CType(tnNodoSelezionato.Tag.SIDOrganizzazione, Guid)
                QuerySQLJoinConFiltri = " inner join Hardware" & _
                                        "   on StoricoChiamate.SIDHardware = Hardware.SIDHardware" & _
                                        " inner join Postazioni" & _
                                        "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                                        "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)" & _
                                        " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                        "   and Postazioni.SIDPostazione = '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'" & _
                                        "   and StoricoChiamate.DataChiusura is null"
                ' The count uses the fixed-station fragment, as the list does.
                QuerySQLConteggioChiamateAperte = QuerySQLConteggioChiamateAperte & QuerySQLJoinConFiltri
                QuerySQLChiamateAperte = QuerySQLChiamateAperte & QuerySQLJoinConFiltri & _
                                         QuerySQLJoinConFiltriSecondoCriterioOrdinamento

                ' First-view copy, with the same constant.
                QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe = " inner join Hardware" & _
                                                                    "   on VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware = Hardware.SIDHardware" & _
                                                                    " inner join Postazioni" & _
                                                                    "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                                                                    "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)" & _
                                                                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                                    "   and Postazioni.SIDPostazione = '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe = QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe & _
                                                                     QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe
                QuerySQLChiamateNonAssegnateEAssegnateAMe = QuerySQLChiamateNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerNonAssegnateEAssegnateAMe

                ' Second-view copy, with the same constant.
                QuerySQLJoinConFiltriPerAssegnateAMe = " inner join Hardware" & _
                                                       "   on VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware" & _
                                                       " inner join Postazioni" & _
                                                       "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                                                       "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)" & _
                                                       " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                       "   and Postazioni.SIDPostazione = '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateAssegnateAMe = QuerySQLConteggioChiamateAssegnateAMe & _
                                                        QuerySQLJoinConFiltriPerAssegnateAMe
                QuerySQLChiamateAssegnateAMe = QuerySQLChiamateAssegnateAMe & _
                                               QuerySQLJoinConFiltriPerAssegnateAMe & _
                                               QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerAssegnateAMe
                ' Station title with the node text, then the event.
                TitoloMaschera = My.Resources.Resources.Elenco_chiamate_aperte_per_postazione & _
                                 " " & tnNodoSelezionato.Text

                ' Invoca l'evento che manda le query al chiamante perche gli mandi gli oggetti selezionati
                RaiseEvent RichiestaQueryChiamateAperte250(NomeServer, NomeDataBase, ConnectionTimeOut_internal,
                                                           VersioneDataBase, QuerySQLConteggioChiamateAperte,
                                                           QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLConteggioChiamateAssegnateAMe,
                                                           QuerySQLChiamateAperte, QuerySQLChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLChiamateAssegnateAMe, TitoloMaschera)

            ' Hardware item node: open calls on one piece of hardware, whose key comes from the
            ' Tag together with the organisation.
            Case TipoNodoAlberoStruttura.MacroStrutturaFiscaleTerritorialeOggettoHardware
                SIDOrganizzazione = CType(tnNodoSelezionato.Tag.SIDOrganizzazione, Guid)
                SIDHardware = CType(tnNodoSelezionato.Tag.SIDHardware, Guid)
                ' Only Hardware is joined, on SIDHardware, and the where clause tests
                ' Hardware.SIDHardware rather than the call's own column. That works because the
                ' join makes the two equal. The join also means a call is listed only if the
                ' hardware row exists; a call pointing at deleted hardware is not.
                QuerySQLJoinConFiltri = " inner join Hardware" & _
                                        "   on StoricoChiamate.SIDHardware = Hardware.SIDHardware" & _
                                        " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                        "   and Hardware.SIDHardware = '" & SIDHardware.ToString & "'" & _
                                        "   and StoricoChiamate.DataChiusura is null"
                ' The count has the one join, so it is the number of open calls on that item in
                ' the Tag organisation.
                QuerySQLConteggioChiamateAperte = QuerySQLConteggioChiamateAperte & QuerySQLJoinConFiltri
                QuerySQLChiamateAperte = QuerySQLChiamateAperte & QuerySQLJoinConFiltri & _
                                         QuerySQLJoinConFiltriSecondoCriterioOrdinamento

                ' First-view copy of the single-item filter.
                QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe = " inner join Hardware" & _
                                                                    "   on VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware = Hardware.SIDHardware" & _
                                                                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                                    "   and Hardware.SIDHardware = '" & SIDHardware.ToString & "'" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe = QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe & _
                                                                     QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe
                QuerySQLChiamateNonAssegnateEAssegnateAMe = QuerySQLChiamateNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerNonAssegnateEAssegnateAMe

                ' Second-view copy of the single-item filter.
                QuerySQLJoinConFiltriPerAssegnateAMe = " inner join Hardware" & _
                                                       "   on VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware" & _
                                                       " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                       "   and Hardware.SIDHardware = '" & SIDHardware.ToString & "'" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateAssegnateAMe = QuerySQLConteggioChiamateAssegnateAMe & _
                                                        QuerySQLJoinConFiltriPerAssegnateAMe
                QuerySQLChiamateAssegnateAMe = QuerySQLChiamateAssegnateAMe & _
                                               QuerySQLJoinConFiltriPerAssegnateAMe & _
                                               QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerAssegnateAMe
                ' Hardware item title, then the event.
                TitoloMaschera = My.Resources.Resources.Elenco_chiamate_aperte_per_oggetto_hardware & _
                                 " " & tnNodoSelezionato.Text

                ' Invoca l'evento che manda le query al chiamante perche gli mandi gli oggetti selezionati
                RaiseEvent RichiestaQueryChiamateAperte250(NomeServer, NomeDataBase, ConnectionTimeOut_internal,
                                                           VersioneDataBase, QuerySQLConteggioChiamateAperte,
                                                           QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLConteggioChiamateAssegnateAMe,
                                                           QuerySQLChiamateAperte, QuerySQLChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLChiamateAssegnateAMe, TitoloMaschera)

            ' Macro-organisation node. Calls come from every organisation that
            ' QueryRentadorMacroOrganizzazioniComponenti lists under the Tag's macro-organisation
            ' key. The organisation key is read from the Tag, but the where clause does not test
            ' it, so the list spans all member organisations.
            Case TipoNodoAlberoStruttura.MacroStrutturaFiscaleGenSpecificosuDB
                SIDOrganizzazione = CType(tnNodoSelezionato.Tag.SIDOrganizzazione, Guid)
                SIDMacroOrganizzazione = CType(tnNodoSelezionato.Tag.SIDMacroOrganizzazione, Guid)
                ' There must be one component row per organisation and macro-organisation. If
                ' QueryRentadorMacroOrganizzazioniComponenti lists the same organisation twice for
                ' one macro-organisation, each of its calls comes back twice and is counted twice.
                ' For example, 3 open calls give 6 rows and a count of 6.
                QuerySQLJoinConFiltri = " inner join QueryRentadorMacroOrganizzazioniComponenti" & _
                                        "   on StoricoChiamate.SIDOrganizzazione = QueryRentadorMacroOrganizzazioniComponenti.SIDOrganizzazione" & _
                                        " inner join QueryRentadorMacroOrganizzazioni" & _
                                        "   on QueryRentadorMacroOrganizzazioniComponenti.SIDMacroOrganizzazione = QueryRentadorMacroOrganizzazioni.SIDMacroOrganizzazione" & _
                                        " where QueryRentadorMacroOrganizzazioni.SIDMacroOrganizzazione = '" & SIDMacroOrganizzazione.ToString & "'" & _
                                        "   and StoricoChiamate.DataChiusura is null"
                ' The count carries both macro-organisation joins. The existing note above covers
                ' how a duplicate component row inflates it.
                QuerySQLConteggioChiamateAperte = QuerySQLConteggioChiamateAperte & QuerySQLJoinConFiltri
                ' The list is ordered by organisation description first, so the calls of each
                ' member organisation come out grouped together.
                QuerySQLChiamateAperte = QuerySQLChiamateAperte & QuerySQLJoinConFiltri & _
                                         QuerySQLJoinConFiltriSecondoCriterioOrdinamento

                ' First-view copy of the macro-organisation joins and condition.
                QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe = " inner join QueryRentadorMacroOrganizzazioniComponenti" & _
                                                                    "   on VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = QueryRentadorMacroOrganizzazioniComponenti.SIDOrganizzazione" & _
                                                                    " inner join QueryRentadorMacroOrganizzazioni" & _
                                                                    "   on QueryRentadorMacroOrganizzazioniComponenti.SIDMacroOrganizzazione = QueryRentadorMacroOrganizzazioni.SIDMacroOrganizzazione" & _
                                                                    " where QueryRentadorMacroOrganizzazioni.SIDMacroOrganizzazione = '" & SIDMacroOrganizzazione.ToString & "'" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe = QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe & _
                                                                     QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe
                QuerySQLChiamateNonAssegnateEAssegnateAMe = QuerySQLChiamateNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerNonAssegnateEAssegnateAMe

                ' Second-view copy of the macro-organisation joins and condition.
                QuerySQLJoinConFiltriPerAssegnateAMe = " inner join QueryRentadorMacroOrganizzazioniComponenti" & _
                                                       "   on VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = QueryRentadorMacroOrganizzazioniComponenti.SIDOrganizzazione" & _
                                                       " inner join QueryRentadorMacroOrganizzazioni" & _
                                                       "   on QueryRentadorMacroOrganizzazioniComponenti.SIDMacroOrganizzazione = QueryRentadorMacroOrganizzazioni.SIDMacroOrganizzazione" & _
                                                       " where QueryRentadorMacroOrganizzazioni.SIDMacroOrganizzazione = '" & SIDMacroOrganizzazione.ToString & "'" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateAssegnateAMe = QuerySQLConteggioChiamateAssegnateAMe & _
                                                        QuerySQLJoinConFiltriPerAssegnateAMe
                QuerySQLChiamateAssegnateAMe = QuerySQLChiamateAssegnateAMe & _
                                               QuerySQLJoinConFiltriPerAssegnateAMe & _
                                               QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerAssegnateAMe
                ' Macro-organisation title, then the event.
                TitoloMaschera = My.Resources.Resources.Elenco_chiamate_aperte_per_macro_organizzazione & _
                                 " " & tnNodoSelezionato.Text

                ' Invoca l'evento che manda le query al chiamante perche gli mandi gli oggetti selezionati
                RaiseEvent RichiestaQueryChiamateAperte250(NomeServer, NomeDataBase, ConnectionTimeOut_internal,
                                                           VersioneDataBase, QuerySQLConteggioChiamateAperte,
                                                           QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLConteggioChiamateAssegnateAMe,
                                                           QuerySQLChiamateAperte, QuerySQLChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLChiamateAssegnateAMe, TitoloMaschera)

            ' Region node: calls whose hardware's station lies in an area that
            ' QueryRentadorRegioniComponenti assigns to the region. No organisation is filtered,
            ' so a region can gather areas of several organisations.
            Case TipoNodoAlberoStruttura.MacroStrutturaFiscaleGenTerritorialeRegione
                ' The organisation key is read from the Tag, but the region filter tests only
                ' SIDRegione, as the note above explains.
                SIDOrganizzazione = CType(tnNodoSelezionato.Tag.SIDOrganizzazione, Guid)
                SIDRegione = CType(tnNodoSelezionato.Tag.SIDRegione, Guid)
                QuerySQLJoinConFiltri = " inner join Hardware" & _
                                        "   on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                                        "   and StoricoChiamate.SIDHardware = Hardware.SIDHardware)" & _
                                        " inner join Postazioni" & _
                                        "   on (StoricoChiamate.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                                        "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)" & _
                                        " inner join Aree" & _
                                        "   on (StoricoChiamate.SIDOrganizzazione = Aree.SIDOrganizzazione" & _
                                        "   and Postazioni.SIDArea = Aree.SIDArea)" & _
                                        " inner join QueryRentadorRegioniComponenti" & _
                                        "   on (StoricoChiamate.SIDOrganizzazione = QueryRentadorRegioniComponenti.SIDOrganizzazione" & _
                                        "   and Aree.SIDArea = QueryRentadorRegioniComponenti.SIDArea)" & _
                                        " inner join QueryRentadorRegioni" & _
                                        "   on QueryRentadorRegioni.SIDRegione = QueryRentadorRegioniComponenti.SIDRegione" & _
                                        " where QueryRentadorRegioni.SIDRegione = '" & SIDRegione.ToString & "'" & _
                                        "   and StoricoChiamate.DataChiusura is null"
                ' The count carries all five joins. A call counts once per matching chain, so an
                ' area listed twice under the region in QueryRentadorRegioniComponenti doubles it:
                ' 4 open calls in that area give a count of 8 and 8 rows.
                QuerySQLConteggioChiamateAperte = QuerySQLConteggioChiamateAperte & QuerySQLJoinConFiltri
                ' The list gets the region joins, then the ordering. Calls of different
                ' organisations in the region come out grouped by organisation description.
                QuerySQLChiamateAperte = QuerySQLChiamateAperte & QuerySQLJoinConFiltri & _
                                         QuerySQLJoinConFiltriSecondoCriterioOrdinamento

                ' First-view copy. Every join still carries the view's organisation, so an area is
                ' matched only within the call's own organisation.
                QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe = " inner join Hardware" & _
                                                                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                                                                    " inner join Postazioni" & _
                                                                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                                                                    "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)" & _
                                                                    " inner join Aree" & _
                                                                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Aree.SIDOrganizzazione" & _
                                                                    "   and Postazioni.SIDArea = Aree.SIDArea)" & _
                                                                    " inner join QueryRentadorRegioniComponenti" & _
                                                                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = QueryRentadorRegioniComponenti.SIDOrganizzazione" & _
                                                                    "   and Aree.SIDArea = QueryRentadorRegioniComponenti.SIDArea)" & _
                                                                    " inner join QueryRentadorRegioni" & _
                                                                    "   on QueryRentadorRegioni.SIDRegione = QueryRentadorRegioniComponenti.SIDRegione" & _
                                                                    " where QueryRentadorRegioni.SIDRegione = '" & SIDRegione.ToString & "'" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe = QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe & _
                                                                     QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe
                QuerySQLChiamateNonAssegnateEAssegnateAMe = QuerySQLChiamateNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerNonAssegnateEAssegnateAMe

                ' Second-view copy of the region chain.
                QuerySQLJoinConFiltriPerAssegnateAMe = " inner join Hardware" & _
                                                       "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                                                       " inner join Postazioni" & _
                                                       "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                                                       "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)" & _
                                                       " inner join Aree" & _
                                                       "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Aree.SIDOrganizzazione" & _
                                                       "   and Postazioni.SIDArea = Aree.SIDArea)" & _
                                                       " inner join QueryRentadorRegioniComponenti" & _
                                                       "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = QueryRentadorRegioniComponenti.SIDOrganizzazione" & _
                                                       "   and Aree.SIDArea = QueryRentadorRegioniComponenti.SIDArea)" & _
                                                       " inner join QueryRentadorRegioni" & _
                                                       "   on QueryRentadorRegioni.SIDRegione = QueryRentadorRegioniComponenti.SIDRegione" & _
                                                       " where QueryRentadorRegioni.SIDRegione = '" & SIDRegione.ToString & "'" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateAssegnateAMe = QuerySQLConteggioChiamateAssegnateAMe & _
                                                        QuerySQLJoinConFiltriPerAssegnateAMe
                QuerySQLChiamateAssegnateAMe = QuerySQLChiamateAssegnateAMe & _
                                               QuerySQLJoinConFiltriPerAssegnateAMe & _
                                               QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerAssegnateAMe
                ' Region title, then the event.
                TitoloMaschera = My.Resources.Resources.Elenco_chiamate_aperte_per_regione & _
                                 " " & tnNodoSelezionato.Text

                ' Invoca l'evento che manda le query al chiamante perche gli mandi gli oggetti selezionati
                RaiseEvent RichiestaQueryChiamateAperte250(NomeServer, NomeDataBase, ConnectionTimeOut_internal,
                                                           VersioneDataBase, QuerySQLConteggioChiamateAperte,
                                                           QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLConteggioChiamateAssegnateAMe,
                                                           QuerySQLChiamateAperte, QuerySQLChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLChiamateAssegnateAMe, TitoloMaschera)

            ' Technician node: calls assigned to an operator whose support group membership
            ' QueryRentadorTecniciComponenti places under the selected technician. The filter
            ' tests only the technician key, so calls of any organisation can appear.
            Case TipoNodoAlberoStruttura.MacroStrutturaFiscaleGenGerarchica
                SIDOrganizzazione = CType(tnNodoSelezionato.Tag.SIDOrganizzazione, Guid)
                SIDTecnico = CType(tnNodoSelezionato.Tag.SIDTecnico, Guid)
                ' A call passes through GruppiSupportoOperatori only when its organisation, its
                ' support group and its assigned operator all match one membership row. The
                ' assigned operator is compared with SIDOperatoreNT. That membership must then
                ' appear in QueryRentadorTecniciComponenti under the Tag's SIDTecnico. An
                ' unassigned call has a NULL SIDOperatoreAssegnato and never matches. A call
                ' assigned to someone outside the call's own group does not match either.
                QuerySQLJoinConFiltri = " inner join GruppiSupportoOperatori" & _
                                        "   on (StoricoChiamate.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione" & _
                                        "   and StoricoChiamate.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto" & _
                                        "   and StoricoChiamate.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)" & _
                                        " inner join QueryRentadorTecniciComponenti" & _
                                        "   on (GruppiSupportoOperatori.SIDOrganizzazione = QueryRentadorTecniciComponenti.SIDOrganizzazione" & _
                                        "   and GruppiSupportoOperatori.SIDGruppoSupporto = QueryRentadorTecniciComponenti.SIDGruppoSupporto" & _
                                        "   and GruppiSupportoOperatori.SIDOperatore = QueryRentadorTecniciComponenti.SIDOperatore)" & _
                                        " where QueryRentadorTecniciComponenti.SIDTecnico = '" & SIDTecnico.ToString & "'" & _
                                        "   and StoricoChiamate.DataChiusura is null"
                ' The count uses the same joins. If the technician's component rows repeat one
                ' membership, each of its calls is counted and listed once per repetition: 2
                ' repeats and 3 calls give 6.
                QuerySQLConteggioChiamateAperte = QuerySQLConteggioChiamateAperte & QuerySQLJoinConFiltri
                ' The list is ordered like every other list; the technician joins only decide
                ' which calls qualify.
                QuerySQLChiamateAperte = QuerySQLChiamateAperte & QuerySQLJoinConFiltri & _
                                         QuerySQLJoinConFiltriSecondoCriterioOrdinamento

                ' First-view copy of the technician joins; the view must expose SIDGruppoSupporto
                ' and SIDOperatoreAssegnato.
                QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe = " inner join GruppiSupportoOperatori" & _
                                                                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)" & _
                                                                    " inner join QueryRentadorTecniciComponenti" & _
                                                                    "   on (GruppiSupportoOperatori.SIDOrganizzazione = QueryRentadorTecniciComponenti.SIDOrganizzazione" & _
                                                                    "   and GruppiSupportoOperatori.SIDGruppoSupporto = QueryRentadorTecniciComponenti.SIDGruppoSupporto" & _
                                                                    "   and GruppiSupportoOperatori.SIDOperatore = QueryRentadorTecniciComponenti.SIDOperatore)" & _
                                                                    " where QueryRentadorTecniciComponenti.SIDTecnico = '" & SIDTecnico.ToString & "'" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe = QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe & _
                                                                     QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe
                QuerySQLChiamateNonAssegnateEAssegnateAMe = QuerySQLChiamateNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerNonAssegnateEAssegnateAMe

                ' Second-view copy of the technician joins.
                QuerySQLJoinConFiltriPerAssegnateAMe = " inner join GruppiSupportoOperatori" & _
                                                       "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)" & _
                                                       " inner join QueryRentadorTecniciComponenti" & _
                                                       "   on (GruppiSupportoOperatori.SIDOrganizzazione = QueryRentadorTecniciComponenti.SIDOrganizzazione" & _
                                                       "   and GruppiSupportoOperatori.SIDGruppoSupporto = QueryRentadorTecniciComponenti.SIDGruppoSupporto" & _
                                                       "   and GruppiSupportoOperatori.SIDOperatore = QueryRentadorTecniciComponenti.SIDOperatore)" & _
                                                       " where QueryRentadorTecniciComponenti.SIDTecnico = '" & SIDTecnico.ToString & "'" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateAssegnateAMe = QuerySQLConteggioChiamateAssegnateAMe & _
                                                        QuerySQLJoinConFiltriPerAssegnateAMe
                QuerySQLChiamateAssegnateAMe = QuerySQLChiamateAssegnateAMe & _
                                               QuerySQLJoinConFiltriPerAssegnateAMe & _
                                               QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerAssegnateAMe
                ' Technician title, then the event.
                TitoloMaschera = My.Resources.Resources.Elenco_chiamate_aperte_per_tecnico & _
                                 " " & tnNodoSelezionato.Text

                ' Invoca l'evento che manda le query al chiamante perche gli mandi gli oggetti selezionati
                RaiseEvent RichiestaQueryChiamateAperte250(NomeServer, NomeDataBase, ConnectionTimeOut_internal,
                                                           VersioneDataBase, QuerySQLConteggioChiamateAperte,
                                                           QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLConteggioChiamateAssegnateAMe,
                                                           QuerySQLChiamateAperte, QuerySQLChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLChiamateAssegnateAMe, TitoloMaschera)

            ' General flag group node: calls whose SIDFlag1 is one of the flag types grouped under
            ' the selected QueryRentadorQGFlag1 entry. A call with a NULL SIDFlag1 never matches.
            Case TipoNodoAlberoStruttura.MacroStrutturaFiscaleGenGerarchicaFlag1
                ' Only the group key SIDQGFlag1 enters the SQL. The organisation read from the Tag
                ' is not tested, so a group that gathers flag types of several organisations lists
                ' calls from all of them.
                SIDOrganizzazione = CType(tnNodoSelezionato.Tag.SIDOrganizzazione, Guid)
                SIDQGFlag1 = CType(tnNodoSelezionato.Tag.SIDQGFlag1, Guid)
                ' Call to TipiFlag1 on organisation and flag, then to the group components on the
                ' same pair, then to the group itself. Through these joins the one group key picks
                ' out every call whose flag type is a component of the group. If a flag type is
                ' listed twice for the group, its calls appear twice.
                QuerySQLJoinConFiltri = " inner join TipiFlag1" & _
                                        "   on (StoricoChiamate.SIDOrganizzazione = TipiFlag1.SIDOrganizzazione" & _
                                        "   and StoricoChiamate.SIDFlag1 = TipiFlag1.SIDFlag1)" & _
                                        " inner join QueryRentadorQGFlag1Componenti" & _
                                        "   on (StoricoChiamate.SIDOrganizzazione = QueryRentadorQGFlag1Componenti.SIDOrganizzazione" & _
                                        "   and TipiFlag1.SIDFlag1 = QueryRentadorQGFlag1Componenti.SIDFlag1)" & _
                                        " inner join QueryRentadorQGFlag1" & _
                                        "   on QueryRentadorQGFlag1.SIDQGFlag1 = QueryRentadorQGFlag1Componenti.SIDQGFlag1" & _
                                        " where QueryRentadorQGFlag1.SIDQGFlag1 = '" & SIDQGFlag1.ToString & "'" & _
                                        "   and StoricoChiamate.DataChiusura is null"
                ' The count carries the three flag joins, so duplicate component rows raise it in
                ' step with the list.
                QuerySQLConteggioChiamateAperte = QuerySQLConteggioChiamateAperte & QuerySQLJoinConFiltri
                QuerySQLChiamateAperte = QuerySQLChiamateAperte & QuerySQLJoinConFiltri & _
                                         QuerySQLJoinConFiltriSecondoCriterioOrdinamento

                ' First-view copy of the flag group chain.
                QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe = " inner join TipiFlag1" & _
                                                                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = TipiFlag1.SIDOrganizzazione" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag1 = TipiFlag1.SIDFlag1)" & _
                                                                    " inner join QueryRentadorQGFlag1Componenti" & _
                                                                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = QueryRentadorQGFlag1Componenti.SIDOrganizzazione" & _
                                                                    "   and TipiFlag1.SIDFlag1 = QueryRentadorQGFlag1Componenti.SIDFlag1)" & _
                                                                    " inner join QueryRentadorQGFlag1" & _
                                                                    "   on QueryRentadorQGFlag1.SIDQGFlag1 = QueryRentadorQGFlag1Componenti.SIDQGFlag1" & _
                                                                    " where QueryRentadorQGFlag1.SIDQGFlag1 = '" & SIDQGFlag1.ToString & "'" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe = QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe & _
                                                                     QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe
                QuerySQLChiamateNonAssegnateEAssegnateAMe = QuerySQLChiamateNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerNonAssegnateEAssegnateAMe

                ' Second-view copy of the flag group chain.
                QuerySQLJoinConFiltriPerAssegnateAMe = " inner join TipiFlag1" & _
                                                       "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = TipiFlag1.SIDOrganizzazione" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.SIDFlag1 = TipiFlag1.SIDFlag1)" & _
                                                       " inner join QueryRentadorQGFlag1Componenti" & _
                                                       "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = QueryRentadorQGFlag1Componenti.SIDOrganizzazione" & _
                                                       "   and TipiFlag1.SIDFlag1 = QueryRentadorQGFlag1Componenti.SIDFlag1)" & _
                                                       " inner join QueryRentadorQGFlag1" & _
                                                       "   on QueryRentadorQGFlag1.SIDQGFlag1 = QueryRentadorQGFlag1Componenti.SIDQGFlag1" & _
                                                       " where QueryRentadorQGFlag1.SIDQGFlag1 = '" & SIDQGFlag1.ToString & "'" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateAssegnateAMe = QuerySQLConteggioChiamateAssegnateAMe & _
                                                        QuerySQLJoinConFiltriPerAssegnateAMe
                QuerySQLChiamateAssegnateAMe = QuerySQLChiamateAssegnateAMe & _
                                               QuerySQLJoinConFiltriPerAssegnateAMe & _
                                               QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerAssegnateAMe
                ' The title uses the general-flag resource, shared by all three flag group
                ' branches, so the node text is what tells them apart.
                TitoloMaschera = My.Resources.Resources.Elenco_chiamate_aperte_per_flag_generale & _
                                 " " & tnNodoSelezionato.Text

                ' Invoca l'evento che manda le query al chiamante perche gli mandi gli oggetti selezionati
                RaiseEvent RichiestaQueryChiamateAperte250(NomeServer, NomeDataBase, ConnectionTimeOut_internal,
                                                           VersioneDataBase, QuerySQLConteggioChiamateAperte,
                                                           QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLConteggioChiamateAssegnateAMe,
                                                           QuerySQLChiamateAperte, QuerySQLChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLChiamateAssegnateAMe, TitoloMaschera)

            ' Flag group node for the second flag. It is the Flag1 group pattern applied to
            ' SIDFlag2, TipiFlag2 and the QueryRentadorQGFlag2 objects.
            Case TipoNodoAlberoStruttura.MacroStrutturaFiscaleGenGerarchicaFlag2
                SIDOrganizzazione = CType(tnNodoSelezionato.Tag.SIDOrganizzazione, Guid)
                SIDQGFlag2 = CType(tnNodoSelezionato.Tag.SIDQGFlag2, Guid)
                ' A call qualifies when its SIDFlag2 is a flag type listed under the selected
                ' SIDQGFlag2 for the call's organisation. A NULL SIDFlag2 fails the first inner
                ' join, so such calls are never listed here. The where clause tests the group key
                ' only.
                QuerySQLJoinConFiltri = " inner join TipiFlag2" & _
                                        "   on (StoricoChiamate.SIDOrganizzazione = TipiFlag2.SIDOrganizzazione" & _
                                        "   and StoricoChiamate.SIDFlag2 = TipiFlag2.SIDFlag2)" & _
                                        " inner join QueryRentadorQGFlag2Componenti" & _
                                        "   on (StoricoChiamate.SIDOrganizzazione = QueryRentadorQGFlag2Componenti.SIDOrganizzazione" & _
                                        "   and TipiFlag2.SIDFlag2 = QueryRentadorQGFlag2Componenti.SIDFlag2)" & _
                                        " inner join QueryRentadorQGFlag2" & _
                                        "   on QueryRentadorQGFlag2.SIDQGFlag2 = QueryRentadorQGFlag2Componenti.SIDQGFlag2" & _
                                        " where QueryRentadorQGFlag2.SIDQGFlag2 = '" & SIDQGFlag2.ToString & "'" & _
                                        "   and StoricoChiamate.DataChiusura is null"
                ' The count repeats the three joins, so it matches the list row for row.
                QuerySQLConteggioChiamateAperte = QuerySQLConteggioChiamateAperte & QuerySQLJoinConFiltri
                QuerySQLChiamateAperte = QuerySQLChiamateAperte & QuerySQLJoinConFiltri & _
                                         QuerySQLJoinConFiltriSecondoCriterioOrdinamento

                ' First-view copy for the second flag.
                QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe = " inner join TipiFlag2" & _
                                                                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = TipiFlag2.SIDOrganizzazione" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag2 = TipiFlag2.SIDFlag2)" & _
                                                                    " inner join QueryRentadorQGFlag2Componenti" & _
                                                                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = QueryRentadorQGFlag2Componenti.SIDOrganizzazione" & _
                                                                    "   and TipiFlag2.SIDFlag2 = QueryRentadorQGFlag2Componenti.SIDFlag2)" & _
                                                                    " inner join QueryRentadorQGFlag2" & _
                                                                    "   on QueryRentadorQGFlag2.SIDQGFlag2 = QueryRentadorQGFlag2Componenti.SIDQGFlag2" & _
                                                                    " where QueryRentadorQGFlag2.SIDQGFlag2 = '" & SIDQGFlag2.ToString & "'" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe = QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe & _
                                                                     QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe
                QuerySQLChiamateNonAssegnateEAssegnateAMe = QuerySQLChiamateNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerNonAssegnateEAssegnateAMe

                ' Second-view copy for the second flag.
                QuerySQLJoinConFiltriPerAssegnateAMe = " inner join TipiFlag2" & _
                                                       "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = TipiFlag2.SIDOrganizzazione" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.SIDFlag2 = TipiFlag2.SIDFlag2)" & _
                                                       " inner join QueryRentadorQGFlag2Componenti" & _
                                                       "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = QueryRentadorQGFlag2Componenti.SIDOrganizzazione" & _
                                                       "   and TipiFlag2.SIDFlag2 = QueryRentadorQGFlag2Componenti.SIDFlag2)" & _
                                                       " inner join QueryRentadorQGFlag2" & _
                                                       "   on QueryRentadorQGFlag2.SIDQGFlag2 = QueryRentadorQGFlag2Componenti.SIDQGFlag2" & _
                                                       " where QueryRentadorQGFlag2.SIDQGFlag2 = '" & SIDQGFlag2.ToString & "'" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateAssegnateAMe = QuerySQLConteggioChiamateAssegnateAMe & _
                                                        QuerySQLJoinConFiltriPerAssegnateAMe
                QuerySQLChiamateAssegnateAMe = QuerySQLChiamateAssegnateAMe & _
                                               QuerySQLJoinConFiltriPerAssegnateAMe & _
                                               QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerAssegnateAMe
                ' Same general-flag title resource as the Flag1 group branch, followed by the node
                ' text.
                TitoloMaschera = My.Resources.Resources.Elenco_chiamate_aperte_per_flag_generale & _
                                 " " & tnNodoSelezionato.Text

                ' Invoca l'evento che manda le query al chiamante perche gli mandi gli oggetti selezionati
                RaiseEvent RichiestaQueryChiamateAperte250(NomeServer, NomeDataBase, ConnectionTimeOut_internal,
                                                           VersioneDataBase, QuerySQLConteggioChiamateAperte,
                                                           QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLConteggioChiamateAssegnateAMe,
                                                           QuerySQLChiamateAperte, QuerySQLChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLChiamateAssegnateAMe, TitoloMaschera)

            ' Flag group node for the third flag: the same pattern with SIDFlag3, TipiFlag3 and
            ' QueryRentadorQGFlag3.
            Case TipoNodoAlberoStruttura.MacroStrutturaFiscaleGenGerarchicaFlag3
                SIDOrganizzazione = CType(tnNodoSelezionato.Tag.SIDOrganizzazione, Guid)
                SIDQGFlag3 = CType(tnNodoSelezionato.Tag.SIDQGFlag3, Guid)
                ' The call's SIDFlag3 must be a component of the Tag's SIDQGFlag3 within the
                ' call's organisation. Calls whose third flag is not set drop out at the TipiFlag3
                ' join. No organisation condition is added, so the group decides the scope.
                QuerySQLJoinConFiltri = " inner join TipiFlag3" & _
                                        "   on (StoricoChiamate.SIDOrganizzazione = TipiFlag3.SIDOrganizzazione" & _
                                        "   and StoricoChiamate.SIDFlag3 = TipiFlag3.SIDFlag3)" & _
                                        " inner join QueryRentadorQGFlag3Componenti" & _
                                        "   on (StoricoChiamate.SIDOrganizzazione = QueryRentadorQGFlag3Componenti.SIDOrganizzazione" & _
                                        "   and TipiFlag3.SIDFlag3 = QueryRentadorQGFlag3Componenti.SIDFlag3)" & _
                                        " inner join QueryRentadorQGFlag3" & _
                                        "   on QueryRentadorQGFlag3.SIDQGFlag3 = QueryRentadorQGFlag3Componenti.SIDQGFlag3" & _
                                        " where QueryRentadorQGFlag3.SIDQGFlag3 = '" & SIDQGFlag3.ToString & "'" & _
                                        "   and StoricoChiamate.DataChiusura is null"
                ' The count is built from the same third-flag fragment.
                QuerySQLConteggioChiamateAperte = QuerySQLConteggioChiamateAperte & QuerySQLJoinConFiltri
                QuerySQLChiamateAperte = QuerySQLChiamateAperte & QuerySQLJoinConFiltri & _
                                         QuerySQLJoinConFiltriSecondoCriterioOrdinamento

                ' First-view copy for the third flag.
                QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe = " inner join TipiFlag3" & _
                                                                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = TipiFlag3.SIDOrganizzazione" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag3 = TipiFlag3.SIDFlag3)" & _
                                                                    " inner join QueryRentadorQGFlag3Componenti" & _
                                                                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = QueryRentadorQGFlag3Componenti.SIDOrganizzazione" & _
                                                                    "   and TipiFlag3.SIDFlag3 = QueryRentadorQGFlag3Componenti.SIDFlag3)" & _
                                                                    " inner join QueryRentadorQGFlag3" & _
                                                                    "   on QueryRentadorQGFlag3.SIDQGFlag3 = QueryRentadorQGFlag3Componenti.SIDQGFlag3" & _
                                                                    " where QueryRentadorQGFlag3.SIDQGFlag3 = '" & SIDQGFlag3.ToString & "'" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe = QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe & _
                                                                     QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe
                QuerySQLChiamateNonAssegnateEAssegnateAMe = QuerySQLChiamateNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerNonAssegnateEAssegnateAMe

                ' Second-view copy for the third flag.
                QuerySQLJoinConFiltriPerAssegnateAMe = " inner join TipiFlag3" & _
                                                       "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = TipiFlag3.SIDOrganizzazione" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.SIDFlag3 = TipiFlag3.SIDFlag3)" & _
                                                       " inner join QueryRentadorQGFlag3Componenti" & _
                                                       "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = QueryRentadorQGFlag3Componenti.SIDOrganizzazione" & _
                                                       "   and TipiFlag3.SIDFlag3 = QueryRentadorQGFlag3Componenti.SIDFlag3)" & _
                                                       " inner join QueryRentadorQGFlag3" & _
                                                       "   on QueryRentadorQGFlag3.SIDQGFlag3 = QueryRentadorQGFlag3Componenti.SIDQGFlag3" & _
                                                       " where QueryRentadorQGFlag3.SIDQGFlag3 = '" & SIDQGFlag3.ToString & "'" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateAssegnateAMe = QuerySQLConteggioChiamateAssegnateAMe & _
                                                        QuerySQLJoinConFiltriPerAssegnateAMe
                QuerySQLChiamateAssegnateAMe = QuerySQLChiamateAssegnateAMe & _
                                               QuerySQLJoinConFiltriPerAssegnateAMe & _
                                               QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerAssegnateAMe
                ' General-flag title again, then the event.
                TitoloMaschera = My.Resources.Resources.Elenco_chiamate_aperte_per_flag_generale & _
                                 " " & tnNodoSelezionato.Text

                ' Invoca l'evento che manda le query al chiamante perche gli mandi gli oggetti selezionati
                RaiseEvent RichiestaQueryChiamateAperte250(NomeServer, NomeDataBase, ConnectionTimeOut_internal,
                                                           VersioneDataBase, QuerySQLConteggioChiamateAperte,
                                                           QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLConteggioChiamateAssegnateAMe,
                                                           QuerySQLChiamateAperte, QuerySQLChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLChiamateAssegnateAMe, TitoloMaschera)

            ' Supplier node: open calls on hardware whose SIDFornitore is the selected supplier,
            ' within the Tag organisation.
            Case TipoNodoAlberoStruttura.MacroStrutturaFiscaleGenTerritorialeFornitore
                SIDOrganizzazione = CType(tnNodoSelezionato.Tag.SIDOrganizzazione, Guid)
                SIDFornitore = CType(tnNodoSelezionato.Tag.SIDFornitore, Guid)
                ' Only Hardware is joined, on organisation and hardware key, and the supplier is
                ' tested on the hardware row itself; no supplier table is joined. Hardware with a
                ' NULL SIDFornitore never matches, so its calls appear under no supplier node.
                QuerySQLJoinConFiltri = " inner join Hardware" & _
                                        "   on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                                        "   and StoricoChiamate.SIDHardware = Hardware.SIDHardware)" & _
                                        " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                        "   and Hardware.SIDFornitore = '" & SIDFornitore.ToString & "'" & _
                                        "   and StoricoChiamate.DataChiusura is null"
                ' The count has the same single join.
                QuerySQLConteggioChiamateAperte = QuerySQLConteggioChiamateAperte & QuerySQLJoinConFiltri
                QuerySQLChiamateAperte = QuerySQLChiamateAperte & QuerySQLJoinConFiltri & _
                                         QuerySQLJoinConFiltriSecondoCriterioOrdinamento

                ' First-view copy of the supplier filter.
                QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe = " inner join Hardware" & _
                                                                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                                                                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                                    "   and Hardware.SIDFornitore = '" & SIDFornitore.ToString & "'" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe = QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe & _
                                                                     QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe
                QuerySQLChiamateNonAssegnateEAssegnateAMe = QuerySQLChiamateNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerNonAssegnateEAssegnateAMe

                ' Second-view copy of the supplier filter.
                QuerySQLJoinConFiltriPerAssegnateAMe = " inner join Hardware" & _
                                                       "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                                                       " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                       "   and Hardware.SIDFornitore = '" & SIDFornitore.ToString & "'" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateAssegnateAMe = QuerySQLConteggioChiamateAssegnateAMe & _
                                                        QuerySQLJoinConFiltriPerAssegnateAMe
                QuerySQLChiamateAssegnateAMe = QuerySQLChiamateAssegnateAMe & _
                                               QuerySQLJoinConFiltriPerAssegnateAMe & _
                                               QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerAssegnateAMe
                ' Supplier title, then the event.
                TitoloMaschera = My.Resources.Resources.Elenco_chiamate_aperte_per_fornitore & _
                                 " " & tnNodoSelezionato.Text

                ' Invoca l'evento che manda le query al chiamante perche gli mandi gli oggetti selezionati
                RaiseEvent RichiestaQueryChiamateAperte250(NomeServer, NomeDataBase, ConnectionTimeOut_internal,
                                                           VersioneDataBase, QuerySQLConteggioChiamateAperte,
                                                           QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLConteggioChiamateAssegnateAMe,
                                                           QuerySQLChiamateAperte, QuerySQLChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLChiamateAssegnateAMe, TitoloMaschera)

            ' Hardware type node: open calls on hardware of the selected type.
            Case TipoNodoAlberoStruttura.MacroStrutturaFiscaleGenTerritorialeTipoHardware
                SIDOrganizzazione = CType(tnNodoSelezionato.Tag.SIDOrganizzazione, Guid)
                SIDTipoHardware = CType(tnNodoSelezionato.Tag.SIDTipoHardware, Guid)
                ' The TipiHardware join adds a requirement that the where clause alone would not:
                ' the type row must exist for the hardware's organisation. The key is then tested
                ' on Hardware.SIDTipoHardware. So a call qualifies only when its hardware has this
                ' type and the type is defined in TipiHardware for that organisation.
                QuerySQLJoinConFiltri = " inner join Hardware" & _
                                        "   on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                                        "   and StoricoChiamate.SIDHardware = Hardware.SIDHardware)" & _
                                        " inner join TipiHardware" & _
                                        "   on (Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione" & _
                                        "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware)" & _
                                        " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                        "   and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'" & _
                                        "   and StoricoChiamate.DataChiusura is null"
                ' The count carries both joins.
                QuerySQLConteggioChiamateAperte = QuerySQLConteggioChiamateAperte & QuerySQLJoinConFiltri
                QuerySQLChiamateAperte = QuerySQLChiamateAperte & QuerySQLJoinConFiltri & _
                                         QuerySQLJoinConFiltriSecondoCriterioOrdinamento

                ' First-view copy of the type filter.
                QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe = " inner join Hardware" & _
                                                                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                                                                    " inner join TipiHardware" & _
                                                                    "   on (Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione" & _
                                                                    "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware)" & _
                                                                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                                    "   and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe = QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe & _
                                                                     QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe
                QuerySQLChiamateNonAssegnateEAssegnateAMe = QuerySQLChiamateNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerNonAssegnateEAssegnateAMe

                ' Second-view copy of the type filter.
                QuerySQLJoinConFiltriPerAssegnateAMe = " inner join Hardware" & _
                                                       "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                                                       " inner join TipiHardware" & _
                                                       "   on (Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione" & _
                                                       "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware)" & _
                                                       " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                       "   and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateAssegnateAMe = QuerySQLConteggioChiamateAssegnateAMe & _
                                                        QuerySQLJoinConFiltriPerAssegnateAMe
                QuerySQLChiamateAssegnateAMe = QuerySQLChiamateAssegnateAMe & _
                                               QuerySQLJoinConFiltriPerAssegnateAMe & _
                                               QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerAssegnateAMe
                ' Hardware type title, then the event.
                TitoloMaschera = My.Resources.Resources.Elenco_chiamate_aperte_per_tipo_hardware & _
                                 " " & tnNodoSelezionato.Text

                ' Invoca l'evento che manda le query al chiamante perche gli mandi gli oggetti selezionati
                RaiseEvent RichiestaQueryChiamateAperte250(NomeServer, NomeDataBase, ConnectionTimeOut_internal,
                                                           VersioneDataBase, QuerySQLConteggioChiamateAperte,
                                                           QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLConteggioChiamateAssegnateAMe,
                                                           QuerySQLChiamateAperte, QuerySQLChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLChiamateAssegnateAMe, TitoloMaschera)

            ' Producer node: open calls on hardware from the selected producer.
            Case TipoNodoAlberoStruttura.MacroStrutturaFiscaleGenTerritorialeProduttoreHardware
                SIDOrganizzazione = CType(tnNodoSelezionato.Tag.SIDOrganizzazione, Guid)
                SIDProduttoreHardware = CType(tnNodoSelezionato.Tag.SIDProduttoreHardware, Guid)
                ' Besides ProduttoriHardware, this joins TipiHardware too, so the hardware needs a
                ' valid type row as well as a valid producer row. Hardware from the right producer
                ' whose SIDTipoHardware has no TipiHardware row in that organisation is excluded.
                ' The producer itself is tested on Hardware.SIDProduttoreHardware.
                QuerySQLJoinConFiltri = " inner join Hardware" & _
                                        "   on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                                        "   and StoricoChiamate.SIDHardware = Hardware.SIDHardware)" & _
                                        " inner join TipiHardware" & _
                                        "   on (Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione" & _
                                        "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware)" & _
                                        " inner join ProduttoriHardware" & _
                                        "   on (Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione" & _
                                        "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware)" & _
                                        " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                        "   and Hardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'" & _
                                        "   and StoricoChiamate.DataChiusura is null"
                ' The count uses the same three joins, so the type requirement applies to it too.
                QuerySQLConteggioChiamateAperte = QuerySQLConteggioChiamateAperte & QuerySQLJoinConFiltri
                QuerySQLChiamateAperte = QuerySQLChiamateAperte & QuerySQLJoinConFiltri & _
                                         QuerySQLJoinConFiltriSecondoCriterioOrdinamento

                ' First-view copy of the producer filter.
                QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe = " inner join Hardware" & _
                                                                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                                                                    " inner join TipiHardware" & _
                                                                    "   on (Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione" & _
                                                                    "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware)" & _
                                                                    " inner join ProduttoriHardware" & _
                                                                    "   on (Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione" & _
                                                                    "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware)" & _
                                                                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                                    "   and Hardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe = QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe & _
                                                                     QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe
                QuerySQLChiamateNonAssegnateEAssegnateAMe = QuerySQLChiamateNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerNonAssegnateEAssegnateAMe

                ' Second-view copy of the producer filter.
                QuerySQLJoinConFiltriPerAssegnateAMe = " inner join Hardware" & _
                                                       "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                                                       " inner join TipiHardware" & _
                                                       "   on (Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione" & _
                                                       "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware)" & _
                                                       " inner join ProduttoriHardware" & _
                                                       "   on (Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione" & _
                                                       "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware)" & _
                                                       " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                       "   and Hardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateAssegnateAMe = QuerySQLConteggioChiamateAssegnateAMe & _
                                                        QuerySQLJoinConFiltriPerAssegnateAMe
                QuerySQLChiamateAssegnateAMe = QuerySQLChiamateAssegnateAMe & _
                                               QuerySQLJoinConFiltriPerAssegnateAMe & _
                                               QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerAssegnateAMe
                ' Producer title, then the event.
                TitoloMaschera = My.Resources.Resources.Elenco_chiamate_aperte_per_produttore_hardware & _
                                 " " & tnNodoSelezionato.Text

                ' Invoca l'evento che manda le query al chiamante perche gli mandi gli oggetti selezionati
                RaiseEvent RichiestaQueryChiamateAperte250(NomeServer, NomeDataBase, ConnectionTimeOut_internal,
                                                           VersioneDataBase, QuerySQLConteggioChiamateAperte,
                                                           QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLConteggioChiamateAssegnateAMe,
                                                           QuerySQLChiamateAperte, QuerySQLChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLChiamateAssegnateAMe, TitoloMaschera)

            ' Model node: open calls on hardware of the selected model.
            Case TipoNodoAlberoStruttura.MacroStrutturaFiscaleGenTerritorialeModelloHardware
                SIDOrganizzazione = CType(tnNodoSelezionato.Tag.SIDOrganizzazione, Guid)
                SIDModelloHardware = CType(tnNodoSelezionato.Tag.SIDModelloHardware, Guid)
                ' Four joins: Hardware, then its type, producer and model rows, each on the
                ' hardware's organisation. All three lookups must exist, so a call on hardware of
                ' the right model but with a missing type or producer row is not listed. The model
                ' key is tested on Hardware.SIDModelloHardware.
                QuerySQLJoinConFiltri = " inner join Hardware" & _
                                        "   on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                                        "   and StoricoChiamate.SIDHardware = Hardware.SIDHardware)" & _
                                        " inner join TipiHardware" & _
                                        "   on (Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione" & _
                                        "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware)" & _
                                        " inner join ProduttoriHardware" & _
                                        "   on (Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione" & _
                                        "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware)" & _
                                        " inner join ModelliHardware" & _
                                        "   on (Hardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione" & _
                                        "   and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware)" & _
                                        " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                        "   and Hardware.SIDModelloHardware = '" & SIDModelloHardware.ToString & "'" & _
                                        "   and StoricoChiamate.DataChiusura is null"
                ' The count repeats all four joins.
                QuerySQLConteggioChiamateAperte = QuerySQLConteggioChiamateAperte & QuerySQLJoinConFiltri
                QuerySQLChiamateAperte = QuerySQLChiamateAperte & QuerySQLJoinConFiltri & _
                                         QuerySQLJoinConFiltriSecondoCriterioOrdinamento

                ' First-view copy of the model filter.
                QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe = " inner join Hardware" & _
                                                                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                                                                    " inner join TipiHardware" & _
                                                                    "   on (Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione" & _
                                                                    "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware)" & _
                                                                    " inner join ProduttoriHardware" & _
                                                                    "   on (Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione" & _
                                                                    "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware)" & _
                                                                    " inner join ModelliHardware" & _
                                                                    "   on (Hardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione" & _
                                                                    "   and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware)" & _
                                                                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                                    "   and Hardware.SIDModelloHardware = '" & SIDModelloHardware.ToString & "'" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe = QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe & _
                                                                     QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe
                QuerySQLChiamateNonAssegnateEAssegnateAMe = QuerySQLChiamateNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerNonAssegnateEAssegnateAMe

                ' Second-view copy of the model filter.
                QuerySQLJoinConFiltriPerAssegnateAMe = " inner join Hardware" & _
                                                       "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                                                       " inner join TipiHardware" & _
                                                       "   on (Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione" & _
                                                       "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware)" & _
                                                       " inner join ProduttoriHardware" & _
                                                       "   on (Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione" & _
                                                       "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware)" & _
                                                       " inner join ModelliHardware" & _
                                                       "   on (Hardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione" & _
                                                       "   and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware)" & _
                                                       " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                       "   and Hardware.SIDModelloHardware = '" & SIDModelloHardware.ToString & "'" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateAssegnateAMe = QuerySQLConteggioChiamateAssegnateAMe & _
                                                        QuerySQLJoinConFiltriPerAssegnateAMe
                QuerySQLChiamateAssegnateAMe = QuerySQLChiamateAssegnateAMe & _
                                               QuerySQLJoinConFiltriPerAssegnateAMe & _
                                               QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerAssegnateAMe
                ' Model title, then the event.
                TitoloMaschera = My.Resources.Resources.Elenco_chiamate_aperte_per_modello_hardware & _
                                 " " & tnNodoSelezionato.Text

                ' Invoca l'evento che manda le query al chiamante perche gli mandi gli oggetti selezionati
                RaiseEvent RichiestaQueryChiamateAperte250(NomeServer, NomeDataBase, ConnectionTimeOut_internal,
                                                           VersioneDataBase, QuerySQLConteggioChiamateAperte,
                                                           QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLConteggioChiamateAssegnateAMe,
                                                           QuerySQLChiamateAperte, QuerySQLChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLChiamateAssegnateAMe, TitoloMaschera)

            ' First-level cost centre node: open calls on hardware charged to the selected
            ' SIDCentroCosto.
            Case TipoNodoAlberoStruttura.MacroStrutturaFiscaleGenFinanziariaCentroCosto01
                SIDOrganizzazione = CType(tnNodoSelezionato.Tag.SIDOrganizzazione, Guid)
                SIDCentroCosto = CType(tnNodoSelezionato.Tag.SIDCentroCosto, Guid)
                ' Hardware, then CentriCosto on the hardware's organisation and cost centre. The
                ' where clause tests the key on the hardware row. Hardware charged to the centre
                ' is matched only if the centre exists in CentriCosto for that organisation.
                QuerySQLJoinConFiltri = " inner join Hardware" & _
                                        "   on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                                        "   and StoricoChiamate.SIDHardware = Hardware.SIDHardware)" & _
                                        " inner join CentriCosto" & _
                                        "   on (Hardware.SIDOrganizzazione = CentriCosto.SIDOrganizzazione" & _
                                        "   and Hardware.SIDCentroCosto = CentriCosto.SIDCentroCosto)" & _
                                        " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                        "   and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'" & _
                                        "   and StoricoChiamate.DataChiusura is null"
                ' The count uses the same joins.
                QuerySQLConteggioChiamateAperte = QuerySQLConteggioChiamateAperte & QuerySQLJoinConFiltri
                QuerySQLChiamateAperte = QuerySQLChiamateAperte & QuerySQLJoinConFiltri & _
                                         QuerySQLJoinConFiltriSecondoCriterioOrdinamento

                ' First-view copy of the first-level cost centre filter.
                QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe = " inner join Hardware" & _
                                                                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                                                                    " inner join CentriCosto" & _
                                                                    "   on (Hardware.SIDOrganizzazione = CentriCosto.SIDOrganizzazione" & _
                                                                    "   and Hardware.SIDCentroCosto = CentriCosto.SIDCentroCosto)" & _
                                                                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                                    "   and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe = QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe & _
                                                                     QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe
                QuerySQLChiamateNonAssegnateEAssegnateAMe = QuerySQLChiamateNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerNonAssegnateEAssegnateAMe

                ' Second-view copy of the first-level cost centre filter.
                QuerySQLJoinConFiltriPerAssegnateAMe = " inner join Hardware" & _
                                                       "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                                                       " inner join CentriCosto" & _
                                                       "   on (Hardware.SIDOrganizzazione = CentriCosto.SIDOrganizzazione" & _
                                                       "   and Hardware.SIDCentroCosto = CentriCosto.SIDCentroCosto)" & _
                                                       " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                       "   and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateAssegnateAMe = QuerySQLConteggioChiamateAssegnateAMe & _
                                                        QuerySQLJoinConFiltriPerAssegnateAMe
                QuerySQLChiamateAssegnateAMe = QuerySQLChiamateAssegnateAMe & _
                                               QuerySQLJoinConFiltriPerAssegnateAMe & _
                                               QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerAssegnateAMe
                ' First-level cost centre title, then the event.
                TitoloMaschera = My.Resources.Resources.Elenco_chiamate_aperte_per_centro_di_costo_di_primo_livello & _
                                 " " & tnNodoSelezionato.Text

                ' Invoca l'evento che manda le query al chiamante perche gli mandi gli oggetti selezionati
                RaiseEvent RichiestaQueryChiamateAperte250(NomeServer, NomeDataBase, ConnectionTimeOut_internal,
                                                           VersioneDataBase, QuerySQLConteggioChiamateAperte,
                                                           QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLConteggioChiamateAssegnateAMe,
                                                           QuerySQLChiamateAperte, QuerySQLChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLChiamateAssegnateAMe, TitoloMaschera)


            ' Second-level cost centre node. The Tag supplies the organisation and
            ' SIDCentroSubCosto.
            Case TipoNodoAlberoStruttura.MacroStrutturaFiscaleGenFinanziariaCentroSubCosto01
                SIDOrganizzazione = CType(tnNodoSelezionato.Tag.SIDOrganizzazione, Guid)
                SIDCentroSubCosto = CType(tnNodoSelezionato.Tag.SIDCentroSubCosto, Guid)
                ' CentriSubCosto is joined on organisation, parent centre and sub-centre together,
                ' so the hardware's first- and second-level keys must form a pair that exists in
                ' that table. The where clause tests only the sub-centre key, and the parent is
                ' taken from the hardware row through the join.
                QuerySQLJoinConFiltri = " inner join Hardware" & _
                                        "   on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                                        "   and StoricoChiamate.SIDHardware = Hardware.SIDHardware)" & _
                                        " inner join CentriSubCosto" & _
                                        "   on (Hardware.SIDOrganizzazione = CentriSubCosto.SIDOrganizzazione" & _
                                        "   and Hardware.SIDCentroCosto = CentriSubCosto.SIDCentroCosto" & _
                                        "   and Hardware.SIDCentroSubCosto = CentriSubCosto.SIDCentroSubCosto)" & _
                                        " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                        "   and Hardware.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'" & _
                                        "   and StoricoChiamate.DataChiusura is null"
                ' The count uses the same two joins.
                QuerySQLConteggioChiamateAperte = QuerySQLConteggioChiamateAperte & QuerySQLJoinConFiltri
                QuerySQLChiamateAperte = QuerySQLChiamateAperte & QuerySQLJoinConFiltri & _
                                         QuerySQLJoinConFiltriSecondoCriterioOrdinamento

                ' First-view copy of the second-level filter.
                QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe = " inner join Hardware" & _
                                                                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                                                                    " inner join CentriSubCosto" & _
                                                                    "   on (Hardware.SIDOrganizzazione = CentriSubCosto.SIDOrganizzazione" & _
                                                                    "   and Hardware.SIDCentroCosto = CentriSubCosto.SIDCentroCosto" & _
                                                                    "   and Hardware.SIDCentroSubCosto = CentriSubCosto.SIDCentroSubCosto)" & _
                                                                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                                    "   and Hardware.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe = QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe & _
                                                                     QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe
                QuerySQLChiamateNonAssegnateEAssegnateAMe = QuerySQLChiamateNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerNonAssegnateEAssegnateAMe

                ' Second-view copy of the second-level filter.
                QuerySQLJoinConFiltriPerAssegnateAMe = " inner join Hardware" & _
                                                       "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                                                       " inner join CentriSubCosto" & _
                                                       "   on (Hardware.SIDOrganizzazione = CentriSubCosto.SIDOrganizzazione" & _
                                                       "   and Hardware.SIDCentroCosto = CentriSubCosto.SIDCentroCosto" & _
                                                       "   and Hardware.SIDCentroSubCosto = CentriSubCosto.SIDCentroSubCosto)" & _
                                                       " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                       "   and Hardware.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateAssegnateAMe = QuerySQLConteggioChiamateAssegnateAMe & _
                                                        QuerySQLJoinConFiltriPerAssegnateAMe
                QuerySQLChiamateAssegnateAMe = QuerySQLChiamateAssegnateAMe & _
                                               QuerySQLJoinConFiltriPerAssegnateAMe & _
                                               QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerAssegnateAMe
                ' Second-level title, then the event.
                TitoloMaschera = My.Resources.Resources.Elenco_chiamate_aperte_per_centro_di_costo_di_secondo_livello & _
                                 " " & tnNodoSelezionato.Text

                ' Invoca l'evento che manda le query al chiamante perche gli mandi gli oggetti selezionati
                RaiseEvent RichiestaQueryChiamateAperte250(NomeServer, NomeDataBase, ConnectionTimeOut_internal,
                                                           VersioneDataBase, QuerySQLConteggioChiamateAperte,
                                                           QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLConteggioChiamateAssegnateAMe,
                                                           QuerySQLChiamateAperte, QuerySQLChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLChiamateAssegnateAMe, TitoloMaschera)

            ' Third-level cost centre node. The Tag supplies the organisation and
            ' SIDCentroSubSubCosto.
            Case TipoNodoAlberoStruttura.MacroStrutturaFiscaleGenFinanziariaCentroSubSubCosto01
                SIDOrganizzazione = CType(tnNodoSelezionato.Tag.SIDOrganizzazione, Guid)
                SIDCentroSubSubCosto = CType(tnNodoSelezionato.Tag.SIDCentroSubSubCosto, Guid)
                ' CentriSubSubCosto must match the hardware on organisation, first, second and
                ' third level. The closing parenthesis after the second condition only groups
                ' those two; the two "and" conditions that follow still belong to the same ON
                ' clause, so all four keys must agree. The where clause then tests the third-level
                ' key.
                QuerySQLJoinConFiltri = " inner join Hardware" & _
                                        "   on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                                        "   and StoricoChiamate.SIDHardware = Hardware.SIDHardware)" & _
                                        " inner join CentriSubSubCosto" & _
                                        "   on (Hardware.SIDOrganizzazione = CentriSubSubCosto.SIDOrganizzazione" & _
                                        "   and Hardware.SIDCentroCosto = CentriSubSubCosto.SIDCentroCosto)" & _
                                        "   and Hardware.SIDCentroSubCosto = CentriSubSubCosto.SIDCentroSubCosto" & _
                                        "   and Hardware.SIDCentroSubSubCosto = CentriSubSubCosto.SIDCentroSubSubCosto" & _
                                        " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                        "   and Hardware.SIDCentroSubSubCosto = '" & SIDCentroSubSubCosto.ToString & "'" & _
                                        "   and StoricoChiamate.DataChiusura is null"
                ' The count uses the same joins.
                QuerySQLConteggioChiamateAperte = QuerySQLConteggioChiamateAperte & QuerySQLJoinConFiltri
                QuerySQLChiamateAperte = QuerySQLChiamateAperte & QuerySQLJoinConFiltri & _
                                         QuerySQLJoinConFiltriSecondoCriterioOrdinamento

                ' First-view copy of the third-level filter, with the same grouping in its ON
                ' clause.
                QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe = " inner join Hardware" & _
                                                                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                                                                    " inner join CentriSubSubCosto" & _
                                                                    "   on (Hardware.SIDOrganizzazione = CentriSubSubCosto.SIDOrganizzazione" & _
                                                                    "   and Hardware.SIDCentroCosto = CentriSubSubCosto.SIDCentroCosto)" & _
                                                                    "   and Hardware.SIDCentroSubCosto = CentriSubSubCosto.SIDCentroSubCosto" & _
                                                                    "   and Hardware.SIDCentroSubSubCosto = CentriSubSubCosto.SIDCentroSubSubCosto" & _
                                                                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                                    "   and Hardware.SIDCentroSubSubCosto = '" & SIDCentroSubSubCosto.ToString & "'" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe = QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe & _
                                                                     QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe
                QuerySQLChiamateNonAssegnateEAssegnateAMe = QuerySQLChiamateNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerNonAssegnateEAssegnateAMe

                ' Second-view copy of the third-level filter.
                QuerySQLJoinConFiltriPerAssegnateAMe = " inner join Hardware" & _
                                                       "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                                                       " inner join CentriSubSubCosto" & _
                                                       "   on (Hardware.SIDOrganizzazione = CentriSubSubCosto.SIDOrganizzazione" & _
                                                       "   and Hardware.SIDCentroCosto = CentriSubSubCosto.SIDCentroCosto)" & _
                                                       "   and Hardware.SIDCentroSubCosto = CentriSubSubCosto.SIDCentroSubCosto" & _
                                                       "   and Hardware.SIDCentroSubSubCosto = CentriSubSubCosto.SIDCentroSubSubCosto" & _
                                                       " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                       "   and Hardware.SIDCentroSubSubCosto = '" & SIDCentroSubSubCosto.ToString & "'" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateAssegnateAMe = QuerySQLConteggioChiamateAssegnateAMe & _
                                                        QuerySQLJoinConFiltriPerAssegnateAMe
                QuerySQLChiamateAssegnateAMe = QuerySQLChiamateAssegnateAMe & _
                                               QuerySQLJoinConFiltriPerAssegnateAMe & _
                                               QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerAssegnateAMe
                ' Third-level title, then the event.
                TitoloMaschera = My.Resources.Resources.Elenco_chiamate_aperte_per_centro_di_costo_di_terzo_livello & _
                                 " " & tnNodoSelezionato.Text

                ' Invoca l'evento che manda le query al chiamante perche gli mandi gli oggetti selezionati
                RaiseEvent RichiestaQueryChiamateAperte250(NomeServer, NomeDataBase, ConnectionTimeOut_internal,
                                                           VersioneDataBase, QuerySQLConteggioChiamateAperte,
                                                           QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLConteggioChiamateAssegnateAMe,
                                                           QuerySQLChiamateAperte, QuerySQLChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLChiamateAssegnateAMe, TitoloMaschera)

            ' Contract node: open calls under the selected contract of the Tag organisation.
            Case TipoNodoAlberoStruttura.MacroStrutturaFiscaleGenClientContratto
                SIDOrganizzazione = CType(tnNodoSelezionato.Tag.SIDOrganizzazione, Guid)
                SIDContratto = CType(tnNodoSelezionato.Tag.SIDContratto, Guid)
                ' Contratti is joined on organisation and contract. The key is tested on
                ' Contratti.SIDContratto, which the join makes equal to the call's SIDContratto.
                ' Calls without a contract, or with a contract missing from Contratti, are
                ' excluded.
                QuerySQLJoinConFiltri = " inner join Contratti" & _
                                        "   on (StoricoChiamate.SIDOrganizzazione = Contratti.SIDOrganizzazione" & _
                                        "   and StoricoChiamate.SIDContratto = Contratti.SIDContratto)" & _
                                        " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                        "   and Contratti.SIDContratto = '" & SIDContratto.ToString & "'" & _
                                        "   and StoricoChiamate.DataChiusura is null"
                ' The count carries the Contratti join.
                QuerySQLConteggioChiamateAperte = QuerySQLConteggioChiamateAperte & QuerySQLJoinConFiltri
                QuerySQLChiamateAperte = QuerySQLChiamateAperte & QuerySQLJoinConFiltri & _
                                         QuerySQLJoinConFiltriSecondoCriterioOrdinamento

                ' First-view copy of the contract filter.
                QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe = " inner join Contratti" & _
                                                                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Contratti.SIDOrganizzazione" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto = Contratti.SIDContratto)" & _
                                                                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                                    "   and Contratti.SIDContratto = '" & SIDContratto.ToString & "'" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe = QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe & _
                                                                     QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe
                QuerySQLChiamateNonAssegnateEAssegnateAMe = QuerySQLChiamateNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerNonAssegnateEAssegnateAMe

                ' Second-view copy of the contract filter.
                QuerySQLJoinConFiltriPerAssegnateAMe = " inner join Contratti" & _
                                                       "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Contratti.SIDOrganizzazione" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.SIDContratto = Contratti.SIDContratto)" & _
                                                       " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                       "   and Contratti.SIDContratto = '" & SIDContratto.ToString & "'" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateAssegnateAMe = QuerySQLConteggioChiamateAssegnateAMe & _
                                                        QuerySQLJoinConFiltriPerAssegnateAMe
                QuerySQLChiamateAssegnateAMe = QuerySQLChiamateAssegnateAMe & _
                                               QuerySQLJoinConFiltriPerAssegnateAMe & _
                                               QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerAssegnateAMe
                ' Contract title, then the event.
                TitoloMaschera = My.Resources.Resources.Elenco_chiamate_aperte_per_contratto & _
                                 " " & tnNodoSelezionato.Text

                ' Invoca l'evento che manda le query al chiamante perche gli mandi gli oggetti selezionati
                RaiseEvent RichiestaQueryChiamateAperte250(NomeServer, NomeDataBase, ConnectionTimeOut_internal,
                                                           VersioneDataBase, QuerySQLConteggioChiamateAperte,
                                                           QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLConteggioChiamateAssegnateAMe,
                                                           QuerySQLChiamateAperte, QuerySQLChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLChiamateAssegnateAMe, TitoloMaschera)

            ' Coverage node. A coverage is identified together with its contract, so the Tag must
            ' carry the organisation, contract and coverage keys.
            Case TipoNodoAlberoStruttura.MacroStrutturaFiscaleGenClientTipoCopertura
                SIDOrganizzazione = CType(tnNodoSelezionato.Tag.SIDOrganizzazione, Guid)
                SIDContratto = CType(tnNodoSelezionato.Tag.SIDContratto, Guid)
                SIDCopertura = CType(tnNodoSelezionato.Tag.SIDCopertura, Guid)
                ' Both Contratti and ContrattiTipiCopertura must hold rows matching the call. The
                ' where clause tests all three keys on the call itself. So the list shows open
                ' calls that use this coverage under this contract; the same coverage used under
                ' another contract does not appear.
                QuerySQLJoinConFiltri = " inner join Contratti" & _
                                        "   on (StoricoChiamate.SIDOrganizzazione = Contratti.SIDOrganizzazione" & _
                                        "   and StoricoChiamate.SIDContratto = Contratti.SIDContratto)" & _
                                        " inner join ContrattiTipiCopertura" & _
                                        "   on (StoricoChiamate.SIDOrganizzazione = ContrattiTipiCopertura.SIDOrganizzazione" & _
                                        "   and StoricoChiamate.SIDContratto = ContrattiTipiCopertura.SIDContratto" & _
                                        "   and StoricoChiamate.SIDCopertura = ContrattiTipiCopertura.SIDCopertura)" & _
                                        " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                        "   and StoricoChiamate.SIDContratto = '" & SIDContratto.ToString & "'" & _
                                        "   and StoricoChiamate.SIDCopertura = '" & SIDCopertura.ToString & "'" & _
                                        "   and StoricoChiamate.DataChiusura is null"
                ' The count uses the same two joins and three conditions.
                QuerySQLConteggioChiamateAperte = QuerySQLConteggioChiamateAperte & QuerySQLJoinConFiltri
                QuerySQLChiamateAperte = QuerySQLChiamateAperte & QuerySQLJoinConFiltri & _
                                         QuerySQLJoinConFiltriSecondoCriterioOrdinamento

                ' First-view copy of the coverage filter.
                QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe = " inner join Contratti" & _
                                                                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Contratti.SIDOrganizzazione" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto = Contratti.SIDContratto)" & _
                                                                    " inner join ContrattiTipiCopertura" & _
                                                                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = ContrattiTipiCopertura.SIDOrganizzazione" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto = ContrattiTipiCopertura.SIDContratto" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDCopertura = ContrattiTipiCopertura.SIDCopertura)" & _
                                                                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto = '" & SIDContratto.ToString & "'" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDCopertura = '" & SIDCopertura.ToString & "'" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe = QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe & _
                                                                     QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe
                QuerySQLChiamateNonAssegnateEAssegnateAMe = QuerySQLChiamateNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerNonAssegnateEAssegnateAMe

                ' Second-view copy of the coverage filter.
                QuerySQLJoinConFiltriPerAssegnateAMe = " inner join Contratti" & _
                                                       "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Contratti.SIDOrganizzazione" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.SIDContratto = Contratti.SIDContratto)" & _
                                                       " inner join ContrattiTipiCopertura" & _
                                                       "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = ContrattiTipiCopertura.SIDOrganizzazione" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.SIDContratto = ContrattiTipiCopertura.SIDContratto" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.SIDCopertura = ContrattiTipiCopertura.SIDCopertura)" & _
                                                       " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.SIDContratto = '" & SIDContratto.ToString & "'" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.SIDCopertura = '" & SIDCopertura.ToString & "'" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateAssegnateAMe = QuerySQLConteggioChiamateAssegnateAMe & _
                                                        QuerySQLJoinConFiltriPerAssegnateAMe
                QuerySQLChiamateAssegnateAMe = QuerySQLChiamateAssegnateAMe & _
                                               QuerySQLJoinConFiltriPerAssegnateAMe & _
                                               QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerAssegnateAMe
                ' Coverage title, then the event.
                TitoloMaschera = My.Resources.Resources.Elenco_chiamate_aperte_per_tipo_copertura & _
                                 " " & tnNodoSelezionato.Text

                ' Invoca l'evento che manda le query al chiamante perche gli mandi gli oggetti selezionati
                RaiseEvent RichiestaQueryChiamateAperte250(NomeServer, NomeDataBase, ConnectionTimeOut_internal,
                                                           VersioneDataBase, QuerySQLConteggioChiamateAperte,
                                                           QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLConteggioChiamateAssegnateAMe,
                                                           QuerySQLChiamateAperte, QuerySQLChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLChiamateAssegnateAMe, TitoloMaschera)

            ' Priority node. It is built like the coverage node, with ContrattiTipiPriorità and
            ' SIDPriorità.
            Case TipoNodoAlberoStruttura.MacroStrutturaFiscaleGenClientTipoPriorità
                SIDOrganizzazione = CType(tnNodoSelezionato.Tag.SIDOrganizzazione, Guid)
                SIDContratto = CType(tnNodoSelezionato.Tag.SIDContratto, Guid)
                SIDPriorità = CType(tnNodoSelezionato.Tag.SIDPriorità, Guid)
                ' The call must use the selected priority under the selected contract, and both
                ' the contract row and its priority row must exist. A call with priority P under
                ' contract C1 is not listed for a node of priority P under contract C2.
                QuerySQLJoinConFiltri = " inner join Contratti" & _
                                        "   on (StoricoChiamate.SIDOrganizzazione = Contratti.SIDOrganizzazione" & _
                                        "   and StoricoChiamate.SIDContratto = Contratti.SIDContratto)" & _
                                        " inner join ContrattiTipiPriorità" & _
                                        "   on (StoricoChiamate.SIDOrganizzazione = ContrattiTipiPriorità.SIDOrganizzazione" & _
                                        "   and StoricoChiamate.SIDContratto = ContrattiTipiPriorità.SIDContratto" & _
                                        "   and StoricoChiamate.SIDPriorità = ContrattiTipiPriorità.SIDPriorità)" & _
                                        " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                        "   and StoricoChiamate.SIDContratto = '" & SIDContratto.ToString & "'" & _
                                        "   and StoricoChiamate.SIDPriorità = '" & SIDPriorità.ToString & "'" & _
                                        "   and StoricoChiamate.DataChiusura is null"
                ' The count uses the same priority fragment.
                QuerySQLConteggioChiamateAperte = QuerySQLConteggioChiamateAperte & QuerySQLJoinConFiltri
                QuerySQLChiamateAperte = QuerySQLChiamateAperte & QuerySQLJoinConFiltri & _
                                         QuerySQLJoinConFiltriSecondoCriterioOrdinamento

                ' First-view copy of the priority filter.
                QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe = " inner join Contratti" & _
                                                                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Contratti.SIDOrganizzazione" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto = Contratti.SIDContratto)" & _
                                                                    " inner join ContrattiTipiPriorità" & _
                                                                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = ContrattiTipiPriorità.SIDOrganizzazione" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto = ContrattiTipiPriorità.SIDContratto" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDPriorità = ContrattiTipiPriorità.SIDPriorità)" & _
                                                                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto = '" & SIDContratto.ToString & "'" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDPriorità = '" & SIDPriorità.ToString & "'" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe = QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe & _
                                                                     QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe
                QuerySQLChiamateNonAssegnateEAssegnateAMe = QuerySQLChiamateNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerNonAssegnateEAssegnateAMe

                ' Second-view copy of the priority filter.
                QuerySQLJoinConFiltriPerAssegnateAMe = " inner join Contratti" & _
                                                       "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Contratti.SIDOrganizzazione" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.SIDContratto = Contratti.SIDContratto)" & _
                                                       " inner join ContrattiTipiPriorità" & _
                                                       "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = ContrattiTipiPriorità.SIDOrganizzazione" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.SIDContratto = ContrattiTipiPriorità.SIDContratto" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.SIDPriorità = ContrattiTipiPriorità.SIDPriorità)" & _
                                                       " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.SIDContratto = '" & SIDContratto.ToString & "'" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.SIDPriorità = '" & SIDPriorità.ToString & "'" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateAssegnateAMe = QuerySQLConteggioChiamateAssegnateAMe & _
                                                        QuerySQLJoinConFiltriPerAssegnateAMe
                QuerySQLChiamateAssegnateAMe = QuerySQLChiamateAssegnateAMe & _
                                               QuerySQLJoinConFiltriPerAssegnateAMe & _
                                               QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerAssegnateAMe
                ' Priority title, then the event.
                TitoloMaschera = My.Resources.Resources.Elenco_chiamate_aperte_per_tipo_priorità & _
                                 " " & tnNodoSelezionato.Text

                ' Invoca l'evento che manda le query al chiamante perche gli mandi gli oggetti selezionati
                RaiseEvent RichiestaQueryChiamateAperte250(NomeServer, NomeDataBase, ConnectionTimeOut_internal,
                                                           VersioneDataBase, QuerySQLConteggioChiamateAperte,
                                                           QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLConteggioChiamateAssegnateAMe,
                                                           QuerySQLChiamateAperte, QuerySQLChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLChiamateAssegnateAMe, TitoloMaschera)

            ' Support group node: open calls routed to the selected group, whether or not anyone
            ' in it has been assigned.
            Case TipoNodoAlberoStruttura.MacroStrutturaFiscaleGenHelpDeskGruppoSupporto
                SIDOrganizzazione = CType(tnNodoSelezionato.Tag.SIDOrganizzazione, Guid)
                SIDGruppoSupporto = CType(tnNodoSelezionato.Tag.SIDGruppoSupporto, Guid)
                ' GruppiSupporto is joined on organisation and group, and the where clause tests
                ' the call's own SIDGruppoSupporto. Calls with no group, or a group missing from
                ' GruppiSupporto, are not listed.
                QuerySQLJoinConFiltri = " inner join GruppiSupporto" & _
                                        "   on (StoricoChiamate.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione" & _
                                        "   and StoricoChiamate.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto)" & _
                                        " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                        "   and StoricoChiamate.SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'" & _
                                        "   and StoricoChiamate.DataChiusura is null"
                ' The count uses the same group fragment.
                QuerySQLConteggioChiamateAperte = QuerySQLConteggioChiamateAperte & QuerySQLJoinConFiltri
                QuerySQLChiamateAperte = QuerySQLChiamateAperte & QuerySQLJoinConFiltri & _
                                         QuerySQLJoinConFiltriSecondoCriterioOrdinamento

                ' First-view copy of the group filter.
                QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe = " inner join GruppiSupporto" & _
                                                                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto)" & _
                                                                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe = QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe & _
                                                                     QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe
                QuerySQLChiamateNonAssegnateEAssegnateAMe = QuerySQLChiamateNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerNonAssegnateEAssegnateAMe

                ' Second-view copy of the group filter.
                QuerySQLJoinConFiltriPerAssegnateAMe = " inner join GruppiSupporto" & _
                                                       "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto)" & _
                                                       " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateAssegnateAMe = QuerySQLConteggioChiamateAssegnateAMe & _
                                                        QuerySQLJoinConFiltriPerAssegnateAMe
                QuerySQLChiamateAssegnateAMe = QuerySQLChiamateAssegnateAMe & _
                                               QuerySQLJoinConFiltriPerAssegnateAMe & _
                                               QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerAssegnateAMe
                ' Support group title, then the event.
                TitoloMaschera = My.Resources.Resources.Elenco_chiamate_aperte_per_gruppo_supporto & _
                                 " " & tnNodoSelezionato.Text

                ' Invoca l'evento che manda le query al chiamante perche gli mandi gli oggetti selezionati
                RaiseEvent RichiestaQueryChiamateAperte250(NomeServer, NomeDataBase, ConnectionTimeOut_internal,
                                                           VersioneDataBase, QuerySQLConteggioChiamateAperte,
                                                           QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLConteggioChiamateAssegnateAMe,
                                                           QuerySQLChiamateAperte, QuerySQLChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLChiamateAssegnateAMe, TitoloMaschera)

            ' Operator node. The Tag carries the organisation, the support group the node sits
            ' under, and the operator. The group key is used only if the user picks the per-group
            ' list in the dialog that follows.
            Case TipoNodoAlberoStruttura.MacroStrutturaFiscaleGenHelpDeskOperatore
                SIDOrganizzazione = CType(tnNodoSelezionato.Tag.SIDOrganizzazione, Guid)
                SIDGruppoSupporto = CType(tnNodoSelezionato.Tag.SIDGruppoSupporto, Guid)
                SIDOperatore = CType(tnNodoSelezionato.Tag.SIDOperatore, Guid)

                ' Holds the dialog's answer. It is compared with 0 and with
                ' DialogSelezioneGenericoBottoni.BUTTON_1, and any other non-zero answer gives the
                ' all-groups filter.
                Dim Scelta As DialogSelezioneGenericoBottoni
                ' The dialog is created for this one question and released as soon as its answer
                ' has been read.
                Dim Dialogo As New FormDialogSelezioneGenerico()
                ' Arguments in order: title, question, first button text (the per-group resource),
                ' second button text (the all-groups resource).
                Scelta = Dialogo.ShowDialogConDati(My.Resources.Resources.Selezionare_il_tipo_di_elenco_desiderato, _
                                                   My.Resources.Resources.Vuoi_visualizzare_l_elenco_dei_ticket_per_gruppo_oppure_per_tutti_i_gruppi, _
                                                   My.Resources.Resources.Per_gruppo, _
                                                   My.Resources.Resources.Per_tutti_i_gruppi)
                ' Dispose comes after ShowDialogConDati returns, so it cannot affect the answer
                ' already stored in Scelta.
                Dialogo.Dispose()
                ' Il Dialogo.ShowDialog prende e trasferisce il focus il focus dutto, puo' capitare che si verifichino
                '  problemi di visualizzazione delle form che seguono, allora processa i messaggi ancora da smaltire 
                '  prima di ripartire 
                System.Windows.Forms.Application.DoEvents()


                ' An answer of 0 leaves the method before any SQL is built: no event is raised and
                ' nothing changes on screen.
                If Scelta = 0 Then
                    Exit Sub
                End If

                ' A call reaches the operator through GruppiSupportoOperatori. Its
                ' SIDOperatoreAssegnato must equal a membership's SIDOperatoreNT, and that
                ' membership's SIDOperatore must be the selected operator. Unassigned calls have a
                ' NULL SIDOperatoreAssegnato and never match. The join does not include the
                ' support group. The memberships are made distinct on the columns used here, so an
                ' operator with several membership rows in the organisation still gives each call
                ' once, in the list and in the count, whichever button was chosen.
                QuerySQLJoinConFiltri = " inner join (select distinct SIDOrganizzazione, SIDOperatoreNT, SIDOperatore from GruppiSupportoOperatori) as GruppiSupportoOperatori" & _
                        "   on (StoricoChiamate.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione" & _
                        "   and StoricoChiamate.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)" & _
                        " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Only the BUTTON_1 answer adds the group condition. For example, an operator who
                ' is a member of groups A and B, with the node under A, sees only group A calls
                ' with BUTTON_1 and the calls of both groups with the other button.
                If Scelta = DialogSelezioneGenericoBottoni.BUTTON_1 Then
                    QuerySQLJoinConFiltri = QuerySQLJoinConFiltri & _
                            "   and StoricoChiamate.SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
                End If
                ' Appended after the optional group condition, so the operator and open-call
                ' conditions are present in both answers. The fragment always ends with the
                ' DataChiusura test, whichever button was chosen.
                QuerySQLJoinConFiltri = QuerySQLJoinConFiltri & _
                        "   and GruppiSupportoOperatori.SIDOperatore = '" & SIDOperatore.ToString & "'" & _
                        "   and StoricoChiamate.DataChiusura is null"
                ' The count carries the same operator join, so it matches the rows.
                QuerySQLConteggioChiamateAperte = QuerySQLConteggioChiamateAperte & QuerySQLJoinConFiltri
                ' Filter, then ordering, as in every other branch.
                QuerySQLChiamateAperte = QuerySQLChiamateAperte & QuerySQLJoinConFiltri & _
                                         QuerySQLJoinConFiltriSecondoCriterioOrdinamento

                ' First-view copy, built in the same three steps: join and organisation, optional
                ' group, then operator and open-call conditions.
                QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe = " inner join (select distinct SIDOrganizzazione, SIDOperatoreNT, SIDOperatore from GruppiSupportoOperatori) as GruppiSupportoOperatori" & _
                        "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)" & _
                        " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The same answer check as for StoricoChiamate. The three fragments must all take
                ' the group condition, or none of them, so the three lists cover the same choice.
                If Scelta = DialogSelezioneGenericoBottoni.BUTTON_1 Then
                    QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe = QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe & _
                            "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
                End If
                ' Operator and open-call conditions for the first view.
                QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe = QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe & _
                        "   and GruppiSupportoOperatori.SIDOperatore = '" & SIDOperatore.ToString & "'" & _
                        "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"

                ' The count for the first view receives the finished fragment, including the
                ' optional group condition.
                QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe = QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe & _
                                                                     QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe
                QuerySQLChiamateNonAssegnateEAssegnateAMe = QuerySQLChiamateNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerNonAssegnateEAssegnateAMe

                ' Second-view copy, built in the same three steps.
                QuerySQLJoinConFiltriPerAssegnateAMe = " inner join (select distinct SIDOrganizzazione, SIDOperatoreNT, SIDOperatore from GruppiSupportoOperatori) as GruppiSupportoOperatori" & _
                                                       "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)" & _
                                                       " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Group condition for the second view, under the same answer check.
                If Scelta = DialogSelezioneGenericoBottoni.BUTTON_1 Then
                    QuerySQLJoinConFiltriPerAssegnateAMe = QuerySQLJoinConFiltriPerAssegnateAMe & _
                                                           "   and VWStoricoChiamateAssegnateAMe.SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
                End If
                ' Operator and open-call conditions for the second view.
                QuerySQLJoinConFiltriPerAssegnateAMe = QuerySQLJoinConFiltriPerAssegnateAMe & _
                                                       "   and GruppiSupportoOperatori.SIDOperatore = '" & SIDOperatore.ToString & "'" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateAssegnateAMe = QuerySQLConteggioChiamateAssegnateAMe & _
                                                        QuerySQLJoinConFiltriPerAssegnateAMe
                QuerySQLChiamateAssegnateAMe = QuerySQLChiamateAssegnateAMe & _
                                               QuerySQLJoinConFiltriPerAssegnateAMe & _
                                               QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerAssegnateAMe
                ' Operator title, then the event. The title does not show which button was chosen.
                TitoloMaschera = My.Resources.Resources.Elenco_chiamate_aperte_per_operatore & _
                                 " " & tnNodoSelezionato.Text

                ' Invoca l'evento che manda le query al chiamante perche gli mandi gli oggetti selezionati
                RaiseEvent RichiestaQueryChiamateAperte250(NomeServer, NomeDataBase, ConnectionTimeOut_internal,
                                                           VersioneDataBase, QuerySQLConteggioChiamateAperte,
                                                           QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLConteggioChiamateAssegnateAMe,
                                                           QuerySQLChiamateAperte, QuerySQLChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLChiamateAssegnateAMe, TitoloMaschera)

            ' Fault type node: open calls whose SIDGuasto is the selected fault type in the Tag
            ' organisation.
            Case TipoNodoAlberoStruttura.MacroStrutturaFiscaleRepartoAssistenzaTecGuasto
                SIDOrganizzazione = CType(tnNodoSelezionato.Tag.SIDOrganizzazione, Guid)
                SIDGuasto = CType(tnNodoSelezionato.Tag.SIDGuasto, Guid)
                ' TipiGuasto is joined on organisation and fault type, and the key is tested on
                ' the call's own SIDGuasto. A call with no fault type, or one missing from
                ' TipiGuasto, is excluded.
                QuerySQLJoinConFiltri = " inner join TipiGuasto" & _
                                        "   on (StoricoChiamate.SIDOrganizzazione = TipiGuasto.SIDOrganizzazione" & _
                                        "   and StoricoChiamate.SIDGuasto = TipiGuasto.SIDGuasto)" & _
                                        " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                        "   and StoricoChiamate.SIDGuasto = '" & SIDGuasto.ToString & "'" & _
                                        "   and StoricoChiamate.DataChiusura is null"
                ' The count uses the same fault fragment.
                QuerySQLConteggioChiamateAperte = QuerySQLConteggioChiamateAperte & QuerySQLJoinConFiltri
                QuerySQLChiamateAperte = QuerySQLChiamateAperte & QuerySQLJoinConFiltri & _
                                         QuerySQLJoinConFiltriSecondoCriterioOrdinamento

                ' First-view copy of the fault filter.
                QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe = " inner join TipiGuasto" & _
                                                                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = TipiGuasto.SIDOrganizzazione" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDGuasto = TipiGuasto.SIDGuasto)" & _
                                                                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDGuasto = '" & SIDGuasto.ToString & "'" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe = QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe & _
                                                                     QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe
                QuerySQLChiamateNonAssegnateEAssegnateAMe = QuerySQLChiamateNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerNonAssegnateEAssegnateAMe

                ' Second-view copy of the fault filter.
                QuerySQLJoinConFiltriPerAssegnateAMe = " inner join TipiGuasto" & _
                                                       "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = TipiGuasto.SIDOrganizzazione" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.SIDGuasto = TipiGuasto.SIDGuasto)" & _
                                                       " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.SIDGuasto = '" & SIDGuasto.ToString & "'" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateAssegnateAMe = QuerySQLConteggioChiamateAssegnateAMe & _
                                                        QuerySQLJoinConFiltriPerAssegnateAMe
                QuerySQLChiamateAssegnateAMe = QuerySQLChiamateAssegnateAMe & _
                                               QuerySQLJoinConFiltriPerAssegnateAMe & _
                                               QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerAssegnateAMe
                ' Fault type title, then the event.
                TitoloMaschera = My.Resources.Resources.Elenco_chiamate_aperte_per_tipo_guasto & _
                                 " " & tnNodoSelezionato.Text

                ' Invoca l'evento che manda le query al chiamante perche gli mandi gli oggetti selezionati
                RaiseEvent RichiestaQueryChiamateAperte250(NomeServer, NomeDataBase, ConnectionTimeOut_internal,
                                                           VersioneDataBase, QuerySQLConteggioChiamateAperte,
                                                           QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLConteggioChiamateAssegnateAMe,
                                                           QuerySQLChiamateAperte, QuerySQLChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLChiamateAssegnateAMe, TitoloMaschera)

            Case TipoNodoAlberoStruttura.MacroStrutturaFiscaleRepartoAssistenzaTecComponentiGuasto
                SIDOrganizzazione = CType(tnNodoSelezionato.Tag.SIDOrganizzazione, Guid)
                MsgBox("Da implementare", MsgBoxStyle.Exclamation, My.Resources.Resources.Attenzione)

            Case TipoNodoAlberoStruttura.MacroStrutturaFiscaleRepartoAssistenzaPezziSostituitiRiparaz
                SIDOrganizzazione = CType(tnNodoSelezionato.Tag.SIDOrganizzazione, Guid)
                MsgBox("Da implementare", MsgBoxStyle.Exclamation, My.Resources.Resources.Attenzione)

            Case TipoNodoAlberoStruttura.MacroStrutturaFiscaleRepartoAssistenzaPezziSostituitiGuasto
                SIDOrganizzazione = CType(tnNodoSelezionato.Tag.SIDOrganizzazione, Guid)
                MsgBox("Da implementare", MsgBoxStyle.Exclamation, My.Resources.Resources.Attenzione)

            ' Suspension type node. The call's current SIDSospensione must be the selected type,
            ' so the match depends on the value stored on the call when the query runs.
            Case TipoNodoAlberoStruttura.MacroStrutturaFiscaleRepartoAssistenzaSospensione
                SIDOrganizzazione = CType(tnNodoSelezionato.Tag.SIDOrganizzazione, Guid)
                SIDSospensione = CType(tnNodoSelezionato.Tag.SIDSospensione, Guid)
                ' TipiSospensione is joined on organisation and suspension type. Calls whose
                ' SIDSospensione is NULL fail that inner join and are not listed.
                QuerySQLJoinConFiltri = " inner join TipiSospensione" & _
                                        "   on (StoricoChiamate.SIDOrganizzazione = TipiSospensione.SIDOrganizzazione" & _
                                        "   and StoricoChiamate.SIDSospensione = TipiSospensione.SIDSospensione)" & _
                                        " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                        "   and StoricoChiamate.SIDSospensione = '" & SIDSospensione.ToString & "'" & _
                                        "   and StoricoChiamate.DataChiusura is null"
                ' The count uses the same suspension fragment.
                QuerySQLConteggioChiamateAperte = QuerySQLConteggioChiamateAperte & QuerySQLJoinConFiltri
                QuerySQLChiamateAperte = QuerySQLChiamateAperte & QuerySQLJoinConFiltri & _
                                         QuerySQLJoinConFiltriSecondoCriterioOrdinamento

                ' First-view copy of the suspension filter.
                QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe = " inner join TipiSospensione" & _
                                                                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = TipiSospensione.SIDOrganizzazione" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDSospensione = TipiSospensione.SIDSospensione)" & _
                                                                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDSospensione = '" & SIDSospensione.ToString & "'" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe = QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe & _
                                                                     QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe
                QuerySQLChiamateNonAssegnateEAssegnateAMe = QuerySQLChiamateNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerNonAssegnateEAssegnateAMe

                ' Second-view copy of the suspension filter.
                QuerySQLJoinConFiltriPerAssegnateAMe = " inner join TipiSospensione" & _
                                                       "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = TipiSospensione.SIDOrganizzazione" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.SIDSospensione = TipiSospensione.SIDSospensione)" & _
                                                       " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.SIDSospensione = '" & SIDSospensione.ToString & "'" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateAssegnateAMe = QuerySQLConteggioChiamateAssegnateAMe & _
                                                        QuerySQLJoinConFiltriPerAssegnateAMe
                QuerySQLChiamateAssegnateAMe = QuerySQLChiamateAssegnateAMe & _
                                               QuerySQLJoinConFiltriPerAssegnateAMe & _
                                               QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerAssegnateAMe
                ' Suspension type title, then the event.
                TitoloMaschera = My.Resources.Resources.Elenco_chiamate_aperte_per_tipo_sospensione & _
                                 " " & tnNodoSelezionato.Text

                ' Invoca l'evento che manda le query al chiamante perche gli mandi gli oggetti selezionati
                RaiseEvent RichiestaQueryChiamateAperte250(NomeServer, NomeDataBase, ConnectionTimeOut_internal,
                                                           VersioneDataBase, QuerySQLConteggioChiamateAperte,
                                                           QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLConteggioChiamateAssegnateAMe,
                                                           QuerySQLChiamateAperte, QuerySQLChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLChiamateAssegnateAMe, TitoloMaschera)

            ' Department flag node for the first flag: open calls whose SIDFlag1 is one specific
            ' flag type, not a group of types as in the flag group nodes.
            Case TipoNodoAlberoStruttura.MacroStrutturaFiscaleRepartoAssistenzaFlag1
                SIDOrganizzazione = CType(tnNodoSelezionato.Tag.SIDOrganizzazione, Guid)
                SIDFlag1 = CType(tnNodoSelezionato.Tag.SIDFlag1, Guid)
                ' TipiFlag1 is joined on organisation and flag. The key is tested on
                ' TipiFlag1.SIDFlag1, which the join equates with the call's SIDFlag1. Only calls
                ' of the Tag organisation are included.
                QuerySQLJoinConFiltri = " inner join TipiFlag1" & _
                                        "   on (StoricoChiamate.SIDOrganizzazione = TipiFlag1.SIDOrganizzazione" & _
                                        "   and StoricoChiamate.SIDFlag1 = TipiFlag1.SIDFlag1)" & _
                                        " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                        "   and TipiFlag1.SIDFlag1 = '" & SIDFlag1.ToString & "'" & _
                                        "   and StoricoChiamate.DataChiusura is null"
                ' The count uses the same first-flag fragment.
                QuerySQLConteggioChiamateAperte = QuerySQLConteggioChiamateAperte & QuerySQLJoinConFiltri
                QuerySQLChiamateAperte = QuerySQLChiamateAperte & QuerySQLJoinConFiltri & _
                                         QuerySQLJoinConFiltriSecondoCriterioOrdinamento

                ' First-view copy of the first-flag filter.
                QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe = " inner join TipiFlag1" & _
                                                                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = TipiFlag1.SIDOrganizzazione" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag1 = TipiFlag1.SIDFlag1)" & _
                                                                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                                    "   and TipiFlag1.SIDFlag1 = '" & SIDFlag1.ToString & "'" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe = QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe & _
                                                                     QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe
                QuerySQLChiamateNonAssegnateEAssegnateAMe = QuerySQLChiamateNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerNonAssegnateEAssegnateAMe

                ' Second-view copy of the first-flag filter.
                QuerySQLJoinConFiltriPerAssegnateAMe = " inner join TipiFlag1" & _
                                                       "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = TipiFlag1.SIDOrganizzazione" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.SIDFlag1 = TipiFlag1.SIDFlag1)" & _
                                                       " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                       "   and TipiFlag1.SIDFlag1 = '" & SIDFlag1.ToString & "'" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateAssegnateAMe = QuerySQLConteggioChiamateAssegnateAMe & _
                                                        QuerySQLJoinConFiltriPerAssegnateAMe
                QuerySQLChiamateAssegnateAMe = QuerySQLChiamateAssegnateAMe & _
                                               QuerySQLJoinConFiltriPerAssegnateAMe & _
                                               QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerAssegnateAMe
                ' The title uses the plain flag resource, which the other two flags and the three
                ' hardware flags share.
                TitoloMaschera = My.Resources.Resources.Elenco_chiamate_aperte_per_flag & _
                                 " " & tnNodoSelezionato.Text

                ' Invoca l'evento che manda le query al chiamante perche gli mandi gli oggetti selezionati
                RaiseEvent RichiestaQueryChiamateAperte250(NomeServer, NomeDataBase, ConnectionTimeOut_internal,
                                                           VersioneDataBase, QuerySQLConteggioChiamateAperte,
                                                           QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLConteggioChiamateAssegnateAMe,
                                                           QuerySQLChiamateAperte, QuerySQLChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLChiamateAssegnateAMe, TitoloMaschera)

            Case TipoNodoAlberoStruttura.MacroStrutturaFiscaleRepartoAssistenzaFlag2
                SIDOrganizzazione = CType(tnNodoSelezionato.Tag.SIDOrganizzazione, Guid)
                ' The second flag key from the Tag replaces the first; everything else follows the
                ' first-flag branch.
                SIDFlag2 = CType(tnNodoSelezionato.Tag.SIDFlag2, Guid)
                ' A call matches when its SIDFlag2 equals the Tag key and TipiFlag2 has that flag
                ' for the call's organisation. A call whose second flag is empty never matches.
                QuerySQLJoinConFiltri = " inner join TipiFlag2" & _
                                        "   on (StoricoChiamate.SIDOrganizzazione = TipiFlag2.SIDOrganizzazione" & _
                                        "   and StoricoChiamate.SIDFlag2 = TipiFlag2.SIDFlag2)" & _
                                        " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                        "   and TipiFlag2.SIDFlag2 = '" & SIDFlag2.ToString & "'" & _
                                        "   and StoricoChiamate.DataChiusura is null"
                ' The count uses the same second-flag fragment.
                QuerySQLConteggioChiamateAperte = QuerySQLConteggioChiamateAperte & QuerySQLJoinConFiltri
                QuerySQLChiamateAperte = QuerySQLChiamateAperte & QuerySQLJoinConFiltri & _
                                         QuerySQLJoinConFiltriSecondoCriterioOrdinamento

                ' First-view copy of the second-flag filter.
                QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe = " inner join TipiFlag2" & _
                                                                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = TipiFlag2.SIDOrganizzazione" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag2 = TipiFlag2.SIDFlag2)" & _
                                                                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                                    "   and TipiFlag2.SIDFlag2 = '" & SIDFlag2.ToString & "'" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe = QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe & _
                                                                     QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe
                QuerySQLChiamateNonAssegnateEAssegnateAMe = QuerySQLChiamateNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerNonAssegnateEAssegnateAMe

                ' Second-view copy of the second-flag filter.
                QuerySQLJoinConFiltriPerAssegnateAMe = " inner join TipiFlag2" & _
                                                       "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = TipiFlag2.SIDOrganizzazione" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.SIDFlag2 = TipiFlag2.SIDFlag2)" & _
                                                       " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                       "   and TipiFlag2.SIDFlag2 = '" & SIDFlag2.ToString & "'" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateAssegnateAMe = QuerySQLConteggioChiamateAssegnateAMe & _
                                                        QuerySQLJoinConFiltriPerAssegnateAMe
                QuerySQLChiamateAssegnateAMe = QuerySQLChiamateAssegnateAMe & _
                                               QuerySQLJoinConFiltriPerAssegnateAMe & _
                                               QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerAssegnateAMe
                ' Flag title with the node text, then the event.
                TitoloMaschera = My.Resources.Resources.Elenco_chiamate_aperte_per_flag & _
                                 " " & tnNodoSelezionato.Text

                ' Invoca l'evento che manda le query al chiamante perche gli mandi gli oggetti selezionati
                RaiseEvent RichiestaQueryChiamateAperte250(NomeServer, NomeDataBase, ConnectionTimeOut_internal,
                                                           VersioneDataBase, QuerySQLConteggioChiamateAperte,
                                                           QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLConteggioChiamateAssegnateAMe,
                                                           QuerySQLChiamateAperte, QuerySQLChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLChiamateAssegnateAMe, TitoloMaschera)

            Case TipoNodoAlberoStruttura.MacroStrutturaFiscaleRepartoAssistenzaFlag3
                SIDOrganizzazione = CType(tnNodoSelezionato.Tag.SIDOrganizzazione, Guid)
                ' The third flag key from the Tag, used like the first and second.
                SIDFlag3 = CType(tnNodoSelezionato.Tag.SIDFlag3, Guid)
                ' A call matches when its SIDFlag3 equals the Tag key and TipiFlag3 holds that
                ' flag for the call's organisation. Calls without a third flag are not listed.
                QuerySQLJoinConFiltri = " inner join TipiFlag3" & _
                                        "   on (StoricoChiamate.SIDOrganizzazione = TipiFlag3.SIDOrganizzazione" & _
                                        "   and StoricoChiamate.SIDFlag3 = TipiFlag3.SIDFlag3)" & _
                                        " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                        "   and TipiFlag3.SIDFlag3 = '" & SIDFlag3.ToString & "'" & _
                                        "   and StoricoChiamate.DataChiusura is null"
                ' The count uses the same third-flag fragment.
                QuerySQLConteggioChiamateAperte = QuerySQLConteggioChiamateAperte & QuerySQLJoinConFiltri
                QuerySQLChiamateAperte = QuerySQLChiamateAperte & QuerySQLJoinConFiltri & _
                                         QuerySQLJoinConFiltriSecondoCriterioOrdinamento

                ' First-view copy of the third-flag filter.
                QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe = " inner join TipiFlag3" & _
                                                                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = TipiFlag3.SIDOrganizzazione" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag3 = TipiFlag3.SIDFlag3)" & _
                                                                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                                    "   and TipiFlag3.SIDFlag3 = '" & SIDFlag3.ToString & "'" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe = QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe & _
                                                                     QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe
                QuerySQLChiamateNonAssegnateEAssegnateAMe = QuerySQLChiamateNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerNonAssegnateEAssegnateAMe

                ' Second-view copy of the third-flag filter.
                QuerySQLJoinConFiltriPerAssegnateAMe = " inner join TipiFlag3" & _
                                                       "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = TipiFlag3.SIDOrganizzazione" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.SIDFlag3 = TipiFlag3.SIDFlag3)" & _
                                                       " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                       "   and TipiFlag3.SIDFlag3 = '" & SIDFlag3.ToString & "'" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateAssegnateAMe = QuerySQLConteggioChiamateAssegnateAMe & _
                                                        QuerySQLJoinConFiltriPerAssegnateAMe
                QuerySQLChiamateAssegnateAMe = QuerySQLChiamateAssegnateAMe & _
                                               QuerySQLJoinConFiltriPerAssegnateAMe & _
                                               QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerAssegnateAMe
                ' Flag title with the node text, then the event.
                TitoloMaschera = My.Resources.Resources.Elenco_chiamate_aperte_per_flag & _
                                 " " & tnNodoSelezionato.Text

                ' Invoca l'evento che manda le query al chiamante perche gli mandi gli oggetti selezionati
                RaiseEvent RichiestaQueryChiamateAperte250(NomeServer, NomeDataBase, ConnectionTimeOut_internal,
                                                           VersioneDataBase, QuerySQLConteggioChiamateAperte,
                                                           QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLConteggioChiamateAssegnateAMe,
                                                           QuerySQLChiamateAperte, QuerySQLChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLChiamateAssegnateAMe, TitoloMaschera)

            ' Hardware flag node for the first hardware flag. The flag sits on the Hardware row,
            ' not on the call, so the calls are chosen through the hardware they refer to.
            Case TipoNodoAlberoStruttura.MacroStrutturaFiscaleTecnicaFlag1Hardware
                SIDOrganizzazione = CType(tnNodoSelezionato.Tag.SIDOrganizzazione, Guid)
                SIDFlag1Hardware = CType(tnNodoSelezionato.Tag.SIDFlag1Hardware, Guid)
                ' Hardware, then TipiFlag1Hardware on the hardware's organisation and flag. The
                ' key is tested on Hardware.SIDFlag1Hardware. Hardware with that flag gives all
                ' its open calls. Hardware whose flag is NULL, or whose flag has no
                ' TipiFlag1Hardware row, gives none.
                QuerySQLJoinConFiltri = " inner join Hardware" & _
                                        "   on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                                        "   and StoricoChiamate.SIDHardware = Hardware.SIDHardware)" & _
                                        " inner join TipiFlag1Hardware" & _
                                        "   on (Hardware.SIDOrganizzazione = TipiFlag1Hardware.SIDOrganizzazione" & _
                                        "   and Hardware.SIDFlag1Hardware = TipiFlag1Hardware.SIDFlag1Hardware)" & _
                                        " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                        "   and Hardware.SIDFlag1Hardware = '" & SIDFlag1Hardware.ToString & "'" & _
                                        "   and StoricoChiamate.DataChiusura is null"
                ' The count uses the same hardware flag joins.
                QuerySQLConteggioChiamateAperte = QuerySQLConteggioChiamateAperte & QuerySQLJoinConFiltri
                QuerySQLChiamateAperte = QuerySQLChiamateAperte & QuerySQLJoinConFiltri & _
                                         QuerySQLJoinConFiltriSecondoCriterioOrdinamento

                ' First-view copy of the first hardware flag filter.
                QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe = " inner join Hardware" & _
                                                                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                                                                    " inner join TipiFlag1Hardware" & _
                                                                    "   on (Hardware.SIDOrganizzazione = TipiFlag1Hardware.SIDOrganizzazione" & _
                                                                    "   and Hardware.SIDFlag1Hardware = TipiFlag1Hardware.SIDFlag1Hardware)" & _
                                                                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                                    "   and Hardware.SIDFlag1Hardware = '" & SIDFlag1Hardware.ToString & "'" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe = QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe & _
                                                                     QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe
                QuerySQLChiamateNonAssegnateEAssegnateAMe = QuerySQLChiamateNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerNonAssegnateEAssegnateAMe

                ' Second-view copy of the first hardware flag filter.
                QuerySQLJoinConFiltriPerAssegnateAMe = " inner join Hardware" & _
                                                       "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                                                       " inner join TipiFlag1Hardware" & _
                                                       "   on (Hardware.SIDOrganizzazione = TipiFlag1Hardware.SIDOrganizzazione" & _
                                                       "   and Hardware.SIDFlag1Hardware = TipiFlag1Hardware.SIDFlag1Hardware)" & _
                                                       " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                       "   and Hardware.SIDFlag1Hardware = '" & SIDFlag1Hardware.ToString & "'" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateAssegnateAMe = QuerySQLConteggioChiamateAssegnateAMe & _
                                                        QuerySQLJoinConFiltriPerAssegnateAMe
                QuerySQLChiamateAssegnateAMe = QuerySQLChiamateAssegnateAMe & _
                                               QuerySQLJoinConFiltriPerAssegnateAMe & _
                                               QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerAssegnateAMe
                ' Flag title, then the event.
                TitoloMaschera = My.Resources.Resources.Elenco_chiamate_aperte_per_flag & _
                                 " " & tnNodoSelezionato.Text

                ' Invoca l'evento che manda le query al chiamante perche gli mandi gli oggetti selezionati
                RaiseEvent RichiestaQueryChiamateAperte250(NomeServer, NomeDataBase, ConnectionTimeOut_internal,
                                                           VersioneDataBase, QuerySQLConteggioChiamateAperte,
                                                           QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLConteggioChiamateAssegnateAMe,
                                                           QuerySQLChiamateAperte, QuerySQLChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLChiamateAssegnateAMe, TitoloMaschera)

            ' Second hardware flag node; the same pattern on SIDFlag2Hardware and
            ' TipiFlag2Hardware.
            Case TipoNodoAlberoStruttura.MacroStrutturaFiscaleTecnicaFlag2Hardware
                SIDOrganizzazione = CType(tnNodoSelezionato.Tag.SIDOrganizzazione, Guid)
                SIDFlag2Hardware = CType(tnNodoSelezionato.Tag.SIDFlag2Hardware, Guid)
                ' The hardware row must carry the Tag's second flag, and that flag must exist in
                ' TipiFlag2Hardware for the hardware's organisation. For example, three open calls
                ' on two pieces of flagged hardware give a count of 3.
                QuerySQLJoinConFiltri = " inner join Hardware" & _
                                        "   on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                                        "   and StoricoChiamate.SIDHardware = Hardware.SIDHardware)" & _
                                        " inner join TipiFlag2Hardware" & _
                                        "   on (Hardware.SIDOrganizzazione = TipiFlag2Hardware.SIDOrganizzazione" & _
                                        "   and Hardware.SIDFlag2Hardware = TipiFlag2Hardware.SIDFlag2Hardware)" & _
                                        " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                        "   and Hardware.SIDFlag2Hardware = '" & SIDFlag2Hardware.ToString & "'" & _
                                        "   and StoricoChiamate.DataChiusura is null"
                ' The count uses the same second hardware flag fragment.
                QuerySQLConteggioChiamateAperte = QuerySQLConteggioChiamateAperte & QuerySQLJoinConFiltri
                QuerySQLChiamateAperte = QuerySQLChiamateAperte & QuerySQLJoinConFiltri & _
                                         QuerySQLJoinConFiltriSecondoCriterioOrdinamento

                ' First-view copy of the second hardware flag filter.
                QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe = " inner join Hardware" & _
                                                                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                                                                    " inner join TipiFlag2Hardware" & _
                                                                    "   on (Hardware.SIDOrganizzazione = TipiFlag2Hardware.SIDOrganizzazione" & _
                                                                    "   and Hardware.SIDFlag2Hardware = TipiFlag2Hardware.SIDFlag2Hardware)" & _
                                                                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                                    "   and Hardware.SIDFlag2Hardware = '" & SIDFlag2Hardware.ToString & "'" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe = QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe & _
                                                                     QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe
                QuerySQLChiamateNonAssegnateEAssegnateAMe = QuerySQLChiamateNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerNonAssegnateEAssegnateAMe

                ' Second-view copy of the second hardware flag filter.
                QuerySQLJoinConFiltriPerAssegnateAMe = " inner join Hardware" & _
                                                       "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                                                       " inner join TipiFlag2Hardware" & _
                                                       "   on (Hardware.SIDOrganizzazione = TipiFlag2Hardware.SIDOrganizzazione" & _
                                                       "   and Hardware.SIDFlag2Hardware = TipiFlag2Hardware.SIDFlag2Hardware)" & _
                                                       " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                       "   and Hardware.SIDFlag2Hardware = '" & SIDFlag2Hardware.ToString & "'" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateAssegnateAMe = QuerySQLConteggioChiamateAssegnateAMe & _
                                                        QuerySQLJoinConFiltriPerAssegnateAMe
                QuerySQLChiamateAssegnateAMe = QuerySQLChiamateAssegnateAMe & _
                                               QuerySQLJoinConFiltriPerAssegnateAMe & _
                                               QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerAssegnateAMe
                ' Flag title, then the event.
                TitoloMaschera = My.Resources.Resources.Elenco_chiamate_aperte_per_flag & _
                                 " " & tnNodoSelezionato.Text

                ' Invoca l'evento che manda le query al chiamante perche gli mandi gli oggetti selezionati
                RaiseEvent RichiestaQueryChiamateAperte250(NomeServer, NomeDataBase, ConnectionTimeOut_internal,
                                                           VersioneDataBase, QuerySQLConteggioChiamateAperte,
                                                           QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLConteggioChiamateAssegnateAMe,
                                                           QuerySQLChiamateAperte, QuerySQLChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLChiamateAssegnateAMe, TitoloMaschera)

            ' Third hardware flag node; the same pattern on SIDFlag3Hardware and
            ' TipiFlag3Hardware.
            Case TipoNodoAlberoStruttura.MacroStrutturaFiscaleTecnicaFlag3Hardware
                SIDOrganizzazione = CType(tnNodoSelezionato.Tag.SIDOrganizzazione, Guid)
                SIDFlag3Hardware = CType(tnNodoSelezionato.Tag.SIDFlag3Hardware, Guid)
                ' Hardware must carry the Tag's third flag, and the flag row must exist for the
                ' hardware's organisation. The call's own flags play no part here.
                QuerySQLJoinConFiltri = " inner join Hardware" & _
                                        "   on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                                        "   and StoricoChiamate.SIDHardware = Hardware.SIDHardware)" & _
                                        " inner join TipiFlag3Hardware" & _
                                        "   on (Hardware.SIDOrganizzazione = TipiFlag3Hardware.SIDOrganizzazione" & _
                                        "   and Hardware.SIDFlag3Hardware = TipiFlag3Hardware.SIDFlag3Hardware)" & _
                                        " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                        "   and Hardware.SIDFlag3Hardware = '" & SIDFlag3Hardware.ToString & "'" & _
                                        "   and StoricoChiamate.DataChiusura is null"
                ' The count uses the same third hardware flag fragment.
                QuerySQLConteggioChiamateAperte = QuerySQLConteggioChiamateAperte & QuerySQLJoinConFiltri
                QuerySQLChiamateAperte = QuerySQLChiamateAperte & QuerySQLJoinConFiltri & _
                                         QuerySQLJoinConFiltriSecondoCriterioOrdinamento

                ' First-view copy of the third hardware flag filter.
                QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe = " inner join Hardware" & _
                                                                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                                                                    " inner join TipiFlag3Hardware" & _
                                                                    "   on (Hardware.SIDOrganizzazione = TipiFlag3Hardware.SIDOrganizzazione" & _
                                                                    "   and Hardware.SIDFlag3Hardware = TipiFlag3Hardware.SIDFlag3Hardware)" & _
                                                                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                                    "   and Hardware.SIDFlag3Hardware = '" & SIDFlag3Hardware.ToString & "'" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe = QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe & _
                                                                     QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe
                QuerySQLChiamateNonAssegnateEAssegnateAMe = QuerySQLChiamateNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerNonAssegnateEAssegnateAMe

                ' Second-view copy of the third hardware flag filter.
                QuerySQLJoinConFiltriPerAssegnateAMe = " inner join Hardware" & _
                                                       "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                                                       " inner join TipiFlag3Hardware" & _
                                                       "   on (Hardware.SIDOrganizzazione = TipiFlag3Hardware.SIDOrganizzazione" & _
                                                       "   and Hardware.SIDFlag3Hardware = TipiFlag3Hardware.SIDFlag3Hardware)" & _
                                                       " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                       "   and Hardware.SIDFlag3Hardware = '" & SIDFlag3Hardware.ToString & "'" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"

                QuerySQLConteggioChiamateAssegnateAMe = QuerySQLConteggioChiamateAssegnateAMe & _
                                                        QuerySQLJoinConFiltriPerAssegnateAMe
                QuerySQLChiamateAssegnateAMe = QuerySQLChiamateAssegnateAMe & _
                                               QuerySQLJoinConFiltriPerAssegnateAMe & _
                                               QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerAssegnateAMe
                ' Flag title, then the event.
                TitoloMaschera = My.Resources.Resources.Elenco_chiamate_aperte_per_flag & _
                                 " " & tnNodoSelezionato.Text

                ' Invoca l'evento che manda le query al chiamante perche gli mandi gli oggetti selezionati
                RaiseEvent RichiestaQueryChiamateAperte250(NomeServer, NomeDataBase, ConnectionTimeOut_internal,
                                                           VersioneDataBase, QuerySQLConteggioChiamateAperte,
                                                           QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLConteggioChiamateAssegnateAMe,
                                                           QuerySQLChiamateAperte, QuerySQLChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLChiamateAssegnateAMe, TitoloMaschera)

            ' Accessory service node: open calls linked to the selected service through
            ' StoricoChiamateServiziAccessori. This is the only branch that rebuilds the base list
            ' statements before filtering.
            Case TipoNodoAlberoStruttura.MacroStrutturaFiscaleGenTerritorialeServizioAccessorio
                SIDOrganizzazione = CType(tnNodoSelezionato.Tag.SIDOrganizzazione, Guid)
                SIDServizioAccessorio = CType(tnNodoSelezionato.Tag.SIDServizioAccessorio, Guid)
                ' The base list is replaced by a SELECT DISTINCT, so one call linked to the
                ' service by several rows appears once. Organizzazioni.DescrizioneOrganizzazione
                ' is added as the last column because, with DISTINCT, SQL Server requires every
                ' order by expression to appear in the select list, and the ordering fragment
                ' sorts on it. This list therefore has one more column than the lists of the other
                ' branches.
                QuerySQLChiamateAperte = "Select distinct StoricoChiamate.SIDOrganizzazione, StoricoChiamate.AnnoRiferimento," & _
                                         " StoricoChiamate.NumeroChiamata, StoricoChiamate.SIDHardware," & _
                                         " StoricoChiamate.NomeContatto, StoricoChiamate.TelefonoContatto," & _
                                         " StoricoChiamate.EMailContatto," & _
                                         " StoricoChiamate.SIDContratto, StoricoChiamate.SIDPriorità, StoricoChiamate.SIDCopertura," & _
                                         " StoricoChiamate.DataApertura," & _
                                         " suser_sname(StoricoChiamate.SIDOperatoreApertura) as LoginOperatoreApertura," & _
                                         " StoricoChiamate.SIDGuasto, StoricoChiamate.NoteGuasto," & _
                                         " StoricoChiamate.SIDGruppoSupporto, StoricoChiamate.DataAssegnazione," & _
                                         " suser_sname(StoricoChiamate.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione," & _
                                         " suser_sname(StoricoChiamate.SIDOperatoreAssegnato) as LoginOperatoreAssegnato," & _
                                         " StoricoChiamate.DataSospensione," & _
                                         " suser_sname(StoricoChiamate.SIDOperatoreSospensione) as LoginOperatoreSospensione," & _
                                         " StoricoChiamate.SIDSospensione, StoricoChiamate.NoteSospensione, StoricoChiamate.DataChiusura," & _
                                         " suser_sname(StoricoChiamate.SIDOperatoreChiusura) as LoginOperatoreChiusura," & _
                                         " StoricoChiamate.SIDRiparazione," & _
                                         " StoricoChiamate.NoteRiparazione, StoricoChiamate.SIDFlag1, StoricoChiamate.NoteFlag1," & _
                                         " StoricoChiamate.SIDFlag2, StoricoChiamate.NoteFlag2," & _
                                         " StoricoChiamate.SIDFlag3, StoricoChiamate.NoteFlag3," & _
                                         " suser_sname(StoricoChiamate.SIDOperatoreModifica) as LoginOperatoreModifica," & _
                                         " StoricoChiamate.DataModifica," & _
                                         " dbo.FNDateResponseLimit(StoricoChiamate.SIDOrganizzazione," & _
                                         "   StoricoChiamate.AnnoRiferimento," & _
                                         "   StoricoChiamate.NumeroChiamata," & _
                                         "   StoricoChiamate.SIDContratto," & _
                                         "   StoricoChiamate.SIDCopertura," & _
                                         "   StoricoChiamate.SIDPriorità," & _
                                         "   StoricoChiamate.SIDHardware," & _
                                         "   StoricoChiamate.DataApertura) as DataResponseLimite," & _
                                         " dbo.FNDateFixLimit(StoricoChiamate.SIDOrganizzazione," & _
                                         "   StoricoChiamate.AnnoRiferimento," & _
                                         "   StoricoChiamate.NumeroChiamata," & _
                                         "   StoricoChiamate.SIDContratto," & _
                                         "   StoricoChiamate.SIDCopertura," & _
                                         "   StoricoChiamate.SIDPriorità," & _
                                         "   StoricoChiamate.SIDHardware," & _
                                         "   StoricoChiamate.DataApertura) as DataFixLimite," & _
                                         "  dbo.FNSuspensionTotalTime(StoricoChiamate.SIDOrganizzazione," & _
                                         "  StoricoChiamate.AnnoRiferimento," & _
                                         "  StoricoChiamate.NumeroChiamata) as MinutiSospensioneTotali," & _
                                         " Organizzazioni.DescrizioneOrganizzazione" & _
                                         " from StoricoChiamate" & _
                                         " inner join Organizzazioni" & _
                                         "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' StoricoChiamateServiziAccessori is joined on the call's full key: organisation,
                ' year and number. The where clause selects the service key from the Tag. Calls
                ' with no link to that service drop out.
                QuerySQLJoinConFiltri = " inner join StoricoChiamateServiziAccessori" & _
                                        "   on (StoricoChiamate.SIDOrganizzazione = StoricoChiamateServiziAccessori.SIDOrganizzazione" & _
                                        "   and StoricoChiamate.AnnoRiferimento = StoricoChiamateServiziAccessori.AnnoRiferimento" & _
                                        "   and StoricoChiamate.NumeroChiamata = StoricoChiamateServiziAccessori.NumeroChiamata)" & _
                                        " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                        "   and StoricoChiamateServiziAccessori.SIDServizioAccessorio = '" & SIDServizioAccessorio.ToString & "'" & _
                                        "   and StoricoChiamate.DataChiusura is null"
                ' The count gets the same join but no DISTINCT, so it counts link rows rather than
                ' calls. A call linked twice to the service gives one list row but adds 2 to the
                ' count.
                QuerySQLConteggioChiamateAperte = QuerySQLConteggioChiamateAperte & QuerySQLJoinConFiltri
                ' The ordering is appended after the filter. It is valid on the DISTINCT statement
                ' only because DescrizioneOrganizzazione sits in the column list, along with the
                ' year and number.
                QuerySQLChiamateAperte = QuerySQLChiamateAperte & QuerySQLJoinConFiltri & _
                                         QuerySQLJoinConFiltriSecondoCriterioOrdinamento

                ' First-view base list, rebuilt with DISTINCT and the extra
                ' DescrizioneOrganizzazione column for the same reason.
                QuerySQLChiamateNonAssegnateEAssegnateAMe = "Select distinct VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione," & _
                                                            " VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento," & _
                                                            " VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata," & _
                                                            " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware," & _
                                                            " VWStoricoChiamateNonAssegnateEAssegnateAMe.NomeContatto," & _
                                                            " VWStoricoChiamateNonAssegnateEAssegnateAMe.TelefonoContatto," & _
                                                            " VWStoricoChiamateNonAssegnateEAssegnateAMe.EMailContatto," & _
                                                            " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto," & _
                                                            " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDPriorità," & _
                                                            " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDCopertura," & _
                                                            " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataApertura," & _
                                                            " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreApertura) as LoginOperatoreApertura," & _
                                                            " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDGuasto," & _
                                                            " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteGuasto," & _
                                                            " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDGruppoSupporto," & _
                                                            " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataAssegnazione," & _
                                                            " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione," & _
                                                            " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreAssegnato) as LoginOperatoreAssegnato," & _
                                                            " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataSospensione," & _
                                                            " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreSospensione) as LoginOperatoreSospensione," & _
                                                            " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDSospensione," & _
                                                            " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteSospensione," & _
                                                            " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura," & _
                                                            " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreChiusura) as LoginOperatoreChiusura," & _
                                                            " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDRiparazione," & _
                                                            " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteRiparazione," & _
                                                            " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag1," & _
                                                            " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteFlag1," & _
                                                            " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag2," & _
                                                            " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteFlag2," & _
                                                            " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag3," & _
                                                            " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteFlag3," & _
                                                            " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreModifica) as LoginOperatoreModifica," & _
                                                            " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataModifica," & _
                                                            " dbo.FNDateResponseLimit(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione," & _
                                                            "   VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento," & _
                                                            "   VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata," & _
                                                            "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto," & _
                                                            "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDCopertura," & _
                                                            "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDPriorità," & _
                                                            "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware," & _
                                                            "   VWStoricoChiamateNonAssegnateEAssegnateAMe.DataApertura) as DataResponseLimite," & _
                                                            " dbo.FNDateFixLimit(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione," & _
                                                            "   VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento," & _
                                                            "   VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata," & _
                                                            "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto," & _
                                                            "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDCopertura," & _
                                                            "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDPriorità," & _
                                                            "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware," & _
                                                            "   VWStoricoChiamateNonAssegnateEAssegnateAMe.DataApertura) as DataFixLimite," & _
                                                            "  dbo.FNSuspensionTotalTime(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione," & _
                                                            "  VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento," & _
                                                            "  VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata) as MinutiSospensioneTotali," & _
                                                            " Organizzazioni.DescrizioneOrganizzazione" & _
                                                            " from VWStoricoChiamateNonAssegnateEAssegnateAMe" & _
                                                            " inner join Organizzazioni" & _
                                                            "   on VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' First-view link join on organisation, year and number, with the service and
                ' open-call conditions.
                QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe = " inner join StoricoChiamateServiziAccessori" & _
                                                                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = StoricoChiamateServiziAccessori.SIDOrganizzazione" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento = StoricoChiamateServiziAccessori.AnnoRiferimento" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata = StoricoChiamateServiziAccessori.NumeroChiamata)" & _
                                                                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                                    "   and StoricoChiamateServiziAccessori.SIDServizioAccessorio = '" & SIDServizioAccessorio.ToString & "'" & _
                                                                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"

                ' As with StoricoChiamate, this count counts link rows, not distinct calls.
                QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe = QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe & _
                                                                     QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe
                QuerySQLChiamateNonAssegnateEAssegnateAMe = QuerySQLChiamateNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriPerNonAssegnateEAssegnateAMe & _
                                                            QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerNonAssegnateEAssegnateAMe

                ' Second-view base list, rebuilt with DISTINCT and DescrizioneOrganizzazione.
                QuerySQLChiamateAssegnateAMe = "Select distinct VWStoricoChiamateAssegnateAMe.SIDOrganizzazione," & _
                                               " VWStoricoChiamateAssegnateAMe.AnnoRiferimento," & _
                                               " VWStoricoChiamateAssegnateAMe.NumeroChiamata," & _
                                               " VWStoricoChiamateAssegnateAMe.SIDHardware," & _
                                               " VWStoricoChiamateAssegnateAMe.NomeContatto," & _
                                               " VWStoricoChiamateAssegnateAMe.TelefonoContatto," & _
                                               " VWStoricoChiamateAssegnateAMe.EMailContatto," & _
                                               " VWStoricoChiamateAssegnateAMe.SIDContratto," & _
                                               " VWStoricoChiamateAssegnateAMe.SIDPriorità," & _
                                               " VWStoricoChiamateAssegnateAMe.SIDCopertura," & _
                                               " VWStoricoChiamateAssegnateAMe.DataApertura," & _
                                               " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreApertura) as LoginOperatoreApertura," & _
                                               " VWStoricoChiamateAssegnateAMe.SIDGuasto," & _
                                               " VWStoricoChiamateAssegnateAMe.NoteGuasto," & _
                                               " VWStoricoChiamateAssegnateAMe.SIDGruppoSupporto," & _
                                               " VWStoricoChiamateAssegnateAMe.DataAssegnazione," & _
                                               " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione," & _
                                               " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnato) as LoginOperatoreAssegnato," & _
                                               " VWStoricoChiamateAssegnateAMe.DataSospensione," & _
                                               " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreSospensione) as LoginOperatoreSospensione," & _
                                               " VWStoricoChiamateAssegnateAMe.SIDSospensione," & _
                                               " VWStoricoChiamateAssegnateAMe.NoteSospensione," & _
                                               " VWStoricoChiamateAssegnateAMe.DataChiusura," & _
                                               " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreChiusura) as LoginOperatoreChiusura," & _
                                               " VWStoricoChiamateAssegnateAMe.SIDRiparazione," & _
                                               " VWStoricoChiamateAssegnateAMe.NoteRiparazione," & _
                                               " VWStoricoChiamateAssegnateAMe.SIDFlag1," & _
                                               " VWStoricoChiamateAssegnateAMe.NoteFlag1," & _
                                               " VWStoricoChiamateAssegnateAMe.SIDFlag2," & _
                                               " VWStoricoChiamateAssegnateAMe.NoteFlag2," & _
                                               " VWStoricoChiamateAssegnateAMe.SIDFlag3," & _
                                               " VWStoricoChiamateAssegnateAMe.NoteFlag3," & _
                                               " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreModifica) as LoginOperatoreModifica," & _
                                               " VWStoricoChiamateAssegnateAMe.DataModifica," & _
                                               " dbo.FNDateResponseLimit(VWStoricoChiamateAssegnateAMe.SIDOrganizzazione," & _
                                               "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," & _
                                               "   VWStoricoChiamateAssegnateAMe.NumeroChiamata," & _
                                               "   VWStoricoChiamateAssegnateAMe.SIDContratto," & _
                                               "   VWStoricoChiamateAssegnateAMe.SIDCopertura," & _
                                               "   VWStoricoChiamateAssegnateAMe.SIDPriorità," & _
                                               "   VWStoricoChiamateAssegnateAMe.SIDHardware," & _
                                               "   VWStoricoChiamateAssegnateAMe.DataApertura) as DataResponseLimite," & _
                                               " dbo.FNDateFixLimit(VWStoricoChiamateAssegnateAMe.SIDOrganizzazione," & _
                                               "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," & _
                                               "   VWStoricoChiamateAssegnateAMe.NumeroChiamata," & _
                                               "   VWStoricoChiamateAssegnateAMe.SIDContratto," & _
                                               "   VWStoricoChiamateAssegnateAMe.SIDCopertura," & _
                                               "   VWStoricoChiamateAssegnateAMe.SIDPriorità," & _
                                               "   VWStoricoChiamateAssegnateAMe.SIDHardware," & _
                                               "   VWStoricoChiamateAssegnateAMe.DataApertura) as DataFixLimite," & _
                                               "  dbo.FNSuspensionTotalTime(VWStoricoChiamateAssegnateAMe.SIDOrganizzazione," & _
                                               "  VWStoricoChiamateAssegnateAMe.AnnoRiferimento," & _
                                               "  VWStoricoChiamateAssegnateAMe.NumeroChiamata) as MinutiSospensioneTotali," & _
                                               " Organizzazioni.DescrizioneOrganizzazione" & _
                                               " from VWStoricoChiamateAssegnateAMe" & _
                                               " inner join Organizzazioni" & _
                                               "   on VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' Second-view link join and conditions.
                QuerySQLJoinConFiltriPerAssegnateAMe = " inner join StoricoChiamateServiziAccessori" & _
                                                       "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = StoricoChiamateServiziAccessori.SIDOrganizzazione" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.AnnoRiferimento = StoricoChiamateServiziAccessori.AnnoRiferimento" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.NumeroChiamata = StoricoChiamateServiziAccessori.NumeroChiamata)" & _
                                                       " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                       "   and StoricoChiamateServiziAccessori.SIDServizioAccessorio = '" & SIDServizioAccessorio.ToString & "'" & _
                                                       "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"

                ' This count also counts link rows.
                QuerySQLConteggioChiamateAssegnateAMe = QuerySQLConteggioChiamateAssegnateAMe & _
                                                        QuerySQLJoinConFiltriPerAssegnateAMe
                QuerySQLChiamateAssegnateAMe = QuerySQLChiamateAssegnateAMe & _
                                               QuerySQLJoinConFiltriPerAssegnateAMe & _
                                               QuerySQLJoinConFiltriSecondoCriterioOrdinamentoPerAssegnateAMe
                ' Accessory service title, then the event, whose three lists carry the extra
                ' DescrizioneOrganizzazione column.
                TitoloMaschera = My.Resources.Resources.Elenco_chiamate_aperte_per_servizio_accessorio & _
                                 " " & tnNodoSelezionato.Text

                ' Invoca l'evento che manda le query al chiamante perche gli mandi gli oggetti selezionati
                RaiseEvent RichiestaQueryChiamateAperte250(NomeServer, NomeDataBase, ConnectionTimeOut_internal,
                                                           VersioneDataBase, QuerySQLConteggioChiamateAperte,
                                                           QuerySQLConteggioChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLConteggioChiamateAssegnateAMe,
                                                           QuerySQLChiamateAperte, QuerySQLChiamateNonAssegnateEAssegnateAMe,
                                                           QuerySQLChiamateAssegnateAMe, TitoloMaschera)

            Case TipoNodoAlberoStruttura.MacroStrutturaFiscaleGenTerritorialeIntervento
            Case TipoNodoAlberoStruttura.MacroStrutturaFiscaleGenTerritorialeTIntervento
            Case TipoNodoAlberoStruttura.MacroStrutturaFiscaleGenTerritorialeFTIntervento
            Case TipoNodoAlberoStruttura.MacroStrutturaGenSpecificaAltriCriteri
            Case TipoNodoAlberoStruttura.MacroStrutturaGenSpecificaUtilityScripts

            Case Else

        End Select

    End Sub
End Class
