' Builds two SQL statements, a count and a list, for the workstations (Postazioni rows) with one
' Contenitore value under the node selected in Albero. It does not run them: it hands them out
' through the RichiestaQueryPostazioni250 event. The steps run in a fixed order. It reads server,
' database, organization and version from the node's Tag, then asks the user for the Contenitore
' value through FormScegliTipoPostazione301. It assembles the column list, picks the WHERE filter
' from the node kind, and raises the event with both statements, a caption and
' ConnectionTimeOut_internal. Both statements share the same FROM, JOIN and WHERE text, so the
' count matches the rows the list returns.
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni

Imports LanleRix.DBM
Imports LanleRix.ModuliStampa

Partial Public Class Asset
    Inherits UserControl

#Region " Enumerazione delle postazioni di un tipo specifico "

    ''' <summary>
    ''' Requires Albero to have a selected node whose Tag exposes every member read below. Tag is
    ''' used late-bound, so a Tag lacking a member fails at run time on first access, not at compile
    ''' time. Each handled Select Case branch raises RichiestaQueryPostazioni250 once. The cancel
    ''' path, the empty branch and Case Else raise nothing. With no handler attached, RaiseEvent
    ''' does nothing and the built text is simply discarded.
    ''' </summary>
    Private Sub EnumeraPostazioniDiTipoSpecifico301()
        ' ----------------------------------------------------------------
        ' Imposta la lista delle query per ottenere le postazioni di un
        ' tipo specifico contenute nel nodo selezionato.
        ' ----------------------------------------------------------------
        Dim paramNomeServer As String = ""
        Dim paramNomeDataBase As String = ""
        ' GUID_NULLO is only a starting value. Every path that reaches RaiseEvent first overwrites
        ' it from the node's Tag, so the null value never ends up in a WHERE clause.
        Dim paramSIDOrganizzazione As Guid = GUID_NULLO
        ' Holds the integer returned by the type dialog. It is both the cancel signal (-1) and,
        ' otherwise, the literal compared with Postazioni.Contenitore.
        Dim paramTipoOperazione As Integer = 0
        ' strSelect and strSelectCount grow by concatenation. First comes the column list or the
        ' count clause, then the shared FROM, JOIN and WHERE pieces, and, for the list only, the
        ' ORDER BY.
        Dim strSelect As String = ""
        Dim strSelectCount As String = ""
        Dim strFrom As String = ""
        ' Each branch starts strWhere fresh with " where", so no filter text from one node kind
        ' can leak into another.
        Dim strWhere As String = ""
        Dim strOrderBy As String = ""
        Dim strJoin As String = ""
        ' Starts with " and", so it is only valid after a WHERE clause. Every branch appends it
        ' after its own " where ..." opening term.
        Dim strCondizioneContenitore As String = ""
        ' Shown to the listener together with the queries; each branch builds it from its own
        ' resource string.
        Dim strCaption As String = ""

        ' Ricerca le informazioni sul nodo di base dal quale ricercare le 
        ' postazioni contenute.
        Dim nodoCorrente As TreeNode = Me.Albero.SelectedNode

        ' Recupera il numero di versione del database
        Dim VersioneDataBase As Version = nodoCorrente.Tag.VersioneDataBase
        ' The node kind drives the Select Case below. CType converts the late-bound Tag value to
        ' the enum; a kind not named in any Case falls into Case Else.
        Dim TipoNodo As TipoNodoAlberoStruttura = CType(nodoCorrente.Tag.TipoNodo, TipoNodoAlberoStruttura)

        ' Server and database names never appear in the SQL text. They travel with the event so
        ' the listener knows where to run the statements.
        paramNomeServer = nodoCorrente.Tag.NomeServer
        paramNomeDataBase = nodoCorrente.Tag.NomeDataBase
        ' Every branch restricts Postazioni.SIDOrganizzazione to this value. Even branches that
        ' filter by area, site, cost centre or contract therefore never return another
        ' organization's rows.
        paramSIDOrganizzazione = nodoCorrente.Tag.SIDOrganizzazione

        ' Imposta la SELECT di conteggio.
        strSelectCount = "Select count(*) as NumeroRecord"
        ' Shared by the count and the list statement. The two differ only in what comes before
        ' FROM and in the ORDER BY appended to the list.
        strFrom = " from Postazioni"

        ' Richiede il tipo di postazioni da elencare.
        Dim formElencoTipoPostazioni As New FormScegliTipoPostazione301()
        ' The dialog is shown before the node kind is examined, so it appears even for node kinds
        ' that later produce no query. Its integer result becomes the Contenitore filter.
        paramTipoOperazione = formElencoTipoPostazioni.ShowDialogConDati()
        ' The chosen value is already copied into paramTipoOperazione, so the form is released at
        ' once and nothing reads it afterwards.
        formElencoTipoPostazioni.Dispose()

        ' -1 is treated as no choice: the method returns before any SQL is built or any event is
        ' raised. Any other integer, including 0, is used as a filter value.
        If paramTipoOperazione = -1 Then Exit Sub

        ' Imposta la SELECT di ricerca.
        strSelect = "Select Postazioni.SIDOrganizzazione, Postazioni.SIDArea, Postazioni.SIDSito, Postazioni.SIDBuilding,"
        ' Column order here fixes the column order of the result set, so inserting or removing a
        ' column shifts every later position for any consumer that reads by index.
        strSelect &= " Postazioni.SIDPiano, Postazioni.SIDRoom, Postazioni.SIDPostazione, Postazioni.Contenitore, Postazioni.DescrizionePostazione,"
        ' suser_sname converts the stored security identifier of the last modifier into a login
        ' name. The expression has no alias, so the result column comes back unnamed.
        strSelect &= " suser_sname(Postazioni.SIDOperatoreModifica),"
        ' The same unaliased conversion is applied to the associated domain user, between
        ' DataModifica and EMail.
        strSelect &= " Postazioni.DataModifica, suser_sname(Postazioni.SIDUtenteDominioAssociato), Postazioni.EMail,"
        strSelect &= " Postazioni.Telefono, Postazioni.Telefono2, Postazioni.TelefonoMobile, Postazioni.TelefonoFax, Postazioni.TelefonoAbitazione,"
        ' Up to this point the list has 20 columns. When VersioneDataBase is at least 3.0.2, nine
        ' more are appended, for 29 in total. A listener must therefore be ready for either width.
        strSelect &= " Postazioni.TelefonoAbitazione2, Postazioni.NotePostazione"
        ' 3.0.2 and 3.0.3 (EnumeraPostazioniDiTipoSpecifico302): FormElencoPostazioniEreditato302 also
        ' reads the cost centres and the workstation flags, after the notes.
        If VersioneDataBase >= New Version(3, 0, 2) Then strSelect &= ", Postazioni.SIDCentroCosto, Postazioni.SIDCentroSubCosto, Postazioni.SIDCentroSubSubCosto, Postazioni.SIDFlag1Postazione, Postazioni.NoteFlag1Postazione, Postazioni.SIDFlag2Postazione, Postazioni.NoteFlag2Postazione, Postazioni.SIDFlag3Postazione, Postazioni.NoteFlag3Postazione"

        ' Impone la condizione sul tipo di postazione scelto.
        strCondizioneContenitore = " and Postazioni.Contenitore = " & paramTipoOperazione.ToString

        ' Every handled case has the same shape: an inner join to Organizzazioni, then a WHERE
        ' with the organization, case-specific terms and the Contenitore term, then an ORDER BY on
        ' organization description and workstation description. Only the WHERE terms and the
        ' caption resource differ between cases.
        Select Case TipoNodo
            ' These node kinds have no workstation list. The branch is empty, no event is raised,
            ' and the Contenitore value the user just picked is discarded.
            Case TipoNodoAlberoStruttura.Server, TipoNodoAlberoStruttura.Database, _
                 TipoNodoAlberoStruttura.PiattaForma, TipoNodoAlberoStruttura.Modello, _
                 TipoNodoAlberoStruttura.Apparecchiatura, TipoNodoAlberoStruttura.ElencoFlag1, _
                 TipoNodoAlberoStruttura.ElencoFlag2, TipoNodoAlberoStruttura.ElencoFlag3, _
                 TipoNodoAlberoStruttura.ElencoCoperture, TipoNodoAlberoStruttura.ElencoTipiGruppoSupporto, TipoNodoAlberoStruttura.ServerAggiornabile, TipoNodoAlberoStruttura.ServerLegacy
                ' Nessun elenco previsto per questi tipi di nodo.

            Case TipoNodoAlberoStruttura.Organizzazione, TipoNodoAlberoStruttura.Organizzazione250
                ' -----------------------------------------------------------------------
                ' Organizzazione. Tutte le postazioni, escluse quelle di carico e scarico.
                ' -----------------------------------------------------------------------
                ' Impone le condizioni.
                strJoin = " inner join Organizzazioni"
                ' The join is inner, so a workstation whose SIDOrganizzazione has no matching
                ' Organizzazioni row drops out of both the count and the list. The join is also
                ' what makes DescrizioneOrganizzazione available to the ORDER BY.
                strJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' Guid.ToString yields the 36-character hyphenated form. Inside quotes, SQL Server
                ' converts it to uniqueidentifier when comparing it with the column.
                strWhere = " where Postazioni.SIDOrganizzazione = '" & paramSIDOrganizzazione.ToString & "'"
                ' Rows whose SIDPostazione equals GUID_POSTAZIONE_SCARICO_250 or
                ' GUID_POSTAZIONE_CARICO are removed here. The area, site, building, floor, room
                ' and entry-position branches add no such exclusion.
                strWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                strWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                ' Example: a dialog result of 3 appends " and Postazioni.Contenitore = 3", so only
                ' rows with that Contenitore value are counted and listed.
                strWhere &= strCondizioneContenitore
                ' Impone l'ordinamento.
                strOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                ' Crea le query.
                strSelectCount &= strFrom & strJoin & strWhere
                ' The count statement gets no ORDER BY. With a bare count(*) and no GROUP BY, SQL
                ' Server would reject ordering by a non-aggregated column.
                strSelect &= strFrom & strJoin & strWhere & strOrderBy

                ' The caption is the localized resource text, one space, then the node's displayed
                ' text.
                strCaption = My.Resources.Elenco_postazioni_per_organizzazione & " " & nodoCorrente.Text

                ' Richiama l'evento con le query impostate.
                RaiseEvent RichiestaQueryPostazioni250(VersioneDataBase, paramNomeServer, _
                    paramNomeDataBase, ConnectionTimeOut_internal, _
                    strSelectCount, strSelect, strCaption)

            ' This branch and the ones through Room narrow the organization by a single column of
            ' the space hierarchy, taken from the node's own Tag. None of them excludes
            ' GUID_POSTAZIONE_SCARICO_250 or GUID_POSTAZIONE_CARICO.
            Case TipoNodoAlberoStruttura.AreaSpazio
                ' -----------------------------------------------------------------------
                ' Area di spazio. Tutte le postazioni associate.
                ' -----------------------------------------------------------------------
                Dim SIDArea As Guid = nodoCorrente.Tag.SIDArea

                ' Impone le condizioni.
                strJoin = " inner join Organizzazioni"
                strJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                strWhere = " where Postazioni.SIDOrganizzazione = '" & paramSIDOrganizzazione.ToString & "'"
                ' Only the area column is tested. A workstation matches whatever its SIDSito,
                ' SIDBuilding, SIDPiano or SIDRoom values are.
                strWhere &= "   and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                strWhere &= strCondizioneContenitore
                ' Impone l'ordinamento.
                strOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                ' Crea le query.
                strSelectCount &= strFrom & strJoin & strWhere
                strSelect &= strFrom & strJoin & strWhere & strOrderBy

                ' Uses the area resource string; the node text after it tells which area the list
                ' belongs to.
                strCaption = My.Resources.Elenco_postazioni_per_area & " " & nodoCorrente.Text

                ' Richiama l'evento con le query impostate.
                RaiseEvent RichiestaQueryPostazioni250(VersioneDataBase, paramNomeServer, _
                    paramNomeDataBase, ConnectionTimeOut_internal, _
                    strSelectCount, strSelect, strCaption)

            ' Same construction as the area branch, keyed on SIDSito.
            Case TipoNodoAlberoStruttura.Sito
                ' -----------------------------------------------------------------------
                ' Sito. Tutte le postazioni associate al sito selezionato.
                ' -----------------------------------------------------------------------
                Dim SIDSito As Guid = nodoCorrente.Tag.SIDSito

                ' Impone le condizioni.
                strJoin = " inner join Organizzazioni"
                strJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                strWhere = " where Postazioni.SIDOrganizzazione = '" & paramSIDOrganizzazione.ToString & "'"
                ' Only SIDSito is tested here; area and lower levels are not compared.
                strWhere &= "   and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                strWhere &= strCondizioneContenitore
                ' Impone l'ordinamento.
                strOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                ' Crea le query.
                strSelectCount &= strFrom & strJoin & strWhere
                strSelect &= strFrom & strJoin & strWhere & strOrderBy

                strCaption = My.Resources.Elenco_postazioni_per_sito & " " & nodoCorrente.Text

                ' Richiama l'evento con le query impostate.
                RaiseEvent RichiestaQueryPostazioni250(VersioneDataBase, paramNomeServer, _
                    paramNomeDataBase, ConnectionTimeOut_internal, _
                    strSelectCount, strSelect, strCaption)

            ' Same construction, keyed on SIDBuilding.
            Case TipoNodoAlberoStruttura.Building
                ' -----------------------------------------------------------------------
                ' Building. Tutte le postazioni associate al Building.
                ' -----------------------------------------------------------------------
                Dim SIDBuilding As Guid = nodoCorrente.Tag.SIDBuilding

                ' Impone le condizioni.
                strJoin = " inner join Organizzazioni"
                strJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                strWhere = " where Postazioni.SIDOrganizzazione = '" & paramSIDOrganizzazione.ToString & "'"
                ' The building SID alone decides membership, alongside the organization and
                ' Contenitore terms.
                strWhere &= "   and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                strWhere &= strCondizioneContenitore
                ' Impone l'ordinamento.
                strOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                ' Crea le query.
                strSelectCount &= strFrom & strJoin & strWhere
                strSelect &= strFrom & strJoin & strWhere & strOrderBy

                strCaption = My.Resources.Elenco_postazioni_per_building & " " & nodoCorrente.Text

                ' Richiama l'evento con le query impostate.
                RaiseEvent RichiestaQueryPostazioni250(VersioneDataBase, paramNomeServer, _
                    paramNomeDataBase, ConnectionTimeOut_internal, _
                    strSelectCount, strSelect, strCaption)

            ' Same construction, keyed on SIDPiano.
            Case TipoNodoAlberoStruttura.Piano
                ' -----------------------------------------------------------------------
                ' Piano. Tutte le postazioni associate al piano.
                ' -----------------------------------------------------------------------
                Dim SIDPiano As Guid = nodoCorrente.Tag.SIDPiano

                ' Impone le condizioni.
                strJoin = " inner join Organizzazioni"
                strJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                strWhere = " where Postazioni.SIDOrganizzazione = '" & paramSIDOrganizzazione.ToString & "'"
                strWhere &= "   and Postazioni.SIDPiano = '" & SIDPiano.ToString & "'"
                strWhere &= strCondizioneContenitore
                ' Impone l'ordinamento.
                strOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                ' Crea le query.
                strSelectCount &= strFrom & strJoin & strWhere
                strSelect &= strFrom & strJoin & strWhere & strOrderBy

                strCaption = My.Resources.Elenco_postazioni_per_piano & " " & nodoCorrente.Text

                ' Richiama l'evento con le query impostate.
                RaiseEvent RichiestaQueryPostazioni250(VersioneDataBase, paramNomeServer, _
                    paramNomeDataBase, ConnectionTimeOut_internal, _
                    strSelectCount, strSelect, strCaption)

            ' Same construction, keyed on SIDRoom from the Tag. The entry and exit position
            ' branches below test the same column against fixed SIDs instead.
            Case TipoNodoAlberoStruttura.Room
                ' -----------------------------------------------------------------------
                ' Stanza. Tutte le postazioni associate alla stanza.
                ' -----------------------------------------------------------------------
                Dim SIDRoom As Guid = nodoCorrente.Tag.SIDRoom

                ' Impone le condizioni.
                strJoin = " inner join Organizzazioni"
                strJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                strWhere = " where Postazioni.SIDOrganizzazione = '" & paramSIDOrganizzazione.ToString & "'"
                strWhere &= "   and Postazioni.SIDRoom = '" & SIDRoom.ToString & "'"
                strWhere &= strCondizioneContenitore
                ' Impone l'ordinamento.
                strOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                ' Crea le query.
                strSelectCount &= strFrom & strJoin & strWhere
                strSelect &= strFrom & strJoin & strWhere & strOrderBy

                strCaption = My.Resources.Elenco_postazioni_per_room & " " & nodoCorrente.Text

                ' Richiama l'evento con le query impostate.
                RaiseEvent RichiestaQueryPostazioni250(VersioneDataBase, paramNomeServer, _
                    paramNomeDataBase, ConnectionTimeOut_internal, _
                    strSelectCount, strSelect, strCaption)

            ' Flag-1 group: the organization, both workstation exclusions and the Contenitore
            ' term, then a match on the flag SID read from the Tag.
            Case TipoNodoAlberoStruttura.GruppoPostazioniFlag1
                ' -----------------------------------------------------------------------
                ' Un gruppo di postazioni flag1. Tutte le postazioni.
                ' -----------------------------------------------------------------------
                Dim SIDFlag1Postazione As Guid = nodoCorrente.Tag.SIDFlag1Postazione

                ' Impone le condizioni.
                strJoin = " inner join Organizzazioni"
                strJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                strWhere = " where Postazioni.SIDOrganizzazione = '" & paramSIDOrganizzazione.ToString & "'"
                strWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                strWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                strWhere &= strCondizioneContenitore
                ' The flag term comes after the Contenitore term. AND terms do not depend on
                ' order, so this placement does not change the rows returned.
                strWhere &= "   and Postazioni.SIDFlag1Postazione = '" & SIDFlag1Postazione.ToString & "'"
                ' Impone l'ordinamento.
                strOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                ' Crea le query.
                strSelectCount &= strFrom & strJoin & strWhere
                strSelect &= strFrom & strJoin & strWhere & strOrderBy

                strCaption = My.Resources.Elenco_postazioni_per_flag1 & " " & nodoCorrente.Text

                ' Richiama l'evento con le query impostate.
                RaiseEvent RichiestaQueryPostazioni250(VersioneDataBase, paramNomeServer, _
                    paramNomeDataBase, ConnectionTimeOut_internal, _
                    strSelectCount, strSelect, strCaption)

            ' Mirrors the flag-1 branch, using SIDFlag2Postazione.
            Case TipoNodoAlberoStruttura.GruppoPostazioniFlag2
                ' -----------------------------------------------------------------------
                ' Un gruppo di postazioni flag2. Tutte le postazioni.
                ' -----------------------------------------------------------------------
                Dim SIDFlag2Postazione As Guid = nodoCorrente.Tag.SIDFlag2Postazione

                ' Impone le condizioni.
                strJoin = " inner join Organizzazioni"
                strJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                strWhere = " where Postazioni.SIDOrganizzazione = '" & paramSIDOrganizzazione.ToString & "'"
                strWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                strWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                strWhere &= strCondizioneContenitore
                ' Only the second flag column is tested; flag 1 and flag 3 are left unconstrained.
                strWhere &= "   and Postazioni.SIDFlag2Postazione = '" & SIDFlag2Postazione.ToString & "'"
                ' Impone l'ordinamento.
                strOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                ' Crea le query.
                strSelectCount &= strFrom & strJoin & strWhere
                strSelect &= strFrom & strJoin & strWhere & strOrderBy

                strCaption = My.Resources.Elenco_postazioni_per_flag2 & " " & nodoCorrente.Text

                ' Richiama l'evento con le query impostate.
                RaiseEvent RichiestaQueryPostazioni250(VersioneDataBase, paramNomeServer, _
                    paramNomeDataBase, ConnectionTimeOut_internal, _
                    strSelectCount, strSelect, strCaption)

            ' Mirrors the flag-1 branch, using SIDFlag3Postazione.
            Case TipoNodoAlberoStruttura.GruppoPostazioniFlag3
                ' -----------------------------------------------------------------------
                ' Un gruppo di postazioni di tipo flag3. Tutte le postazioni.
                ' -----------------------------------------------------------------------
                Dim SIDFlag3Postazione As Guid = nodoCorrente.Tag.SIDFlag3Postazione

                ' Impone le condizioni.
                strJoin = " inner join Organizzazioni"
                strJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                strWhere = " where Postazioni.SIDOrganizzazione = '" & paramSIDOrganizzazione.ToString & "'"
                strWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                strWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                strWhere &= strCondizioneContenitore
                strWhere &= "   and Postazioni.SIDFlag3Postazione = '" & SIDFlag3Postazione.ToString & "'"
                ' Impone l'ordinamento.
                strOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                ' Crea le query.
                strSelectCount &= strFrom & strJoin & strWhere
                strSelect &= strFrom & strJoin & strWhere & strOrderBy

                strCaption = My.Resources.Elenco_postazioni_per_flag3 & " " & nodoCorrente.Text

                ' Richiama l'evento con le query impostate.
                RaiseEvent RichiestaQueryPostazioni250(VersioneDataBase, paramNomeServer, _
                    paramNomeDataBase, ConnectionTimeOut_internal, _
                    strSelectCount, strSelect, strCaption)

            ' Level-1 cost centre: only SIDCentroCosto is compared, so workstations under any
            ' lower-level centre of it match.
            Case TipoNodoAlberoStruttura.GruppoPostazioniCentroDiCostoLv1
                ' -----------------------------------------------------------------------
                ' Un gruppo di postazioni centro di costo primo livello. Tutte le postazioni.
                ' -----------------------------------------------------------------------
                Dim SIDCentroCosto As Guid = nodoCorrente.Tag.SIDCentroCosto

                ' Impone le condizioni.
                strJoin = " inner join Organizzazioni"
                strJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                strWhere = " where Postazioni.SIDOrganizzazione = '" & paramSIDOrganizzazione.ToString & "'"
                strWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                strWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                strWhere &= strCondizioneContenitore
                strWhere &= "   and Postazioni.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                ' Impone l'ordinamento.
                strOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                ' Crea le query.
                strSelectCount &= strFrom & strJoin & strWhere
                strSelect &= strFrom & strJoin & strWhere & strOrderBy

                strCaption = My.Resources.Elenco_postazioni_per_centro_di_costo_di_primo_livello & " " & nodoCorrente.Text

                ' Richiama l'evento con le query impostate.
                RaiseEvent RichiestaQueryPostazioni250(VersioneDataBase, paramNomeServer, _
                    paramNomeDataBase, ConnectionTimeOut_internal, _
                    strSelectCount, strSelect, strCaption)

            ' Level 2 compares both the level-1 and the level-2 SIDs from the Tag. A level-2 SID
            ' matches only when the row's level-1 SID equals the node's as well.
            Case TipoNodoAlberoStruttura.GruppoPostazioniCentroDiCostoLv2
                ' -----------------------------------------------------------------------
                ' Un gruppo di postazioni centro di costo secondo livello. Tutte le postazioni.
                ' -----------------------------------------------------------------------
                Dim SIDCentroCosto As Guid = nodoCorrente.Tag.SIDCentroCosto
                Dim SIDCentroSubCosto As Guid = nodoCorrente.Tag.SIDCentroSubCosto

                ' Impone le condizioni.
                strJoin = " inner join Organizzazioni"
                strJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                strWhere = " where Postazioni.SIDOrganizzazione = '" & paramSIDOrganizzazione.ToString & "'"
                strWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                strWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                strWhere &= strCondizioneContenitore
                strWhere &= "   and Postazioni.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                ' Both cost-centre terms must hold together with the exclusions and the
                ' Contenitore term.
                strWhere &= "   and Postazioni.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"
                ' Impone l'ordinamento.
                strOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                ' Crea le query.
                strSelectCount &= strFrom & strJoin & strWhere
                strSelect &= strFrom & strJoin & strWhere & strOrderBy

                strCaption = My.Resources.Elenco_postazioni_per_centro_di_costo_di_secondo_livello & " " & nodoCorrente.Text

                ' Richiama l'evento con le query impostate.
                RaiseEvent RichiestaQueryPostazioni250(VersioneDataBase, paramNomeServer, _
                    paramNomeDataBase, ConnectionTimeOut_internal, _
                    strSelectCount, strSelect, strCaption)

            ' Level 3 adds the third SID. All three cost-centre columns must equal the node's
            ' values.
            Case TipoNodoAlberoStruttura.GruppoPostazioniCentroDiCostoLv3
                ' -----------------------------------------------------------------------
                ' Un gruppo di postazioni centro di costo terzo livello. Tutte le postazioni.
                ' -----------------------------------------------------------------------
                Dim SIDCentroCosto As Guid = nodoCorrente.Tag.SIDCentroCosto
                Dim SIDCentroSubCosto As Guid = nodoCorrente.Tag.SIDCentroSubCosto
                Dim SIDCentroSubSubCosto As Guid = nodoCorrente.Tag.SIDCentroSubSubCosto

                ' Impone le condizioni.
                strJoin = " inner join Organizzazioni"
                strJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                strWhere = " where Postazioni.SIDOrganizzazione = '" & paramSIDOrganizzazione.ToString & "'"
                strWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                strWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                strWhere &= strCondizioneContenitore
                strWhere &= "   and Postazioni.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                strWhere &= "   and Postazioni.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"
                ' The deepest term. A row with the right level-3 SID but a different parent SID is
                ' still excluded by the two terms above.
                strWhere &= "   and Postazioni.SIDCentroSubSubCosto = '" & SIDCentroSubSubCosto.ToString & "'"
                ' Impone l'ordinamento.
                strOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                ' Crea le query.
                strSelectCount &= strFrom & strJoin & strWhere
                strSelect &= strFrom & strJoin & strWhere & strOrderBy

                strCaption = My.Resources.Elenco_postazioni_per_centro_di_costo_di_terzo_livello & " " & nodoCorrente.Text

                ' Richiama l'evento con le query impostate.
                RaiseEvent RichiestaQueryPostazioni250(VersioneDataBase, paramNomeServer, _
                    paramNomeDataBase, ConnectionTimeOut_internal, _
                    strSelectCount, strSelect, strCaption)

            ' Contract group: the exclusions and the Contenitore term, plus a match on
            ' SIDContratto from the Tag.
            Case TipoNodoAlberoStruttura.GruppoPostazioniContratto
                ' -----------------------------------------------------------------------
                ' Gruppo postazioni contratto. Tutte le postazioni.
                ' -----------------------------------------------------------------------
                Dim SIDContratto As Guid = nodoCorrente.Tag.SIDContratto

                ' Impone le condizioni.
                strJoin = " inner join Organizzazioni"
                strJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                strWhere = " where Postazioni.SIDOrganizzazione = '" & paramSIDOrganizzazione.ToString & "'"
                strWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                strWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                strWhere &= strCondizioneContenitore
                strWhere &= "   and Postazioni.SIDContratto = '" & SIDContratto.ToString & "'"
                ' Impone l'ordinamento.
                strOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                ' Crea le query.
                strSelectCount &= strFrom & strJoin & strWhere
                strSelect &= strFrom & strJoin & strWhere & strOrderBy

                strCaption = My.Resources.Elenco_postazioni_per_contratto & " " & nodoCorrente.Text

                ' Richiama l'evento con le query impostate.
                RaiseEvent RichiestaQueryPostazioni250(VersioneDataBase, paramNomeServer, _
                    paramNomeDataBase, ConnectionTimeOut_internal, _
                    strSelectCount, strSelect, strCaption)

            ' Coverage group within a contract: both SIDContratto and SIDCopertura must match, so
            ' the same coverage under another contract is not listed.
            Case TipoNodoAlberoStruttura.GruppoPostazioniCopertura
                ' -----------------------------------------------------------------------
                ' Gruppo postazioni per tipo di copertura del contratto. Tutte le postazioni.
                ' -----------------------------------------------------------------------
                Dim SIDContratto As Guid = nodoCorrente.Tag.SIDContratto
                Dim SIDCopertura As Guid = nodoCorrente.Tag.SIDCopertura

                ' Impone le condizioni.
                strJoin = " inner join Organizzazioni"
                strJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                strWhere = " where Postazioni.SIDOrganizzazione = '" & paramSIDOrganizzazione.ToString & "'"
                strWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                strWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                strWhere &= strCondizioneContenitore
                strWhere &= "   and Postazioni.SIDContratto = '" & SIDContratto.ToString & "'"
                strWhere &= "   and Postazioni.SIDCopertura = '" & SIDCopertura.ToString & "'"
                ' Impone l'ordinamento.
                strOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                ' Crea le query.
                strSelectCount &= strFrom & strJoin & strWhere
                strSelect &= strFrom & strJoin & strWhere & strOrderBy

                strCaption = My.Resources.Elenco_postazioni_per_tipo_di_copertura & " " & nodoCorrente.Text

                ' Richiama l'evento con le query impostate.
                RaiseEvent RichiestaQueryPostazioni250(VersioneDataBase, paramNomeServer, _
                    paramNomeDataBase, ConnectionTimeOut_internal, _
                    strSelectCount, strSelect, strCaption)

            ' Priority group within a contract: both SIDContratto and SIDPriorità must match. The
            ' accented column name is embedded verbatim in the SQL text.
            Case TipoNodoAlberoStruttura.GruppoPostazioniPriorita
                ' -----------------------------------------------------------------------
                ' Gruppo postazioni per tipo di priorità del contratto. Tutte le postazioni.
                ' -----------------------------------------------------------------------
                Dim SIDContratto As Guid = nodoCorrente.Tag.SIDContratto
                Dim SIDPriorità As Guid = nodoCorrente.Tag.SIDPriorità

                ' Impone le condizioni.
                strJoin = " inner join Organizzazioni"
                strJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                strWhere = " where Postazioni.SIDOrganizzazione = '" & paramSIDOrganizzazione.ToString & "'"
                strWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                strWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                strWhere &= strCondizioneContenitore
                strWhere &= "   and Postazioni.SIDContratto = '" & SIDContratto.ToString & "'"
                ' The variable and the column share the accented name. Renaming either side must
                ' keep the SQL text equal to the database column name.
                strWhere &= "   and Postazioni.SIDPriorità = '" & SIDPriorità.ToString & "'"
                ' Impone l'ordinamento.
                strOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                ' Crea le query.
                strSelectCount &= strFrom & strJoin & strWhere
                strSelect &= strFrom & strJoin & strWhere & strOrderBy

                strCaption = My.Resources.Elenco_postazioni_per_tipo_di_priorità & " " & nodoCorrente.Text

                ' Richiama l'evento con le query impostate.
                RaiseEvent RichiestaQueryPostazioni250(VersioneDataBase, paramNomeServer, _
                    paramNomeDataBase, ConnectionTimeOut_internal, _
                    strSelectCount, strSelect, strCaption)

            ' Level-1 support group type: only SIDTipoGruppoSupporto1 is compared.
            Case TipoNodoAlberoStruttura.GruppoPostazioniTipoGruppoSupporto1
                ' -----------------------------------------------------------------------
                ' Gruppo postazioni per tipo di gruppo di supporto di primo livello. Tutte le postazioni.
                ' -----------------------------------------------------------------------
                Dim SIDTipoGruppoSupporto1 As Guid = nodoCorrente.Tag.SIDTipoGruppoSupporto1

                ' Impone le condizioni.
                strJoin = " inner join Organizzazioni"
                strJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                strWhere = " where Postazioni.SIDOrganizzazione = '" & paramSIDOrganizzazione.ToString & "'"
                strWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                strWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                strWhere &= strCondizioneContenitore
                strWhere &= "   and Postazioni.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                ' Impone l'ordinamento.
                strOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                ' Crea le query.
                strSelectCount &= strFrom & strJoin & strWhere
                strSelect &= strFrom & strJoin & strWhere & strOrderBy

                strCaption = My.Resources.Elenco_postazioni_per_tipo_di_gruppo_di_supporto_di_primo_livello & " " & nodoCorrente.Text

                ' Richiama l'evento con le query impostate.
                RaiseEvent RichiestaQueryPostazioni250(VersioneDataBase, paramNomeServer, _
                    paramNomeDataBase, ConnectionTimeOut_internal, _
                    strSelectCount, strSelect, strCaption)

            ' Level-2 support group type: the level-1 and level-2 type SIDs must both match.
            Case TipoNodoAlberoStruttura.GruppoPostazioniTipoGruppoSupporto2
                ' -----------------------------------------------------------------------
                ' Gruppo postazioni per tipo di gruppo di supporto di secondo livello. Tutte le postazioni.
                ' -----------------------------------------------------------------------
                Dim SIDTipoGruppoSupporto1 As Guid = nodoCorrente.Tag.SIDTipoGruppoSupporto1
                Dim SIDTipoGruppoSupporto2 As Guid = nodoCorrente.Tag.SIDTipoGruppoSupporto2

                ' Impone le condizioni.
                strJoin = " inner join Organizzazioni"
                strJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                strWhere = " where Postazioni.SIDOrganizzazione = '" & paramSIDOrganizzazione.ToString & "'"
                strWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                strWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                strWhere &= strCondizioneContenitore
                strWhere &= "   and Postazioni.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                strWhere &= "   and Postazioni.SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                ' Impone l'ordinamento.
                strOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                ' Crea le query.
                strSelectCount &= strFrom & strJoin & strWhere
                strSelect &= strFrom & strJoin & strWhere & strOrderBy

                strCaption = My.Resources.Elenco_postazioni_per_tipo_di_gruppo_di_supporto_di_secondo_livello & " " & nodoCorrente.Text

                ' Richiama l'evento con le query impostate.
                RaiseEvent RichiestaQueryPostazioni250(VersioneDataBase, paramNomeServer, _
                    paramNomeDataBase, ConnectionTimeOut_internal, _
                    strSelectCount, strSelect, strCaption)

            ' Support group: both type SIDs plus SIDGruppoSupporto must match, all three read from
            ' the node's Tag.
            Case TipoNodoAlberoStruttura.GruppoSupporto
                ' -----------------------------------------------------------------------
                ' Gruppo di supporto su tipo gruppo supporto 1 e 2. Tutte le postazioni.
                ' -----------------------------------------------------------------------
                Dim SIDTipoGruppoSupporto1 As Guid = nodoCorrente.Tag.SIDTipoGruppoSupporto1
                Dim SIDTipoGruppoSupporto2 As Guid = nodoCorrente.Tag.SIDTipoGruppoSupporto2
                Dim SIDGruppoSupporto As Guid = nodoCorrente.Tag.SIDGruppoSupporto

                ' Impone le condizioni.
                strJoin = " inner join Organizzazioni"
                strJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                strWhere = " where Postazioni.SIDOrganizzazione = '" & paramSIDOrganizzazione.ToString & "'"
                strWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                strWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                strWhere &= strCondizioneContenitore
                strWhere &= "   and Postazioni.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                strWhere &= "   and Postazioni.SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                ' The group term is added last; all three support columns narrow the same row set
                ' together.
                strWhere &= "   and Postazioni.SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
                ' Impone l'ordinamento.
                strOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                ' Crea le query.
                strSelectCount &= strFrom & strJoin & strWhere
                strSelect &= strFrom & strJoin & strWhere & strOrderBy

                strCaption = My.Resources.Elenco_postazioni_per_gruppo_di_supporto & " " & nodoCorrente.Text

                ' Richiama l'evento con le query impostate.
                RaiseEvent RichiestaQueryPostazioni250(VersioneDataBase, paramNomeServer, _
                    paramNomeDataBase, ConnectionTimeOut_internal, _
                    strSelectCount, strSelect, strCaption)

            ' Entry position: the room is the fixed GUID_ROOM_INGRESSO, not a SID from the Tag. No
            ' workstation exclusions are applied here.
            Case TipoNodoAlberoStruttura.PosizioneIngresso
                ' -----------------------------------------------------------------------
                ' Posizione di ingresso. Tutte le postazioni contenute.
                ' -----------------------------------------------------------------------
                ' Impone le condizioni.
                strJoin = " inner join Organizzazioni"
                strJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                strWhere = " where Postazioni.SIDOrganizzazione = '" & paramSIDOrganizzazione.ToString & "'"
                strWhere &= "   and Postazioni.SIDRoom = '" & GUID_ROOM_INGRESSO.ToString & "'"
                strWhere &= strCondizioneContenitore
                ' Impone l'ordinamento.
                strOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                ' Crea le query.
                strSelectCount &= strFrom & strJoin & strWhere
                strSelect &= strFrom & strJoin & strWhere & strOrderBy

                ' The caption resource differs from the room branch even though the filter column
                ' is the same.
                strCaption = My.Resources.Elenco_postazioni_contenute_nella_posizione_di_ingresso & " " & nodoCorrente.Text

                ' Richiama l'evento con le query impostate.
                RaiseEvent RichiestaQueryPostazioni250(VersioneDataBase, paramNomeServer, _
                    paramNomeDataBase, ConnectionTimeOut_internal, _
                    strSelectCount, strSelect, strCaption)

            ' Exit position: the room is the fixed GUID_ROOM_USCITA, plus both workstation
            ' exclusions. They are listed in the opposite order from other branches, with no
            ' effect on the result.
            Case TipoNodoAlberoStruttura.PosizioneUscita
                ' -----------------------------------------------------------------------
                ' Posizione di uscita. Tutte le postazioni contenute, escluse quelle
                ' di carico e scarico.
                ' -----------------------------------------------------------------------
                ' Impone le condizioni.
                strJoin = " inner join Organizzazioni"
                strJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                strWhere = " where Postazioni.SIDOrganizzazione = '" & paramSIDOrganizzazione.ToString & "'"
                strWhere &= "   and Postazioni.SIDRoom = '" & GUID_ROOM_USCITA.ToString & "'"
                strWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                strWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                strWhere &= strCondizioneContenitore
                ' Impone l'ordinamento.
                strOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                ' Crea le query.
                strSelectCount &= strFrom & strJoin & strWhere
                strSelect &= strFrom & strJoin & strWhere & strOrderBy

                strCaption = My.Resources.Elenco_postazioni_contenute_nella_posizione_di_uscita & " " & nodoCorrente.Text

                ' Richiama l'evento con le query impostate.
                RaiseEvent RichiestaQueryPostazioni250(VersioneDataBase, paramNomeServer, _
                    paramNomeDataBase, ConnectionTimeOut_internal, _
                    strSelectCount, strSelect, strCaption)

            ' Same filter as the exit position, plus a year test on each workstation's last move.
            ' The year comes from the Tag as a Short.
            Case TipoNodoAlberoStruttura.PosizioneUscitaPerAnno
                ' -----------------------------------------------------------------------
                ' Posizione di uscita per anno. Tutte le postazioni contenute il cui
                ' ultimo spostamento è avvenuto nell'anno selezionato.
                ' -----------------------------------------------------------------------
                Dim AnnoScaricamento As Short = nodoCorrente.Tag.AnnoScaricamento

                ' Impone le condizioni.
                strJoin = " inner join Organizzazioni"
                strJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                strWhere = " where Postazioni.SIDOrganizzazione = '" & paramSIDOrganizzazione.ToString & "'"
                strWhere &= "   and Postazioni.SIDRoom = '" & GUID_ROOM_USCITA.ToString & "'"
                strWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                strWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                strWhere &= strCondizioneContenitore
                ' dbo.FNWorkstationLastMove runs once per row. The & operator turns the Short into
                ' its digits, which are compared as an integer literal. Where the function returns
                ' NULL, year() is NULL and the comparison is not true, so that workstation is left
                ' out of both statements.
                strWhere &= "   and year(dbo.FNWorkstationLastMove(Postazioni.SIDOrganizzazione, Postazioni.SIDPostazione)) = " & AnnoScaricamento
                ' Impone l'ordinamento.
                strOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                ' Crea le query.
                strSelectCount &= strFrom & strJoin & strWhere
                strSelect &= strFrom & strJoin & strWhere & strOrderBy

                ' The caption resource is followed by the node text, which identifies the selected
                ' year node.
                strCaption = My.Resources.Elenco_postazioni_contenute_nella_posizione_di_uscita_per_l_anno & " " & nodoCorrente.Text

                ' Richiama l'evento con le query impostate.
                RaiseEvent RichiestaQueryPostazioni250(VersioneDataBase, paramNomeServer, _
                    paramNomeDataBase, ConnectionTimeOut_internal, _
                    strSelectCount, strSelect, strCaption)

            ' Any other node kind ends the method without an event, the same outcome as the empty
            ' branch above. The user's Contenitore choice is discarded here too.
            Case Else
                Exit Sub
        End Select

    End Sub

#End Region

End Class
