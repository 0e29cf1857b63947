' Loads and displays workstation records for one grid-based list window, and keeps its context
' menus in step with the grid. LeggiRigaTabellaPostazioni takes the key stored in a grid row's
' Tag, runs a SQL query for that single workstation and hands the filled record to
' AggiungiOModificaRigaTabellaPostazioni so that the row is rewritten. The mouse handlers and the
' Opening handler enable, hide and relabel menu items from the current selection. The "merge with"
' submenu is rebuilt from the other MDI windows, and the layout submenus from the registry.
' TabellaPostazioni_internal is the shared column model: it holds column visibility and display
' order, and it is read when a row is loaded, updated when columns are dragged, and saved or
' restored by the layout commands.
Imports System.Windows.Forms

Imports System.Net.Mail

Imports Microsoft.VisualBasic.FileIO
Imports System.Text
Imports Microsoft.Win32
Imports System.ComponentModel

Imports System.Drawing.Printing


Imports LanleRix.StoredProcedures
Imports LanleRixWeb
Imports LanleRix.Registry

Partial Public Class FormElencoPostazioniEreditato350
    Inherits FormElencoPostazioniEreditatoGenerico

    ''' <summary>
    ''' Refreshes one grid row from the database, identified by its zero-based index in
    ''' GrigliaDatiVB. An index outside 0..Rows.Count-1, a connection that fails to open, a query
    ''' that throws, or a query that returns no rows all leave the row unchanged, and the caller is
    ''' not told. Reader columns are consumed by position, so the select list must yield the columns
    ''' in the same sequence as the loop below visits the visible columns.
    ''' </summary>
    Public Sub LeggiRigaTabellaPostazioni(ByVal NumeroRiga As Integer)

        ' The connection is opened and closed within this call; the command and reader live only
        ' as long as the read.
        Dim ConnessioneDB As SqlClient.SqlConnection
        Dim RecordsetClientSQL As SqlClient.SqlCommand
        Dim DataReaderPostazioni As SqlClient.SqlDataReader = Nothing

        ' Set when Open or ExecuteReader throws; each later stage is skipped while it is True, so
        ' no partial record ever reaches the grid.
        Dim ErroreLettura As Boolean = False
        ' Position of the next reader column. Positions 0, 1 and 2 are always the organization
        ' SID, the organization description and the workstation SID. Every visible column that
        ' reads data advances it by one per reader column it consumes.
        Dim IndiceColonna As Integer = 0

        'variabili di gestione del caricamento delle colonne di selezione
        Dim CaricaDatiPostazioneSwitch As Boolean = True
        ' Several grid columns draw on the same group of reader columns, and these switches make
        ' each group consume its reader columns only once. For example, if both DATA_MODIFICA and
        ' LOGIN_OPERATORE_MODIFICA are visible, the first one met reads two columns and the second
        ' reads nothing.
        Dim CaricaCentriCostoSwitch As Boolean = True
        Dim CaricaFornitoreContrattoCopertura As Boolean = True
        Dim CaricaGruppoSupporto As Boolean = True


        'caricamento della riga in base al numero di indice della riga nella linea
        If ((NumeroRiga >= 0) And (NumeroRiga < GrigliaDatiVB.Rows.Count)) Then

            'estrazione dati riga
            Dim PuntatorePostazione As PuntatoreOggettoPostazione = GrigliaDatiVB.Rows(NumeroRiga).Tag

            ' Starts from the two SIDs held in the row's Tag pointer. The workstation SID becomes
            ' the filter of the where clause, and both are overwritten later with the values read
            ' back.
            Dim RigaPostazione As OggettoPostazione350
            RigaPostazione.SIDOrganizzazione = PuntatorePostazione.SIDOrganizzazione
            RigaPostazione.SIDPostazione = PuntatorePostazione.SIDPostazione

            'carica le stringhe di query SQL della tabella
            CaricaStringheSQLTabellaPostazioni()
            ' The call above loads the select, from and join fragments. Here they are joined and
            ' filtered on the workstation SID, which is embedded as a quoted literal. A SID of
            ' 1b2c… yields "... where Postazioni.SIDPostazione = '1b2c…'".
            StringaQuerySQL_internal = StringaQuerySQL_internal & StringaFromSQL_internal & StringaJoinSQL_internal & " where Postazioni.SIDPostazione = '" & RigaPostazione.SIDPostazione.ToString & "'"

            'apre la connessione al database
            ConnessioneDB = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            ' A failed open only sets ErroreLettura, so the method then ends without touching the
            ' grid.
            Try
                ConnessioneDB.Open()
            Catch ex As Exception
                ErroreLettura = True
                Dim MessaggioErrore As String = ex.Message
            End Try

            ' The command is created only after a successful open, because it runs on this
            ' connection.
            If (Not (ErroreLettura)) Then

                'dichiarazione del recordset in lettura
                RecordsetClientSQL = New SqlClient.SqlCommand(StringaQuerySQL_internal, ConnessioneDB)

                ' An exception from ExecuteReader (bad SQL, timeout) is absorbed the same way, and
                ' the connection is still closed further down.
                Try
                    'apre il recordset con la query
                    DataReaderPostazioni = RecordsetClientSQL.ExecuteReader()

                Catch ex As Exception
                    ErroreLettura = True
                    Dim MessaggioErrore As String = ex.Message
                End Try


                ' With ErroreLettura False the reader is known to be assigned, so the With block
                ' can use it.
                If (Not (ErroreLettura)) Then

                    With DataReaderPostazioni

                        ' Only the first returned row is read. Because the query filters on one
                        ' workstation SID, at most one record is expected.
                        If (.HasRows) Then

                            ' Read is called without checking its result, since HasRows has
                            ' already confirmed that a row exists.
                            .Read()

                            'carica le variabili di controllo delle colonne duplicate
                            CaricaDatiPostazioneSwitch = True
                            CaricaCentriCostoSwitch = True
                            CaricaFornitoreContrattoCopertura = True
                            CaricaGruppoSupporto = True

                            'azzera l'indice della colonna 
                            IndiceColonna = 0

                            With RigaPostazione
                                ' The three leading columns are read whatever the column layout
                                ' is, so the select list must always begin with them in this
                                ' order.
                                .SIDOrganizzazione = DataReaderPostazioni.GetGuid(IndiceColonna)

                                IndiceColonna += 1
                                .DescrizioneOrganizzazione = DataReaderPostazioni.GetString(IndiceColonna).Trim

                                'id della postazione
                                IndiceColonna += 1
                                ' This value replaces the SID copied from the Tag and is expected
                                ' to be the same workstation.
                                .SIDPostazione = DataReaderPostazioni.GetGuid(IndiceColonna)

                                'carica tutte le colonne ma solo quelle mostrate vengono aggiornate nella griglia dati

                                For IndiceColonnaLettura As Int16 = TabellaPostazioni_internal.PRIMA_COLONNA To TabellaPostazioni_internal.ULTIMA_COLONNA

                                    If (TabellaPostazioni_internal.ColonnaPerOrdine(IndiceColonnaLettura) IsNot Nothing) Then
                                        If (TabellaPostazioni_internal.ColonnaPerOrdine(IndiceColonnaLettura).SwMostraColonna) Then

                                            ' Dispatch is on the logical column id of the column
                                            ' found at this display position.
                                            Select Case TabellaPostazioni_internal.ColonnaPerOrdine(IndiceColonnaLettura).IndiceColonna

                                                ' Organization, area, site, building, piano and room
                                                ' consume no reader column here. The organization
                                                ' was already read at position 1, and the others
                                                ' have no matching reader column.
                                                Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_ORGANIZZAZIONE
                                                    'colonna già caricata

                                                Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_AREA
                                                    'non caricata

                                                Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_SITO
                                                    'non caricata

                                                Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_BUILDING
                                                    'non caricata

                                                Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_PIANO
                                                    'non caricata

                                                Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_ROOM
                                                    'non caricata

                                                Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_POSTAZIONE, IndiceColonnaTabellaPostazioni.TIPO_POSTAZIONE
                                                    'descrizione postazione e tipo postazione
                                                    IndiceColonna += 1
                                                    ' Either of these two ids reads two reader columns
                                                    ' in turn, the description and then the type SID. No
                                                    ' switch guards this pair, so each visible one of
                                                    ' the two reads its own pair.
                                                    .DescrizionePostazione = DataReaderPostazioni.GetString(IndiceColonna).Trim

                                                    IndiceColonna += 1
                                                    .SIDTipoPostazione = DataReaderPostazioni.GetGuid(IndiceColonna)

                                                Case IndiceColonnaTabellaPostazioni.LOGIN_OPERATORE_MODIFICA, IndiceColonnaTabellaPostazioni.DATA_MODIFICA
                                                    'data e login del modificatore del record
                                                    'vengono caricati assieme
                                                    If (CaricaDatiPostazioneSwitch = True) Then
                                                        ' Cleared before reading so that the second column
                                                        ' of this pair does nothing.
                                                        CaricaDatiPostazioneSwitch = False

                                                        IndiceColonna += 1
                                                        Try
                                                            ' GetDateTime throws on a database NULL, and in that
                                                            ' case DATA_DUMMY is stored as the marker for "no
                                                            ' modification date".
                                                            .DataModifica = DataReaderPostazioni.GetDateTime(IndiceColonna)
                                                        Catch ex As Exception
                                                            .DataModifica = DATA_DUMMY
                                                        End Try

                                                        IndiceColonna += 1
                                                        Try
                                                            .LoginOperatoreModifica = DataReaderPostazioni.GetString(IndiceColonna).Trim
                                                        Catch ex As Exception
                                                            ' The login fallback depends on the date read just
                                                            ' before it. If a date exists but the login is NULL,
                                                            ' the placeholder "---\---" is shown. If both are
                                                            ' missing, an empty string is shown.
                                                            If (.DataModifica <> DATA_DUMMY) Then
                                                                .LoginOperatoreModifica = "---\---"
                                                            Else
                                                                .LoginOperatoreModifica = ""
                                                            End If
                                                        End Try
                                                    End If

                                                Case IndiceColonnaTabellaPostazioni.TELEFONO
                                                    IndiceColonna += 1
                                                    ' GetString throws on a database NULL. There is no
                                                    ' Catch here, so such a value propagates out of this
                                                    ' method. The same applies to every plain GetString,
                                                    ' GetGuid, GetBoolean and GetDateTime below.
                                                    .Telefono = DataReaderPostazioni.GetString(IndiceColonna).Trim

                                                Case IndiceColonnaTabellaPostazioni.EMAIL
                                                    IndiceColonna += 1
                                                    .EMail = DataReaderPostazioni.GetString(IndiceColonna).Trim

                                                Case IndiceColonnaTabellaPostazioni.UTENTE_DOMINIO
                                                    IndiceColonna += 1
                                                    ' A NULL domain user is turned into an empty string
                                                    ' instead of propagating.
                                                    Try
                                                        'utente di dominio
                                                        .UtenteDominioAssociato = DataReaderPostazioni.GetString(IndiceColonna).Trim
                                                    Catch ex As Exception
                                                        .UtenteDominioAssociato = ""
                                                    End Try

                                                Case IndiceColonnaTabellaPostazioni.NOTE_POSTAZIONE
                                                    IndiceColonna += 1
                                                    .NotePostazione = DataReaderPostazioni.GetString(IndiceColonna).Trim

                                                Case IndiceColonnaTabellaPostazioni.TELEFONO_2
                                                    IndiceColonna += 1
                                                    .Telefono2 = DataReaderPostazioni.GetString(IndiceColonna).Trim

                                                Case IndiceColonnaTabellaPostazioni.TELEFONO_ABITAZIONE
                                                    IndiceColonna += 1
                                                    .TelefonoAbitazione = DataReaderPostazioni.GetString(IndiceColonna).Trim

                                                Case IndiceColonnaTabellaPostazioni.TELEFONO_ABITAZIONE_2
                                                    IndiceColonna += 1
                                                    .TelefonoAbitazione2 = DataReaderPostazioni.GetString(IndiceColonna).Trim

                                                Case IndiceColonnaTabellaPostazioni.TELEFONO_MOBILE
                                                    IndiceColonna += 1
                                                    .TelefonoMobile = DataReaderPostazioni.GetString(IndiceColonna).Trim

                                                Case IndiceColonnaTabellaPostazioni.TELEFONO_FAX
                                                    IndiceColonna += 1
                                                    .TelefonoFax = DataReaderPostazioni.GetString(IndiceColonna).Trim

                                                Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_CENTRO_COSTO, IndiceColonnaTabellaPostazioni.DESCRIZIONE_CENTRO_SUB_COSTO, IndiceColonnaTabellaPostazioni.DESCRIZIONE_CENTRO_SUB_SUB_COSTO
                                                    'codice e descrizione del centro di costo
                                                    If (CaricaCentriCostoSwitch = True) Then
                                                        ' Any of the three cost-centre description columns
                                                        ' reads the three SIDs in a fixed order: centre,
                                                        ' sub-centre, sub-sub-centre.
                                                        CaricaCentriCostoSwitch = False
                                                        IndiceColonna += 1
                                                        .SIDCentroCosto = DataReaderPostazioni.GetGuid(IndiceColonna)
                                                        IndiceColonna += 1
                                                        .SIDCentroSubCosto = DataReaderPostazioni.GetGuid(IndiceColonna)
                                                        IndiceColonna += 1
                                                        .SIDCentroSubSubCosto = DataReaderPostazioni.GetGuid(IndiceColonna)
                                                    End If

                                                Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_FLAG1_POSTAZIONE
                                                    IndiceColonna += 1
                                                    ' Each flag keeps its SID and its notes in separate
                                                    ' grid columns, so each one reads exactly one reader
                                                    ' column.
                                                    .SIDFlag1Postazione = DataReaderPostazioni.GetGuid(IndiceColonna)

                                                Case IndiceColonnaTabellaPostazioni.NOTE_FLAG1_POSTAZIONE
                                                    IndiceColonna += 1
                                                    .NoteFlag1Postazione = DataReaderPostazioni.GetString(IndiceColonna).Trim

                                                Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_FLAG2_POSTAZIONE
                                                    IndiceColonna += 1
                                                    .SIDFlag2Postazione = DataReaderPostazioni.GetGuid(IndiceColonna)

                                                Case IndiceColonnaTabellaPostazioni.NOTE_FLAG2_POSTAZIONE
                                                    IndiceColonna += 1
                                                    .NoteFlag2Postazione = DataReaderPostazioni.GetString(IndiceColonna).Trim

                                                Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_FLAG3_POSTAZIONE
                                                    IndiceColonna += 1
                                                    .SIDFlag3Postazione = DataReaderPostazioni.GetGuid(IndiceColonna)

                                                Case IndiceColonnaTabellaPostazioni.NOTE_FLAG3_POSTAZIONE
                                                    IndiceColonna += 1
                                                    .NoteFlag3Postazione = DataReaderPostazioni.GetString(IndiceColonna).Trim

                                                Case IndiceColonnaTabellaPostazioni.ATTIVA_ASSISTENZA
                                                    IndiceColonna += 1
                                                    ' A boolean column maps directly; a NULL here would
                                                    ' throw, as described above.
                                                    .AttivaAssistenza = DataReaderPostazioni.GetBoolean(IndiceColonna)

                                                Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_FORNITORE_SUPPORTO, IndiceColonnaTabellaPostazioni.DESCRIZIONE_CONTRATTO, IndiceColonnaTabellaPostazioni.DESCRIZIONE_PRIORITA, IndiceColonnaTabellaPostazioni.DESCRIZIONE_COPERTURA
                                                    'fornitore di supporto, contratto, priorità e copertura
                                                    If (CaricaFornitoreContrattoCopertura = True) Then
                                                        ' Any of the four columns (supplier, contract,
                                                        ' priority, coverage) reads all four SIDs once, in
                                                        ' that order.
                                                        CaricaFornitoreContrattoCopertura = False
                                                        IndiceColonna += 1
                                                        .SIDFornitoreSupporto = DataReaderPostazioni.GetGuid(IndiceColonna)
                                                        IndiceColonna += 1
                                                        .SIDContratto = DataReaderPostazioni.GetGuid(IndiceColonna)
                                                        IndiceColonna += 1
                                                        .SIDPriorità = DataReaderPostazioni.GetGuid(IndiceColonna)
                                                        IndiceColonna += 1
                                                        .SIDCopertura = DataReaderPostazioni.GetGuid(IndiceColonna)
                                                    End If

                                                Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_1_LIVELLO, IndiceColonnaTabellaPostazioni.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_2_LIVELLO, IndiceColonnaTabellaPostazioni.DESCRIZIONE_GRUPPO_SUPPORTO
                                                    'codice e descrizione del gruppo supporto
                                                    If (CaricaGruppoSupporto = True) Then
                                                        ' The two support-group type levels and the group
                                                        ' itself are read together once, for whichever of
                                                        ' the three columns comes first.
                                                        CaricaGruppoSupporto = False
                                                        IndiceColonna += 1
                                                        .SIDTipoGruppoSupporto1 = DataReaderPostazioni.GetGuid(IndiceColonna)
                                                        IndiceColonna += 1
                                                        .SIDTipoGruppoSupporto2 = DataReaderPostazioni.GetGuid(IndiceColonna)
                                                        IndiceColonna += 1
                                                        .SIDGruppoSupporto = DataReaderPostazioni.GetGuid(IndiceColonna)
                                                    End If

                                                Case IndiceColonnaTabellaPostazioni.ATTIVA_AGGIORNAMENTO_AUTOMATICO
                                                    IndiceColonna += 1
                                                    .AttivaAggiornamentoAutomatico = DataReaderPostazioni.GetBoolean(IndiceColonna)

                                                Case IndiceColonnaTabellaPostazioni.DATA_ULTIMO_AGGIORNAMENTO_AUTOMATICO
                                                    IndiceColonna += 1
                                                    ' Unlike DataModifica, this date has no fallback for
                                                    ' a NULL value.
                                                    .DataUltimoAggiornamentoAutomatico = DataReaderPostazioni.GetDateTime(IndiceColonna)

                                                Case IndiceColonnaTabellaPostazioni.DIPARTIMENTO
                                                    IndiceColonna += 1
                                                    .Dipartimento = DataReaderPostazioni.GetString(IndiceColonna).Trim

                                                Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_POSTAZIONE_MANAGER
                                                    IndiceColonna += 1
                                                    ' Only the manager's SID is stored; no description
                                                    ' is read for it here.
                                                    .SIDPostazioneManager = DataReaderPostazioni.GetGuid(IndiceColonna)

                                                Case IndiceColonnaTabellaPostazioni.MATRICOLA_AZIENDALE
                                                    IndiceColonna += 1
                                                    .MatricolaAziendale = DataReaderPostazioni.GetString(IndiceColonna).Trim

                                                Case IndiceColonnaTabellaPostazioni.SWPUBLIC
                                                    IndiceColonna += 1
                                                    ' SwPublic, Prefisso and Ruolo each take one reader
                                                    ' column, so they stay in step only if the query
                                                    ' selects them at these positions.
                                                    .SwPublic = DataReaderPostazioni.GetBoolean(IndiceColonna)

                                                Case IndiceColonnaTabellaPostazioni.PREFISSO
                                                    IndiceColonna += 1
                                                    .Prefisso = DataReaderPostazioni.GetString(IndiceColonna).Trim

                                                Case IndiceColonnaTabellaPostazioni.RUOLO
                                                    IndiceColonna += 1
                                                    .Ruolo = DataReaderPostazioni.GetString(IndiceColonna).Trim

                                            End Select

                                        End If
                                    End If

                                Next

                            End With

                            'aggiungi la riga nella griglia
                            AggiungiOModificaRigaTabellaPostazioni(NumeroRiga, RigaPostazione)

                        End If

                        ' The reader is closed before the connection is closed below, including
                        ' when no row was returned.
                        .Close()

                    End With

                End If

                ' This Close is reached whether or not the query succeeded, as long as the
                ' connection had opened.
                ConnessioneDB.Close()

            Else

                'errore in caricamento

            End If

        Else

            'errore riga non trovata

        End If

    End Sub

    ''' <summary>
    ''' Runs the base handling first, then opens the workstation detail window. A double-click on
    ''' the header has RowIndex -1 and is ignored. The pointer comes from the first selected row,
    ''' not from e.RowIndex, and relies on the click having already selected that row.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)

        MyBase.EseguiGrigliaDatiVBCellMouseDoubleClick(sender, e)

        If (e.RowIndex >= 0) Then

            'recupera il puntatore alla postazione dalla riga selezionata
            Dim PuntatoreOggettoPostazione350 As PuntatoreOggettoPostazione = GrigliaDatiVB.SelectedRows(0).Tag

            ' MostraOggettoPostazione receives the same PuntatoreOggettoPostazione object that is
            ' stored in the row Tag.
            MostraOggettoPostazione(PuntatoreOggettoPostazione350)


        End If

    End Sub

    ''' <summary>
    ''' Handles a mouse press on the grid outside any cell. When no child control lies under the
    ''' pointer, every item that needs a selected workstation is disabled. Refresh and the column
    ''' and layout items stay available.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBMouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        MyBase.EseguiGrigliaDatiVBMouseDown(sender, e)

        ' e.X and e.Y are relative to the grid, which is the coordinate space GetChildAtPoint
        ' expects.
        Dim PuntoSelezionato As Point
        With PuntoSelezionato
            .X = e.X
            .Y = e.Y
        End With

        'cerca il controllo griglia
        If (GrigliaDatiVB.GetChildAtPoint(PuntoSelezionato) Is Nothing) Then

            'click su nessuna cella
            MenuStripPostazioniProprietà.Enabled = False

            ' The disabled set matches the "no row" branch of EseguiGrigliaDatiVBCellMouseDown, so
            ' both paths leave the menu in the same state.
            MenuStripPostazioniTrova.Enabled = False

            'menu estrazione
            MenuStripPostazioniEstrai.Enabled = False
            MenuStripPostazioniEsporta.Enabled = False
            MenuStripPostazioniEsportaPostazione.Enabled = False
            MenuStripPostazioniEsportaPostazioneSalva.Enabled = False
            MenuStripPostazioniEsportaPostazioneInviaA.Enabled = False
            MenuStripPostazioniEsportaQuery.Enabled = False
            MenuStripPostazioniEsportaQuerySalva.Enabled = False
            MenuStripPostazioniEsportaQueryInviaA.Enabled = False

            ' Refresh and the column commands do not depend on a selection, so they are enabled on
            ' every path through these handlers.
            MenuStripPostazioniAggiorna.Enabled = True

            MenuStripPostazioniColonne.Enabled = True
            MenuStripPostazioniColonneGestisci.Enabled = True
            MenuStripPostazioniColonneLayout.Enabled = True
            MenuStripPostazioniColonneLayoutSalva.Enabled = True
            ' Apply and Delete are enabled here, and CaricaSottomenuLayouts, called at menu
            ' opening, disables them again if no layout is stored.
            MenuStripPostazioniColonneLayoutApplica.Enabled = True
            MenuStripPostazioniColonneLayoutElimina.Enabled = True

            MenuStripPostazioniTrasferisci.Enabled = False
            MenuStripPostazioniUscita.Enabled = False

            MenuStripPostazioniApriChiamata.Enabled = False
            MenuStripPostazioniElimina.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Adjusts the selection on a right-click and then sets menu enablement from the number of
    ''' selected rows. A press on the column header (RowIndex -1) gets the same state as a press on
    ''' empty space.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)

        MyBase.EseguiGrigliaDatiVBCellMouseDown(sender, e)

        If (e.RowIndex >= 0) Then

            ' A right-click on a row that is not selected first clears the other selections,
            ' unless Control is held. It then selects the clicked row, so the context menu always
            ' acts on a set that includes it.
            If (e.Button = Windows.Forms.MouseButtons.Right) Then

                If (GrigliaDatiVB.Rows(e.RowIndex).Selected = False) Then
                    ' This compares the whole modifier state, so Ctrl+Shift is not equal to
                    ' Keys.Control and still clears the selection.
                    If (Control.ModifierKeys <> Keys.Control) Then
                        ' Clears rows one by one across the whole grid; rows already selected are
                        ' left alone, because this branch runs only when the clicked row was
                        ' unselected.
                        For IndiceRiga As Integer = 0 To GrigliaDatiVB.Rows.Count - 1
                            GrigliaDatiVB.Rows(IndiceRiga).Selected = False
                        Next
                    End If
                End If

                ' Runs for a right-click whether or not the row was already selected, so a
                ' selected row stays selected.
                GrigliaDatiVB.Rows(e.RowIndex).Selected = True

            End If

            ' Exactly one selected row enables every item. With two or more, Properties, Find and
            ' all Export items are disabled, while Extract, Move, Move to exit, Open ticket and
            ' Delete stay enabled.
            If (GrigliaDatiVB.SelectedRows.Count = 1) Then

                MenuStripPostazioniProprietà.Enabled = True

                MenuStripPostazioniTrova.Enabled = True

                'menu estrazione
                MenuStripPostazioniEstrai.Enabled = True
                MenuStripPostazioniEsporta.Enabled = True
                MenuStripPostazioniEsportaPostazione.Enabled = True
                MenuStripPostazioniEsportaPostazioneSalva.Enabled = True
                MenuStripPostazioniEsportaPostazioneInviaA.Enabled = True
                MenuStripPostazioniEsportaQuery.Enabled = True
                MenuStripPostazioniEsportaQuerySalva.Enabled = True
                MenuStripPostazioniEsportaQueryInviaA.Enabled = True

                MenuStripPostazioniAggiorna.Enabled = True

                MenuStripPostazioniColonne.Enabled = True
                MenuStripPostazioniColonneGestisci.Enabled = True
                MenuStripPostazioniColonneLayout.Enabled = True
                MenuStripPostazioniColonneLayoutSalva.Enabled = True
                MenuStripPostazioniColonneLayoutApplica.Enabled = True
                MenuStripPostazioniColonneLayoutElimina.Enabled = True

                MenuStripPostazioniTrasferisci.Enabled = True
                MenuStripPostazioniUscita.Enabled = True

                MenuStripPostazioniApriChiamata.Enabled = True
                MenuStripPostazioniElimina.Enabled = True

            Else

                ' Multiple selection: items tied to a single record are off. Extract stays on
                ' because its text, set at menu opening, reports the count.
                MenuStripPostazioniProprietà.Enabled = False

                MenuStripPostazioniTrova.Enabled = False

                'menu estrazione
                MenuStripPostazioniEstrai.Enabled = True
                ' Every item in the export tree, both Postazione and Query with their Save and
                ' Send-to entries, is disabled together.
                MenuStripPostazioniEsporta.Enabled = False
                MenuStripPostazioniEsportaPostazione.Enabled = False
                MenuStripPostazioniEsportaPostazioneSalva.Enabled = False
                MenuStripPostazioniEsportaPostazioneInviaA.Enabled = False
                MenuStripPostazioniEsportaQuery.Enabled = False
                MenuStripPostazioniEsportaQuerySalva.Enabled = False
                MenuStripPostazioniEsportaQueryInviaA.Enabled = False

                MenuStripPostazioniAggiorna.Enabled = True

                MenuStripPostazioniColonne.Enabled = True
                MenuStripPostazioniColonneGestisci.Enabled = True
                MenuStripPostazioniColonneLayout.Enabled = True
                MenuStripPostazioniColonneLayoutSalva.Enabled = True
                MenuStripPostazioniColonneLayoutApplica.Enabled = True
                MenuStripPostazioniColonneLayoutElimina.Enabled = True

                ' Move, Move to exit, Open ticket and Delete remain available for the whole
                ' multi-row selection.
                MenuStripPostazioniTrasferisci.Enabled = True
                MenuStripPostazioniUscita.Enabled = True

                MenuStripPostazioniApriChiamata.Enabled = True
                MenuStripPostazioniElimina.Enabled = True

            End If

        Else

            'click su nessuna riga
            MenuStripPostazioniProprietà.Enabled = False

            ' No row under the pointer: the disabled set is the same as in
            ' EseguiGrigliaDatiVBMouseDown.
            MenuStripPostazioniTrova.Enabled = False

            'menu estrazione
            MenuStripPostazioniEstrai.Enabled = False
            MenuStripPostazioniEsporta.Enabled = False
            MenuStripPostazioniEsportaPostazione.Enabled = False
            MenuStripPostazioniEsportaPostazioneSalva.Enabled = False
            MenuStripPostazioniEsportaPostazioneInviaA.Enabled = False
            MenuStripPostazioniEsportaQuery.Enabled = False
            MenuStripPostazioniEsportaQuerySalva.Enabled = False
            MenuStripPostazioniEsportaQueryInviaA.Enabled = False

            MenuStripPostazioniAggiorna.Enabled = True

            MenuStripPostazioniColonne.Enabled = True
            MenuStripPostazioniColonneGestisci.Enabled = True
            MenuStripPostazioniColonneLayout.Enabled = True
            MenuStripPostazioniColonneLayoutSalva.Enabled = True
            MenuStripPostazioniColonneLayoutApplica.Enabled = True
            MenuStripPostazioniColonneLayoutElimina.Enabled = True

            ' Without a row, the commands that act on selected workstations are disabled together
            ' with the export tree.
            MenuStripPostazioniTrasferisci.Enabled = False
            MenuStripPostazioniUscita.Enabled = False

            MenuStripPostazioniApriChiamata.Enabled = False
            MenuStripPostazioniElimina.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' After a column is dragged to a new place, the display index of every grid column is copied
    ''' into TabellaPostazioni_internal by column name. The order is then saved through
    ''' ScriviChiaveOrdineColonne, so later row reads and layouts use the new order.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBColumnDisplayIndexChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)

        MyBase.EseguiGrigliaDatiVBColumnDisplayIndexChanged(sender, e)

        With TabellaPostazioni_internal

            'imposta gli indici di ordinamento delle colonne
            For PosizioneColonna As Integer = 0 To GrigliaDatiVB.Columns.Count - 1
                ' Matching is by the grid column's Name. All columns are rewritten, not only the
                ' moved one, because a single move shifts the display indices of the others.
                .ImpostaOrdineColonnaPerNome(GrigliaDatiVB.Columns(PosizioneColonna).Name, GrigliaDatiVB.Columns(PosizioneColonna).DisplayIndex)
            Next

            'aggiorna nel database
            .ScriviChiaveOrdineColonne("")

        End With

    End Sub

    ''' <summary>
    ''' Prepares the context menu each time it opens. The open-ticket item and its separator are
    ''' hidden when the database configuration is SMALLBUSINESS. The labels show the selection
    ''' count, and both dynamic submenus are rebuilt.
    ''' </summary>
    Private Sub ContextMenuStripPostazioni_Opening(sender As Object, e As CancelEventArgs) Handles ContextMenuStripPostazioni.Opening

        'aggiorna la visibilità del pulsante di apertura della chiamata
        If (LogiXSP_internal.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer_internal, NomeDataBase_internal) = ConfigurazioneLanleRix.SMALLBUSINESS) Then
            MenuStripPostazioniApriChiamata.Visible = False
            MenuStripPostazioniFiller3.Visible = False
        Else
            MenuStripPostazioniApriChiamata.Visible = True
            MenuStripPostazioniFiller3.Visible = True
        End If

        'AGGIORNA LE OPZIONI AL MOMENTO DELL'APERTURA DEL CONTEXT MENU

        If ((GrigliaDatiVB.RowCount > 0) AndAlso (GrigliaDatiVB.SelectedRows.Count > 0)) Then

            'aggiorna il testo del menu estrazione 
            MenuStripPostazioniEstrai.Text = My.Resources.Estrai
            ' Label format is resource text, space, count, space, noun. For example, 3 selected
            ' rows give Estrai + " 3 " + the lower-cased plural resource.
            MenuStripPostazioniEstrai.Text &= " " & GrigliaDatiVB.SelectedRows.Count & " "

            MenuStripPostazioniTrasferisci.Text = My.Resources.Sposta
            MenuStripPostazioniTrasferisci.Text &= " " & GrigliaDatiVB.SelectedRows.Count & " "

            MenuStripPostazioniUscita.Text = My.Resources.Sposta_in_uscita
            MenuStripPostazioniUscita.Text &= " " & GrigliaDatiVB.SelectedRows.Count & " "

            MenuStripPostazioniApriChiamata.Text = My.Resources.Apri
            MenuStripPostazioniApriChiamata.Text &= " " & GrigliaDatiVB.SelectedRows.Count & " "

            ' More than one row uses the plural nouns (Postazioni, Tickets), and a single row uses
            ' the singular (Postazione, Ticket). The open-ticket label counts tickets, one per
            ' selected workstation.
            If (GrigliaDatiVB.SelectedRows.Count > 1) Then

                MenuStripPostazioniEstrai.Text &= My.Resources.Postazioni.ToLower

                MenuStripPostazioniTrasferisci.Text &= My.Resources.Postazioni.ToLower

                MenuStripPostazioniUscita.Text &= My.Resources.Postazioni.ToLower

                MenuStripPostazioniApriChiamata.Text &= My.Resources.Tickets.ToLower

            Else

                MenuStripPostazioniEstrai.Text &= My.Resources.Postazione.ToLower

                MenuStripPostazioniTrasferisci.Text &= My.Resources.Postazione.ToLower

                MenuStripPostazioniUscita.Text &= My.Resources.Postazione.ToLower

                MenuStripPostazioniApriChiamata.Text &= My.Resources.Ticket.ToLower

            End If

        End If

        ' Both submenus are rebuilt on every opening, so they follow the MDI windows now open and
        ' the layouts now in the registry.
        CaricaSottomenuUnisciCon()

        CaricaSottomenuLayouts()

    End Sub

    ''' <summary>
    ''' Fills the "merge with" submenu with the other MDI child windows that use the same server,
    ''' database and query type. The root item stays disabled until the first match, and that match
    ''' also clears any previous items. If nothing matches, old items may remain, but they cannot be
    ''' reached because the root is disabled.
    ''' </summary>
    Public Overrides Sub CaricaSottomenuUnisciCon()

        'resetta una variabile di controllo per filtrare le duplicazioni o i cambiamenti di server o di database
        Dim SwConnessioneCorretta As Boolean = False

        'abilita o disabilita il menu root
        MenuStripPostazioniUnisciCon.Enabled = False

        ' Each MDI child is cast to FormMDIChildGenerico by the For Each. A child of any other
        ' type would raise InvalidCastException.
        For Each Finestra As FormMDIChildGenerico In FinestraMDIMain_global.MdiChildren
            ' Comparing window handles excludes this window from its own list.
            If (Finestra.Handle <> Me.Handle) Then
                ' Server and database names are compared after trimming and upper-casing, so "Srv1
                ' " and "SRV1" match. The query type has to be equal as well. Plain And evaluates
                ' all three tests.
                If (Finestra.NomeServer.Trim.ToUpper = NomeServer_internal.Trim.ToUpper) And (Finestra.NomeDatabase.Trim.ToUpper = NomeDataBase_internal.Trim.ToUpper) And (Finestra.TipoQuery = TipoQuerySQL_internal) Then

                    If (SwConnessioneCorretta = False) Then
                        SwConnessioneCorretta = True
                        MenuStripPostazioniUnisciCon.Enabled = True
                        MenuStripPostazioniUnisciCon.DropDownItems.Clear()
                    End If

                    ' Each item shows the other window's caption and keeps its handle in Tag, so
                    ' MenuUnisciCon_Click can find the target window.
                    Dim NuovoMenuItem As ToolStripMenuItem = MenuStripPostazioniUnisciCon.DropDownItems.Add(Finestra.Text)
                    NuovoMenuItem.Tag = Finestra.Handle
                    ' Handlers are attached only to newly created items, and earlier items are
                    ' removed by the Clear above when a match is found.
                    AddHandler NuovoMenuItem.Click, AddressOf MenuUnisciCon_Click

                End If


            End If
        Next

    End Sub

    ''' <summary>
    ''' Builds the Apply and Delete layout submenus from the subkey names under the current user's
    ''' Layouts key for this table. Each subkey name is one layout. When the key is missing or has
    ''' no subkeys, both items are disabled.
    ''' </summary>
    Public Overrides Sub CaricaSottomenuLayouts()

        ' OpenSubKey returns Nothing when the path does not exist, and that case is handled by the
        ' Else branch. The key is opened with write access.
        Dim ChiaveLayout As RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaPostazioni\Layouts", True)

        If (Not (ChiaveLayout Is Nothing)) Then

            'legge tutte le cartelle contenute nel registro 
            Dim RegistryKeyListaCartelleTemplate() As String = ChiaveLayout.GetSubKeyNames

            ' With at least one layout, both submenus are enabled and rebuilt from the same list
            ' of names.
            If (RegistryKeyListaCartelleTemplate.Length > 0) Then

                MenuStripPostazioniColonneLayoutApplica.Enabled = True
                MenuStripPostazioniColonneLayoutElimina.Enabled = True

                'carica il menu applica
                MenuStripPostazioniColonneLayoutApplica.DropDownItems.Clear()

                ' Item text is the layout name, which MenuLayoutApplica_Click reads back from
                ' sender.Text.
                For Each NomeLayout As String In RegistryKeyListaCartelleTemplate
                    Dim ElementoMenu As ToolStripMenuItem = MenuStripPostazioniColonneLayoutApplica.DropDownItems.Add(NomeLayout)
                    AddHandler ElementoMenu.Click, AddressOf MenuLayoutApplica_Click
                Next

                'carica il menu elimina
                MenuStripPostazioniColonneLayoutElimina.DropDownItems.Clear()

                ' The Delete list mirrors the Apply list, one item per subkey, handled by
                ' MenuLayoutElimina_Click.
                For Each NomeLayout As String In RegistryKeyListaCartelleTemplate
                    Dim ElementoMenu As ToolStripMenuItem = MenuStripPostazioniColonneLayoutElimina.DropDownItems.Add(NomeLayout)
                    AddHandler ElementoMenu.Click, AddressOf MenuLayoutElimina_Click
                Next

            Else
                MenuStripPostazioniColonneLayoutApplica.Enabled = False
                MenuStripPostazioniColonneLayoutElimina.Enabled = False
            End If

            ' The key is closed only when it was opened; in the Else branch there is nothing to
            ' close.
            ChiaveLayout.Close()

        Else

            'la chiave non esiste
            MenuStripPostazioniColonneLayoutApplica.Enabled = False
            MenuStripPostazioniColonneLayoutElimina.Enabled = False

        End If
    End Sub

    ''' <summary>
    ''' Asks for a layout name and saves the current column visibility and order under it. An
    ''' existing name needs a Yes to overwrite, and a new name is saved without asking. The layout
    ''' submenus are not rebuilt here; they pick up the new layout the next time the context menu
    ''' opens.
    ''' </summary>
    Private Sub MenuStripPostazioniLayoutSalva_Click(sender As Object, e As EventArgs) Handles MenuStripPostazioniColonneLayoutSalva.Click

        'inserimento del nome del layout
        Dim FinestraInserimento As New FormInserimentoNomeLayout
        Dim NomeLayout As String = ""
        ' NomeLayout starts empty and is passed to the dialog. It is used as the layout name only
        ' when the dialog returns OK.
        If (FinestraInserimento.ShowDialogConDati(NomeLayout) = Windows.Forms.DialogResult.OK) Then

            Dim RispostaDialogo As DialogResult

            If (TabellaPostazioni_internal.LayoutGiàPresente(NomeLayout)) Then
                RispostaDialogo = MsgBox(My.Resources.Il_layout_specificato_esiste_già_Vuoi_sovrascriverlo, MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton1, My.Resources.Attenzione)
            Else
                ' A new name is treated as an automatic Yes, so a single check below covers both
                ' cases.
                RispostaDialogo = Windows.Forms.DialogResult.Yes
            End If

            If (RispostaDialogo = Windows.Forms.DialogResult.Yes) Then

                'salva le colonne

                TabellaPostazioni_internal.ScriviChiaveMostraColonne(NomeLayout)
                ' Visibility and order are written under the same name, so an applied layout
                ' restores both.
                TabellaPostazioni_internal.ScriviChiaveOrdineColonne(NomeLayout)

                MsgBox(My.Resources.Il_layout_specificato_è_stato_salvato, MsgBoxStyle.Information, My.Resources.Attenzione)


            End If
        End If

    End Sub

    ''' <summary>
    ''' Applies the layout whose name is the clicked item's text, after the user confirms. The
    ''' visibility and order keys are read into TabellaPostazioni_internal, and the header is
    ''' rebuilt before the grid reloads.
    ''' </summary>
    Public Sub MenuLayoutApplica_Click(sender As Object, e As EventArgs)

        'estrae il nome del layout dal menu che ha scatenato evento
        Dim NomeLayout As String = sender.text

        ' The default button is Yes (DefaultButton1), so pressing Enter confirms.
        If (MsgBox(My.Resources.Confermi_l_applicazione_di_questo_layout_come_predefinito, MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton1 Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes) Then

            ' While a load is running the layout and the columns stay, and the load refuses the
            ' reload with its message.
            If Not SwCaricamentoGrigliaDatiInEsecuzione_internal Then
                'applica il layout
                TabellaPostazioni_internal.LeggiChiaveMostraColonne(NomeLayout)
                ' Order is read after visibility, the same sequence the save uses.
                ' AggiungiTestataTabellaPostazioni then rebuilds the columns from both.
                TabellaPostazioni_internal.LeggiChiaveOrdineColonne(NomeLayout)

                'reimposta le colonne e ricarica la griglia con i nuovi parametri
                AggiungiTestataTabellaPostazioni()
            End If
            ' Called outside the guard, so a confirmed apply always requests a reload, whether or
            ' not the layout was applied.
            CaricaTabellaPostazioniAsincrona()


        End If

    End Sub

End Class
