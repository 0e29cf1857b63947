Imports System.Data.SqlClient
Imports System.Data.SqlDbType
Imports System.Data.SqlTypes
Imports Microsoft.SqlServer.Server

Partial Public Class UserDefinedFunctions

    ''' <summary>
    ''' Returns True only for a ticket that meets all of these conditions: it is closed, it is not
    ''' yet evaluated, its contract allows evaluation (or the organization defaults do, when the
    ''' ticket has no supplier), and it is still within the allowed minutes after closing. A missing
    ''' ticket, a failed query or a missing contract or organization row all give False. The result
    ''' depends on the current time, so the same ticket can turn from True to False without any data
    ''' change.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNIsTicketMissingEvaluation(ByVal SIDOrganizzazione As SqlGuid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As SqlInt16, ByVal NumeroChiamata As SqlInt32) As SqlBoolean

        'Tabelle riferite
        '   StoricoChiamate
        '   Contratti
        '   Organizzazioni

        'Colonne referite
        '   StoricoChiamate.SIDFornitoreSupporto
        '   StoricoChiamate.SIDContratto
        '   StoricoChiamate.DataChiusura
        '   StoricoChiamate.DataValutazione
        '   Contratti.ConsentiValutazioneChiamate
        '   Contratti.MinutiPerValutazioneChiamataUtente
        '   Organizzazioni.ChiamateSenzaFornitoreEContrattoConsentiValutazioneChiamate
        '   Organizzazioni.ChiamateSenzaFornitoreEContrattoMinutiPerValutazioneChiamataUtente

        'Valore di ritorno
        'Indica che una chiamata puo' essere valutata dall'utente
        ',ma l'utente non ha ancora effettuato la valutazione
        Dim Ritorno As Boolean

        Dim Conn As SqlConnection
        Dim Criterio As String = ""
        Dim ErrMessage As String = ""
        Dim Cmd As SqlCommand = Nothing
        Dim Rdr As SqlDataReader = Nothing
        Dim Errore As Boolean = False
        ' GUID_NULLO and DATA_DUMMY stand for "no value". A null date column makes GetDateTime
        ' throw, and the Catch blocks below turn it into DATA_DUMMY. Later tests therefore compare
        ' against DATA_DUMMY instead of checking for null.
        Dim SIDFornitoreSupporto As Guid = GUID_NULLO
        Dim SIDContratto As Guid = GUID_NULLO
        Dim DataChiusura As SqlDateTime = DATA_DUMMY
        Dim DataValutazione As SqlDateTime = DATA_DUMMY

        Dim SwConsentiValutazioneChiamate As Boolean = False
        Dim MinutiPerValutazioneChiamataUtente As Int16 = 0

        Ritorno = False

        ' The context connection runs inside the calling statement's session and transaction, so
        ' these queries see the caller's uncommitted changes. Querying through it requires
        ' DataAccess Read on the attribute.
        Conn = New SqlConnection("context connection=true")
        Conn.Open()

        Criterio = "select SIDFornitoreSupporto, SIDContratto, DataChiusura, DataValutazione"
        Criterio += " from StoricoChiamate"
        Criterio += " where SIDOrganizzazione = @SIDOrganizzazione"
        Criterio += "   and SIDTipoChiamata = @SIDTipoChiamata"
        Criterio += "   and AnnoRiferimento = @AnnoRiferimento"
        Criterio += "   and NumeroChiamata = @NumeroChiamata"

        Cmd = New SqlCommand(Criterio, Conn)
        Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        Cmd.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
        Cmd.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
        Cmd.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
        Try
            Rdr = Cmd.ExecuteReader
        Catch ex As Exception
            Errore = True
            ErrMessage = ex.Message
        End Try

        If Not Errore Then
            With Rdr
                If .HasRows Then
                    .Read()
                    SIDFornitoreSupporto = .GetGuid(0)
                    SIDContratto = .GetGuid(1)
                    Try
                        DataChiusura = CType(.GetDateTime(2), SqlDateTime)
                    Catch ex As Exception
                        DataChiusura = DATA_DUMMY
                    End Try
                    Try
                        DataValutazione = CType(.GetDateTime(3), SqlDateTime)
                    Catch ex As Exception
                        DataValutazione = DATA_DUMMY
                    End Try

                End If
                ' The first reader must be closed before the second command runs on the same
                ' context connection, because that connection allows only one open reader at a
                ' time. If this Close moved below the second ExecuteReader, that call would fail
                ' into its Catch and the function would return False.
                .Close()
            End With

            ' An evaluation date settles the answer first. An evaluated ticket returns False
            ' whether it is open or closed.
            If DataValutazione <> DATA_DUMMY Then
                'Se la chiamata e' gia' stata valutata
                Ritorno = False
            Else
                'Se la chiamata e' stata gia' chiusa, ma non e' ancora stata valutata
                If DataChiusura <> DATA_DUMMY Then
                    'Per poter sapere se la valutazione chiamata e' consentita
                    'occorre determinare se la valutazione chiamate e' consentita
                    'in relazione al contratto utilizzato
                    If SIDFornitoreSupporto = GUID_NULLO Then
                        'Controllo parametri chiamate aperte senza fornitore e contratto
                        Criterio = _
                            "select ChiamateSenzaFornitoreEContrattoConsentiValutazioneChiamate, ChiamateSenzaFornitoreEContrattoMinutiPerValutazioneChiamataUtente"
                        Criterio += " from Organizzazioni"
                        Criterio += " where SIDOrganizzazione = @SIDOrganizzazione"
                    Else
                        'Controllo parametri relativi ad uno specifico contratto
                        Criterio = "select ConsentiValutazioneChiamate, MinutiPerValutazioneChiamataUtente"
                        Criterio += " from Contratti"
                        Criterio += " where SIDOrganizzazione = @SIDOrganizzazione"
                        Criterio += "   and SIDFornitore = @SIDFornitore"
                        Criterio += "   and SIDContratto = @SIDContratto"
                    End If

                    Cmd = New SqlCommand(Criterio, Conn)
                    Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    ' The supplier and contract parameters are added only for the Contratti query.
                    ' The Organizzazioni query names only @SIDOrganizzazione.
                    If SIDFornitoreSupporto <> GUID_NULLO Then
                        Cmd.Parameters.AddWithValue("@SIDFornitore", SIDFornitoreSupporto)
                        Cmd.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                    End If
                    Try
                        Rdr = Cmd.ExecuteReader
                    Catch ex As Exception
                        Errore = True
                        ErrMessage = ex.Message
                    End Try

                    ' If this second query fails, SwConsentiValutazioneChiamate stays False and
                    ' the function returns False.
                    If Not Errore Then
                        With Rdr
                            ' With no matching Contratti or Organizzazioni row,
                            ' SwConsentiValutazioneChiamate stays False and the result is False.
                            If .HasRows Then
                                .Read()
                                SwConsentiValutazioneChiamate = .GetBoolean(0)
                                ' GetInt16 expects a smallint column, so the window tops out at
                                ' 32767 minutes, about 22.7 days.
                                MinutiPerValutazioneChiamataUtente = .GetInt16(1)
                            End If
                            .Close()
                        End With
                    End If

                    ' Example: a ticket closed at 10:00 with 120 minutes allowed is eligible until
                    ' 12:00. From 12:00 exactly it is False, because the comparison is strictly
                    ' greater. Now is the server's local clock, so DataChiusura has to be in that
                    ' same time base. With 0 minutes the result is False as soon as the closing
                    ' time has passed.
                    If SwConsentiValutazioneChiamate Then
                        'Se la chiamata puo' essere valutata in relazione
                        'al supporto/contratto, controllo che non sia ancora
                        'trascorso il tempo concesso per la valutazione
                        If DateAdd(DateInterval.Minute, CType(MinutiPerValutazioneChiamataUtente, Double), CType(DataChiusura, Date)) > Now Then
                            Ritorno = True
                        End If
                    End If

                End If
            End If

        End If

        Conn.Close()

        Return Ritorno

    End Function

    ''' <summary>
    ''' Combines the separate opening, suspension, assignment, approval, work and evaluation aspects
    ''' into one StatusChiamata, returned as a byte. FNTicketStatusDescription turns that byte into
    ''' readable text.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNTicketStatus(ByVal SIDOrganizzazione As SqlGuid, ByVal SIDTipoChiamata As SqlGuid, ByVal AnnoRiferimento As SqlInt16, ByVal NumeroChiamata As SqlInt32) As SqlByte

        Dim DataApertura As SqlDateTime = DATA_DUMMY
        Dim DataAssegnazioneCorrente As SqlDateTime = DATA_DUMMY
        Dim DataApprovazione As SqlDateTime = DATA_DUMMY
        Dim DataAnnullamento As SqlDateTime = DATA_DUMMY
        Dim DataLavorazioneCorrente As SqlDateTime = DATA_DUMMY
        Dim DataSospensione As SqlDateTime = DATA_DUMMY
        Dim DataChiusura As SqlDateTime = DATA_DUMMY
        Dim DataValutazione As SqlDateTime = DATA_DUMMY

        Dim StatusChiamata As StatusChiamata = StatusChiamata.INDEFINITO
        Dim StatusChiamataApertura As StatusChiamataApertura = StatusChiamataApertura.INDEFINITO
        Dim StatusChiamataSospensione As StatusChiamataSospensione = StatusChiamataSospensione.INDEFINITO
        Dim StatusChiamataAssegnazione As StatusChiamataAssegnazione = StatusChiamataAssegnazione.INDEFINITO
        Dim StatusChiamataApprovazione As StatusChiamataApprovazione = StatusChiamataApprovazione.INDEFINITO
        Dim StatusChiamataLavorazione As StatusChiamataLavorazione = StatusChiamataLavorazione.INDEFINITO
        Dim StatusChiamataValutazione As StatusChiamataValutazione = StatusChiamataValutazione.INDEFINITO

        Dim Conn As SqlConnection
        Dim Cmd As SqlCommand = Nothing
        Dim Criterio As String = ""
        Dim ErrMessage As String = ""
        Dim Errore As Boolean = False
        Dim Rdr As SqlDataReader = Nothing

        Dim SwApprovataChiamata As Boolean = False
        Dim IdUtenteSospensione As Guid = GUID_NULLO
        Dim ContoIndice As Int32 = 0
        Dim SwApprovazioneRichiesta As Boolean = False
        Dim SwValutazioneRichiesta As Boolean = False

        Conn = New SqlConnection("context connection=true")
        Conn.Open()

        Criterio = "select DataApertura, DataAssegnazioneCorrente, DataApprovazione, SwChiamataApprovata, DataAnnullamento,"
        Criterio += "   DataLavorazioneCorrente, DataSospensione, SIDSospensione, DataChiusura, DataValutazione,"
        ' These two columns are computed per row by the database functions.
        ' FNIsTicketMissingEvaluation is True only while the evaluation window is still open. Once
        ' the window expires, a closed and unevaluated ticket reads as VALUTAZIONE_NON_RICHIESTA.
        ' Its status then changes from the pending-evaluation value to CHIUSA or CHIUSA_APPROVATA
        ' with no change to the stored data.
        Criterio += "   dbo.FNIsTicketMissingApproval(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata),"
        Criterio += "   dbo.FNIsTicketMissingEvaluation(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)"
        Criterio += " from StoricoChiamate"
        Criterio += " where SIDOrganizzazione = @SIDOrganizzazione"
        Criterio += "   and SIDTipoChiamata = @SIDTipoChiamata"
        Criterio += "   and AnnoRiferimento = @AnnoRiferimento"
        Criterio += "   and NumeroChiamata = @NumeroChiamata"

        Cmd = New SqlCommand(Criterio, Conn)
        Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        Cmd.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
        Cmd.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
        Cmd.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
        Try
            Rdr = Cmd.ExecuteReader
        Catch ex As Exception
            Errore = True
            ErrMessage = ex.Message
        End Try

        ' If the query fails, every aspect stays INDEFINITO and the function returns
        ' StatusChiamata.INDEFINITO.
        If Not Errore Then
            With Rdr
                ' With no matching row, every date stays DATA_DUMMY and every flag stays False.
                ' That combination maps to APERTA, not INDEFINITO.
                If .HasRows Then
                    .Read()
                    ' ContoIndice walks the columns in the order of the select list above. Adding,
                    ' removing or moving a column there needs the same change here. Otherwise
                    ' values land in the wrong variables, or a GetDateTime throws into its Catch
                    ' and the value quietly becomes DATA_DUMMY.
                    ContoIndice = 0
                    Try
                        DataApertura = CType(.GetDateTime(ContoIndice), SqlDateTime)
                    Catch ex As Exception
                        ErrMessage = ex.Message
                        DataApertura = DATA_DUMMY
                    End Try
                    ContoIndice += 1
                    Try
                        DataAssegnazioneCorrente = CType(.GetDateTime(ContoIndice), SqlDateTime)
                    Catch ex As Exception
                        ErrMessage = ex.Message
                        DataAssegnazioneCorrente = DATA_DUMMY
                    End Try
                    ContoIndice += 1
                    Try
                        DataApprovazione = CType(.GetDateTime(ContoIndice), SqlDateTime)
                    Catch ex As Exception
                        ErrMessage = ex.Message
                        DataApprovazione = DATA_DUMMY
                    End Try
                    ContoIndice += 1
                    Try
                        ' A null SwChiamataApprovata counts as not approved. A ticket with
                        ' DataApprovazione set but no flag therefore becomes NON_APPROVATA.
                        SwApprovataChiamata = .GetBoolean(ContoIndice)
                    Catch ex As Exception
                        SwApprovataChiamata = False
                    End Try
                    ContoIndice += 1
                    Try
                        DataAnnullamento = CType(.GetDateTime(ContoIndice), SqlDateTime)
                    Catch ex As Exception
                        ErrMessage = ex.Message
                        DataAnnullamento = DATA_DUMMY
                    End Try
                    ContoIndice += 1
                    Try
                        DataLavorazioneCorrente = CType(.GetDateTime(ContoIndice), SqlDateTime)
                    Catch ex As Exception
                        ErrMessage = ex.Message
                        DataLavorazioneCorrente = DATA_DUMMY
                    End Try
                    ContoIndice += 1
                    Try
                        DataSospensione = CType(.GetDateTime(ContoIndice), SqlDateTime)
                    Catch ex As Exception
                        ErrMessage = ex.Message
                        DataSospensione = DATA_DUMMY
                    End Try
                    ContoIndice += 1
                    Try
                        IdUtenteSospensione = .GetGuid(ContoIndice)
                    Catch ex As Exception
                        ErrMessage = ex.Message
                        IdUtenteSospensione = GUID_NULLO
                    End Try
                    ContoIndice += 1
                    Try
                        DataChiusura = CType(.GetDateTime(ContoIndice), SqlDateTime)
                    Catch ex As Exception
                        ErrMessage = ex.Message
                        DataChiusura = DATA_DUMMY
                    End Try
                    ContoIndice += 1
                    Try
                        DataValutazione = CType(.GetDateTime(ContoIndice), SqlDateTime)
                    Catch ex As Exception
                        ErrMessage = ex.Message
                        DataValutazione = DATA_DUMMY
                    End Try
                    ContoIndice += 1
                    SwApprovazioneRichiesta = .GetBoolean(ContoIndice)
                    ContoIndice += 1
                    SwValutazioneRichiesta = .GetBoolean(ContoIndice)
                End If
                .Close()
            End With

            ' Closing is tested before cancellation, so a ticket that carries both dates is
            ' CHIUSA, not ANNULLATA.
            If DataChiusura = DATA_DUMMY Then
                If DataAnnullamento = DATA_DUMMY Then
                    'Se la chiamata non e' ancora annullata, la chiamata e' aperta
                    StatusChiamataApertura = StatusChiamataApertura.APERTA
                Else
                    'Se la chiamata e' stata annullata, la chiamata e' annullata e quindi chiusa
                    'Una chiamata annullata non avra' nessuno degli altri stati di sospensione,
                    'di assegnazione, di approvazione, di lavorazione, di valutazione.
                    'Pertanto, se la chiamata e' annullata occorre solo impostare
                    '   uno stato di apertura annullata.
                    StatusChiamataApertura = StatusChiamataApertura.ANNULLATA
                End If
            Else
                'Se la chiamata e' chiusa, lo stato apertura e' chiusa
                StatusChiamataApertura = StatusChiamataApertura.CHIUSA
            End If

            'Determinazione lo StatusChiamataSospensione
            If DataSospensione = DATA_DUMMY Then
                'Se non e' ancora stata effettuata una sospensione della chiamata
                'la chiamata e' considerata NON sospesa
                StatusChiamataSospensione = StatusChiamataSospensione.NON_SOSPESA
            Else
                ' A suspension made by GUID_SISTEMA counts as administrative. Any other value of
                ' SIDSospensione gives an ordinary suspension.
                If IdUtenteSospensione = GUID_SISTEMA Then
                    StatusChiamataSospensione = StatusChiamataSospensione.SOSPENSIONE_AMMINISTRATIVA
                Else
                    StatusChiamataSospensione = StatusChiamataSospensione.SOSPESA
                End If
            End If

            'Determino lo status dell'assegnazione corrente
            If DataAssegnazioneCorrente = DATA_DUMMY Then
                'Se la data di assegnazione corrente e' dummy, la
                'chiamata NON e' assegnata
                StatusChiamataAssegnazione = StatusChiamataAssegnazione.NON_ASSEGNATA
            Else
                'Altrimenti e' assegnata
                StatusChiamataAssegnazione = StatusChiamataAssegnazione.ASSEGNATA
            End If

            'Determina lo status dell'approvazione
            If DataApprovazione = DATA_DUMMY Then
                ' SwApprovazioneRichiesta is not a stored column. It is the result of
                ' FNIsTicketMissingApproval, evaluated in the query above.
                If SwApprovazioneRichiesta Then
                    'Se la data di approvazione e' dummy e l'approvazione e' richiesta per
                    'la chiamata, la chiamata deve ancora essere approvata
                    StatusChiamataApprovazione = StatusChiamataApprovazione.IN_ATTESA_DI_APPROVAZIONE
                Else
                    'Se la data di approvazione e' dummy e l'approvazione non e'
                    'richiesta per la chiamata, la chiamata NON e' soggetta ad approvazione
                    'quindi non necessita di essere approvata
                    StatusChiamataApprovazione = StatusChiamataApprovazione.APPROVAZIONE_NON_RICHIESTA
                End If
            Else
                'Se l'approvazione ha una data diversa da dummy, la chiamata e' stata
                'valutata. In tal caso occorre verificare se la chiamata e' stata approvata
                'dall'utente abilitato o meno
                If SwApprovataChiamata Then
                    'Se la chiamata e' stata approvata
                    StatusChiamataApprovazione = StatusChiamataApprovazione.APPROVATA
                Else
                    'Se la chiamata non e' stata approvata
                    StatusChiamataApprovazione = StatusChiamataApprovazione.NON_APPROVATA
                End If
            End If

            'Determinare lo status di lavorazione
            If DataLavorazioneCorrente = DATA_DUMMY Then
                'Se non e' stata registrata la data di inizio lavoro, la chiamata e' da
                'intendersi con presa in carico NON effettuata
                StatusChiamataLavorazione = StatusChiamataLavorazione.LAVORAZIONE_ARRESTATA
            Else
                'Se e' stata registrata la data di inizio lavoro, la chiamata e' da
                'intendersi con presa in carico effettuata
                StatusChiamataLavorazione = StatusChiamataLavorazione.LAVORAZIONE_IN_CORSO
            End If

            'Determinazione dello status della valutazione
            If DataValutazione = DATA_DUMMY Then
                'Se non e' stata effettuata una valutazione della chiamata, occorre
                'distinguere il caso in cui la valutazione della chiamata sia richiesta
                If SwValutazioneRichiesta Then
                    'Se la valutazione e' richiesta, la chiamata e' considerata in attesa di essere valutata
                    StatusChiamataValutazione = StatusChiamataValutazione.IN_ATTESA_DI_VALUTAZIONE
                Else
                    'Se la valutazione non e' richiesta, la chiamata NON deve essere valutata
                    StatusChiamataValutazione = StatusChiamataValutazione.VALUTAZIONE_NON_RICHIESTA
                End If
            Else
                'Se la chiamata e' stata gia' valutata
                StatusChiamataValutazione = StatusChiamataValutazione.VALUTATA
            End If

            Select Case StatusChiamataApertura
                ' Cancellation is final. No other aspect is looked at for an ANNULLATA ticket.
                Case StatusChiamataApertura.ANNULLATA
                    '*******************************************************************
                    'Chiamata annullata
                    '*******************************************************************
                    StatusChiamata = StatusChiamata.ANNULLATA

                Case StatusChiamataApertura.APERTA
                    '*******************************************************************
                    'Chiamata aperta
                    '*******************************************************************
                    Select Case StatusChiamataSospensione
                        ' An administrative suspension overrides approval, assignment and work
                        ' state. The ticket reports only APERTA_SOSPESA_AMMINISTRATIVAMENTE.
                        Case StatusChiamataSospensione.SOSPENSIONE_AMMINISTRATIVA
                            'Le sospensioni amministrative corrispondono allo stato aperta sospesa amministrativamente
                            StatusChiamata = StatusChiamata.APERTA_SOSPESA_AMMINISTRATIVAMENTE
                        Case StatusChiamataSospensione.NON_SOSPESA
                            Select Case StatusChiamataApprovazione
                                Case StatusChiamataApprovazione.APPROVAZIONE_NON_RICHIESTA
                                    ' Work state is looked at only for assigned tickets. An
                                    ' unassigned ticket with a work date is still reported as
                                    ' APERTA.
                                    Select Case StatusChiamataAssegnazione
                                        Case StatusChiamataAssegnazione.NON_ASSEGNATA
                                            'Se la chiamata e' solo aperta
                                            StatusChiamata = StatusChiamata.APERTA
                                        Case StatusChiamataAssegnazione.ASSEGNATA
                                            Select Case StatusChiamataLavorazione
                                                Case StatusChiamataLavorazione.LAVORAZIONE_ARRESTATA
                                                    'Se la chiamata e' aperta ed assegnata, la lavorazione non e'
                                                    ' ancora iniziata
                                                    StatusChiamata = StatusChiamata.APERTA_ASSEGNATA
                                                Case StatusChiamataLavorazione.LAVORAZIONE_IN_CORSO
                                                    'Se la chiamata e' aperta, assegnata ed in lavoro
                                                    StatusChiamata = StatusChiamata.APERTA_ASSEGNATA_IN_LAVORAZIONE
                                            End Select
                                    End Select
                                Case StatusChiamataApprovazione.IN_ATTESA_DI_APPROVAZIONE
                                    'Se la chiamata e' aperta ed e' in attesa di approvazione
                                    Select Case StatusChiamataAssegnazione
                                        Case StatusChiamataAssegnazione.NON_ASSEGNATA
                                            'se la chiamata non e' assegnata lo status e'
                                            ' solo in attesa di approvazione
                                            StatusChiamata = StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE
                                        Case StatusChiamataAssegnazione.ASSEGNATA
                                            'Se la chiamata e' aperta ed e' assegnata, lo status e'
                                            Select Case StatusChiamataLavorazione
                                                Case StatusChiamataLavorazione.LAVORAZIONE_ARRESTATA
                                                    'Se la chiamata e' aperta, in attesa di approvazione
                                                    'assegnata, ma il lavoro non e' ancora avviato
                                                    StatusChiamata = StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE_ASSEGNATA
                                                Case StatusChiamataLavorazione.LAVORAZIONE_IN_CORSO
                                                    'Se la chiamata e' aperta, assegnata ed in lavoro
                                                    StatusChiamata = StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE_ASSEGNATA_IN_LAVORAZIONE
                                            End Select
                                    End Select
                                Case StatusChiamataApprovazione.APPROVATA
                                    Select Case StatusChiamataAssegnazione
                                        Case StatusChiamataAssegnazione.NON_ASSEGNATA
                                            'Se la chiamata e' solo approvata
                                            StatusChiamata = StatusChiamata.APERTA_APPROVATA
                                        Case StatusChiamataAssegnazione.ASSEGNATA
                                            'Se la chiamata e' approvata ed assegnata
                                            Select Case StatusChiamataLavorazione
                                                Case StatusChiamataLavorazione.LAVORAZIONE_ARRESTATA
                                                    'Se la chiamata e' approvata ed assegnata, la lavorazione non e'
                                                    ' ancora iniziata
                                                    StatusChiamata = StatusChiamata.APERTA_APPROVATA_ASSEGNATA
                                                Case StatusChiamataLavorazione.LAVORAZIONE_IN_CORSO
                                                    'Se la chiamata e' approvata, assegnata e ci si sta lavorando
                                                    StatusChiamata = StatusChiamata.APERTA_APPROVATA_ASSEGNATA_IN_LAVORAZIONE
                                            End Select
                                    End Select
                            End Select
                        ' An ordinary suspension is split only by assignment. Approval and work
                        ' state are not reflected in the result.
                        Case StatusChiamataSospensione.SOSPESA
                            'Se la chiamata e' sospesa, lo status e' APERTA_SOSPESA
                            'oppure APERTA_ASSEGNATA_SOSPESA
                            Select Case StatusChiamataAssegnazione
                                Case StatusChiamataAssegnazione.NON_ASSEGNATA
                                    StatusChiamata = StatusChiamata.APERTA_SOSPESA
                                Case StatusChiamataAssegnazione.ASSEGNATA
                                    StatusChiamata = StatusChiamata.APERTA_ASSEGNATA_SOSPESA
                            End Select
                    End Select
                ' Suspension and work state are not consulted for closed tickets. Only approval
                ' and evaluation shape the result.
                Case StatusChiamataApertura.CHIUSA
                    '*******************************************************************
                    'Chiamata chiusa
                    'Lo status delle chiamate chiuse si presenta in funzione dell'esito
                    'dell'approvazione e della valutazione dell'utente
                    'che ha inviato la chiamata.
                    'In particolare lo status si determina come segue:
                    'CHIUSA -> chiusa, non soggetta ad approvazione
                    'CHIUSA_IN_ATTESA_DI_VALUTAZIONE -> chiusa, non soggetta ad approvazione, non valutata dall'utente
                    'CHIUSA_APPROVATA -> chiusa, approvata, non soggetta a valutazione utente
                    'CHIUSA_APPROVATA_IN_ATTESA_DI_VALUTAZIONE -> Chiusa, approvata, non valutata dall'utente
                    'CHIUSA_NON_APPROVATA -> chiusa, non approvata
                    '*******************************************************************
                    Select Case StatusChiamataApprovazione
                        Case StatusChiamataApprovazione.APPROVAZIONE_NON_RICHIESTA
                            Select Case StatusChiamataValutazione
                                Case StatusChiamataValutazione.VALUTAZIONE_NON_RICHIESTA, StatusChiamataValutazione.VALUTATA
                                    'Se la valutazione non e' consentita o e' gia' stata effettuata,
                                    'significa che la chiamata e' da considerarsi CHIUSA
                                    StatusChiamata = StatusChiamata.CHIUSA
                                Case StatusChiamataValutazione.IN_ATTESA_DI_VALUTAZIONE
                                    'Se la valutazione e' richiesta ed ancora non e' stata effettuata
                                    'occorre indicare stato "in attesa di valutazione"
                                    StatusChiamata = StatusChiamata.CHIUSA_IN_ATTESA_DI_VALUTAZIONE
                            End Select
                        Case StatusChiamataApprovazione.IN_ATTESA_DI_APPROVAZIONE
                            'Significa che la chiamata e' stata chiusa ma nonostante cio'
                            'l'approvazione non e' ancora avvenuta. In tal caso lo status
                            'va dichiarato come indefinito
                            StatusChiamata = StatusChiamata.INDEFINITO
                        Case StatusChiamataApprovazione.APPROVATA
                            'Se la chiamata e' stata chiusa ed e' stata approvata
                            Select Case StatusChiamataValutazione
                                Case StatusChiamataValutazione.VALUTAZIONE_NON_RICHIESTA, StatusChiamataValutazione.VALUTATA
                                    'Se la valutazione non e' consentita o e' gia' stata effettuata,
                                    'significa che la chiamata e' da considerarsi CHIUSA_APPROVATA
                                    StatusChiamata = StatusChiamata.CHIUSA_APPROVATA
                                Case StatusChiamataValutazione.IN_ATTESA_DI_VALUTAZIONE
                                    'Se la valutazione e' richiesta ed ancora non e' stata effettuata
                                    'occorre indicare stato "in attesa di valutazione"
                                    StatusChiamata = StatusChiamata.CHIUSA_APPROVATA_IN_ATTESA_DI_VALUTAZIONE
                            End Select
                        ' A rejected closed ticket is CHIUSA_NON_APPROVATA whatever its evaluation
                        ' state.
                        Case StatusChiamataApprovazione.NON_APPROVATA
                            StatusChiamata = StatusChiamata.CHIUSA_NON_APPROVATA
                    End Select
            End Select

        End If

        Conn.Close()

        ' The enum value is returned as SqlByte, so every StatusChiamata member has to stay within
        ' 0 to 255. FNTicketStatusDescription reads the same numbers back.
        Return CType(StatusChiamata, SqlByte)

    End Function

    ''' <summary>
    ''' Maps the byte produced by FNTicketStatus to a fixed English code. A value that matches no
    ''' member keeps the initial "NOT_DEFINED", the same text INDEFINITO gives. Renaming one of
    ''' these strings changes the text every caller receives.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNTicketStatusDescription(ByVal StatusChiamata As SqlByte) As SqlString

        Dim StatusTypeChiamata As StatusChiamata
        Dim Descrizione As String = "NOT_DEFINED"

        StatusTypeChiamata = CType(StatusChiamata, StatusChiamata)

        Select Case StatusTypeChiamata
            Case LanleRix.Database.StatusChiamata.INDEFINITO
                Descrizione = "NOT_DEFINED"
            Case LanleRix.Database.StatusChiamata.APERTA
                Descrizione = "OPEN"
            Case LanleRix.Database.StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE
                Descrizione = "OPEN_PENDING_APPROVAL"
            Case LanleRix.Database.StatusChiamata.APERTA_APPROVATA
                Descrizione = "OPEN_APPROVED"
            Case LanleRix.Database.StatusChiamata.APERTA_ASSEGNATA
                Descrizione = "OPEN_ASSIGNED"
            Case LanleRix.Database.StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE_ASSEGNATA
                Descrizione = "OPEN_PENDING_APPROVAL_ASSIGNED"
            Case LanleRix.Database.StatusChiamata.APERTA_APPROVATA_ASSEGNATA
                Descrizione = "OPEN_APPROVED_ASSIGNED"
            Case LanleRix.Database.StatusChiamata.APERTA_ASSEGNATA_IN_LAVORAZIONE
                Descrizione = "OPEN_ASSIGNED_PROCESSING"
            Case LanleRix.Database.StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE_ASSEGNATA_IN_LAVORAZIONE
                Descrizione = "OPEN_PENDING_APPROVAL_ASSIGNED_PROCESSING"
            Case LanleRix.Database.StatusChiamata.APERTA_APPROVATA_ASSEGNATA_IN_LAVORAZIONE
                Descrizione = "OPEN_APPROVED_ASSIGNED_PROCESSING"
            Case LanleRix.Database.StatusChiamata.APERTA_SOSPESA
                Descrizione = "OPEN_SUSPENDED"
            Case LanleRix.Database.StatusChiamata.APERTA_ASSEGNATA_SOSPESA
                Descrizione = "OPEN_ASSIGNED_SUSPENDED"
            Case LanleRix.Database.StatusChiamata.APERTA_SOSPESA_AMMINISTRATIVAMENTE
                Descrizione = "OPEN_ADMINISTRATIVELY_SUSPENDED"
            Case LanleRix.Database.StatusChiamata.CHIUSA
                Descrizione = "CLOSED"
            Case LanleRix.Database.StatusChiamata.CHIUSA_IN_ATTESA_DI_VALUTAZIONE
                Descrizione = "CLOSED_PENDING_EVALUATION"
            Case LanleRix.Database.StatusChiamata.CHIUSA_APPROVATA
                Descrizione = "CLOSED_APPROVED"
            Case LanleRix.Database.StatusChiamata.CHIUSA_APPROVATA_IN_ATTESA_DI_VALUTAZIONE
                Descrizione = "CLOSED_APPROVED_PENDING_EVALUATION"
            Case LanleRix.Database.StatusChiamata.CHIUSA_NON_APPROVATA
                Descrizione = "CLOSED_NOT_APPROVED"
            Case LanleRix.Database.StatusChiamata.ANNULLATA
                Descrizione = "CANCELED"
        End Select

        Return CType(Descrizione, SqlString)

    End Function

    ''' <summary>
    ''' Returns the trimmed CodiceTipoChiamata of a ticket type. It returns an empty string when no
    ''' row matches or the query fails, and callers cannot tell those cases from a blank code.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNTicketTypeCode(ByVal SIDOrganizzazione As SqlGuid, ByVal SIDTipoChiamata As SqlGuid) As SqlString

        Dim Conn As SqlConnection
        Dim Criterio As String
        Dim ErrMessage As String = ""
        Dim Cmd As SqlCommand = Nothing
        Dim Rdr As SqlDataReader = Nothing
        Dim Errore As Boolean = False
        Dim Ritorno As String = ""

        Criterio = ""

        Conn = New SqlConnection("context connection=true")
        Conn.Open()

        If True Then
            Criterio = "select CodiceTipoChiamata"
            Criterio += " from TipiChiamata"
            Criterio += " where SIDOrganizzazione = @SIDOrganizzazione"
            Criterio += "   and SIDTipoChiamata = @SIDTipoChiamata"
        End If

        Cmd = New SqlCommand(Criterio, Conn)
        Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        Cmd.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
        Try
            Rdr = Cmd.ExecuteReader
        Catch ex As Exception
            Errore = True
            ErrMessage = ex.Message
        End Try

        If Not Errore Then
            With Rdr
                If .HasRows Then
                    .Read()
                    ' Trim drops leading and trailing spaces, such as the padding of a fixed-width
                    ' column.
                    Ritorno = .GetString(0).Trim
                End If
                .Close()
            End With
        End If

        Conn.Close()

        Return (CType(Ritorno, SqlString))

    End Function

    <SqlFunction()> Public Shared Function FNFirstDayOfMonth(ByVal Data As SqlDateTime) As SqlDateTime

        Dim DataPassata As Date = CType(Data, Date)
        Dim Ritorno As Date

        ' Example: for day 17 at 15:30, .Date gives midnight of day 17, and adding -17 + 1 = -16
        ' days gives day 1 at 00:00 of the same month. The time of day is always dropped.
        Ritorno = DateAdd(DateInterval.Day, -(DataPassata.Day) + 1, DataPassata.Date)

        Return CType(Ritorno, SqlDateTime)

    End Function

    ''' <summary>
    ''' Counts the organization's tickets for one item that have neither DataChiusura nor
    ''' DataAnnullamento. This test uses IS NULL directly on the same columns that the other
    ''' functions turn into DATA_DUMMY.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNOpenTickets(ByVal SIDOrganizzazione As SqlGuid, ByVal SIDOggetto As SqlGuid) As SqlInt32

        Dim Ritorno As SqlInt32 = 0
        Dim Pipe As SqlPipe = SqlContext.Pipe

        Dim Cmd As SqlCommand = Nothing
        Dim Conn As SqlConnection
        Dim Rdr As SqlDataReader = Nothing
        Dim Criterio As String = ""
        Dim Errore As Boolean = False

        Conn = New SqlConnection("context connection=true")
        Conn.Open()

        Criterio = "select count(*)"
        Criterio += " from StoricoChiamate"
        Criterio += " where SIDOrganizzazione = @SIDOrganizzazione"
        Criterio += "   and SIDOggetto = @SIDOggetto"
        Criterio += "   and StoricoChiamate.DataChiusura is null"
        Criterio += "   and StoricoChiamate.DataAnnullamento is null"

        Cmd = New SqlCommand(Criterio, Conn)
        Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        Cmd.Parameters.AddWithValue("@SIDOggetto", SIDOggetto)
        Try
            Rdr = Cmd.ExecuteReader
        Catch ex As Exception
            ' On a failed query, the error text is sent through the pipe and the function returns
            ' 0, the same value as no open tickets.
            Errore = True
            If Pipe IsNot Nothing Then Pipe.Send(ex.Message)
        End Try

        If Not Errore Then
            With Rdr
                ' count(*) always yields exactly one row, so on success the result is the count,
                ' zero included.
                If .HasRows Then
                    .Read()
                    Ritorno = .GetInt32(0)
                End If
                .Close()
            End With
        End If

        Conn.Close()

        Return Ritorno

    End Function

    <SqlFunction()> _
    Public Shared Function FNWeekDay(ByVal DataOggi As SqlDateTime) As SqlInt32

        Dim Ritorno As Int32

        ' FirstDayOfWeek.Monday fixes Monday = 1 through Sunday = 7, whatever the session's
        ' DATEFIRST setting.
        Ritorno = DatePart(DateInterval.Weekday, CType(DataOggi, Date), FirstDayOfWeek.Monday)

        Return (CType(Ritorno, SqlInt32))

    End Function

    <SqlFunction()> _
    Public Shared Function FNWorkingDay(ByVal SIDOrganizzazione As SqlGuid, ByVal SIDFornitoreSupporto As SqlGuid, ByVal SIDContratto As SqlGuid, ByVal SIDCopertura As SqlGuid, ByVal DataGiorno As SqlDateTime) As SqlBoolean
        Return True
    End Function

End Class
