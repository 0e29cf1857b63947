' Refreshes one row of the hardware grid by re-reading that hardware record from SQL Server and
' handing the result back to the grid. The row's Tag supplies the organization and hardware
' identifiers. The query is rebuilt with CaricaStringheSQLTabellaHardware and filtered on the
' hardware identifier. The first record is then read column by column with a running ordinal whose
' order must match the select list built for the visible columns of TabellaHardware_internal. The
' filled OggettoHardware351 goes to AggiungiOModificaRigaTabellaHardware for the same row number,
' and a failed open or execute ends the method without touching the grid.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures

Partial Public Class FormElencoHardwareEreditato351
    Inherits FormElencoHardwareEreditatoGenerico


    ''' <summary>
    ''' NumeroRiga is a zero-based index into GrigliaDatiVB.Rows. An index outside 0 to Rows.Count -
    ''' 1 makes the whole method do nothing.
    ''' </summary>
    Public Sub LeggiRigaTabellaHardware(ByVal NumeroRiga As Integer)
        ' The connection is opened below and closed in the Finally block once the open has
        ' succeeded. When the open fails, the method does not reach that block.
        Dim Connessione As SqlConnection
        Dim comando As SqlCommand
        ' The reader is set to Nothing before ExecuteReader so that the Finally block can tell
        ' whether a reader was actually created.
        Dim res As SqlDataReader

        ' Shared by the open phase and the execute phase: once either phase fails, every later
        ' step is skipped.
        Dim ErroreConnessione As Boolean = False
        ' Ordinal of the last reader column consumed. Each field read first increments it and then
        ' reads, so after the three fixed leading columns it holds 2.
        Dim Indice As Integer
        ' Walks display positions from PRIMA_COLONNA to ULTIMA_COLONNA of the column table, not
        ' reader ordinals.
        Dim IndiceCol As Short

        ' The creation pair (login, date) and the modification pair are each read once, whichever
        ' of their two display columns is met first. These switches record whether that pair is
        ' still unread for the current record.
        Dim SwCreazioneMancante As Boolean
        Dim SwModificaMancante As Boolean

        ' One switch per group of display columns that share a block of identifier columns in the
        ' result. For example, if both DESCRIZIONE_SITO and DESCRIZIONE_ROOM are visible,
        ' SIDPostazione is read only for the first of them, and the second consumes no ordinal.
        Dim SwPostazione As Boolean
        Dim SwTipoModelloHardware As Boolean
        Dim SwCentriCosto As Boolean
        Dim SwFornitoreContratto As Boolean
        Dim SwGruppi As Boolean

        ' Row pointer taken from the grid row's Tag. It provides the identifiers used to build the
        ' query.
        Dim PuntRiga As LanleRix.StoredProcedures.PuntatoreOggettoHardware
        Dim ElHardware As OggettoHardware351

        ' Both comparisons are cheap and cannot throw, so the non-short-circuit And only costs an
        ' extra comparison. With 5 rows, NumeroRiga = 5 fails the second test and nothing is read.
        If 0 <= NumeroRiga And NumeroRiga < Me.GrigliaDatiVB.Rows.Count() Then
            ' The row's Tag must have been set to a PuntatoreOggettoHardware when the row was
            ' filled. Any other object type makes CType throw here.
            PuntRiga = CType(Me.GrigliaDatiVB.Rows(NumeroRiga).Tag, LanleRix.StoredProcedures.PuntatoreOggettoHardware)

            ' SIDOrganizzazione is seeded from the pointer, but it is overwritten from ordinal 0
            ' of the record once a row is found. SIDHardware is the value used in the where
            ' clause.
            ElHardware.SIDOrganizzazione = PuntRiga.SIDOrganizzazione
            ElHardware.SIDHardware = PuntRiga.SIDHardware

            ' This call must come before the concatenation below. The select, from and join
            ' fragments it prepares are what the filter is appended to, and the &= extends
            ' whatever StringaQuerySQL_internal holds after the call.
            Call CaricaStringheSQLTabellaHardware()

            ' The Guid is embedded as a quoted string literal in its default hyphenated form, so
            ' the filter matches exactly one hardware identifier.
            StringaQuerySQL_internal &= StringaFromSQL_internal & StringaJoinSQL_internal _
                         & " where Hardware.SIDHardware = '" & ElHardware.SIDHardware.ToString() & "'"

            ' The connection string is built from the form's server and database names. The
            ' connection is not opened yet.
            Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

            Try
                ' A failed Open only sets ErroreConnessione. The exception message is read into a
                ' local, and nothing else is done with it.
                Connessione.Open()
            Catch Errore As Exception
                ErroreConnessione = True
                With ErroreConnessione
                    Dim message = Errore.Message
                End With
            End Try

            ' Runs only when the connection opened. The Try/Finally below then closes the reader
            ' and the connection even if a typed read throws, while the exception itself still
            ' reaches the caller.
            If ErroreConnessione = False Then
                Try
                comando = New SqlCommand(StringaQuerySQL_internal, Connessione)
                res = Nothing
                Try
                    ' A failed ExecuteReader leaves res as Nothing and sets the flag, so the
                    ' reading block is skipped and the Finally block closes only the connection.
                    res = comando.ExecuteReader
                Catch ex As Exception
                    ErroreConnessione = True
                    With ErroreConnessione
                        Dim Message As String = ex.Message
                    End With
                End Try

                If ErroreConnessione = False Then

                    ' The result is expected to hold at most one record because of the identifier
                    ' filter. Only the first record is read, and no row means the grid row is left
                    ' unchanged.
                    With res
                        If .HasRows = True Then
                            'soltanto se ci sono record effettua la lettura

                            'legge il primo record
                            .Read()

                            ' Every pair and group switch starts as true, so the first visible
                            ' column of each group triggers that group's read.
                            SwCreazioneMancante = True
                            SwModificaMancante = True

                            SwPostazione = True
                            SwTipoModelloHardware = True
                            SwCentriCosto = True
                            SwGruppi = True
                            SwFornitoreContratto = True

                            ' The first three ordinals are fixed whatever columns are visible: 0
                            ' is the organization Guid, 1 its trimmed description, and 2 the
                            ' hardware Guid.
                            Indice = 0

                            ElHardware.SIDOrganizzazione = .GetGuid(Indice)
                            Indice += 1
                            ElHardware.DescrizioneOrganizzazione = .GetString(Indice).Trim()
                            Indice += 1
                            ElHardware.SIDHardware = .GetGuid(Indice)

                            ' For each visible column in display order, the matching branch
                            ' advances Indice by the number of result columns that column
                            ' contributes. For example, with DESCRIZIONE_TIPO_HARDWARE then
                            ' NUMERO_BOLLA visible, ordinals 3, 4 and 5 are read as Guids and
                            ' ordinal 6 as a string.
                            For IndiceCol = TabellaHardware_internal.PRIMA_COLONNA To TabellaHardware_internal.ULTIMA_COLONNA
                                ' Display slots holding Nothing, or columns with SwMostraColonna
                                ' false, contribute no result columns and leave Indice unchanged.
                                ' This filter must agree with the one used when the select list
                                ' was built.
                                If TabellaHardware_internal.ColonnaPerOrdine(IndiceCol) IsNot Nothing AndAlso _
                                        TabellaHardware_internal.ColonnaPerOrdine(IndiceCol).SwMostraColonna = True Then

                                    ' Dispatches on the column's logical identity, not on its
                                    ' display position.
                                    Select Case TabellaHardware_internal.ColonnaPerOrdine(IndiceCol).IndiceColonna

                                        ' The organization description was already read at ordinal
                                        ' 1, so this column consumes nothing here.
                                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_ORGANIZZAZIONE

                                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_AREA, _
                                                            IndiceColonnaTabellaHardware.DESCRIZIONE_SITO, _
                                                            IndiceColonnaTabellaHardware.DESCRIZIONE_BUILDING, _
                                                            IndiceColonnaTabellaHardware.DESCRIZIONE_PIANO, _
                                                            IndiceColonnaTabellaHardware.DESCRIZIONE_ROOM, _
                                                            IndiceColonnaTabellaHardware.DESCRIZIONE_POSTAZIONE

                                            ' Any visible location column (area, site, building,
                                            ' floor, room, workstation) reads the single
                                            ' workstation Guid the first time only.
                                            If SwPostazione = True Then
                                                SwPostazione = False
                                                Indice += 1
                                                ElHardware.SIDPostazione = .GetGuid(Indice)
                                            End If

                                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_HARDWARE, _
                                                            IndiceColonnaTabellaHardware.DESCRIZIONE_PRODUTTORE_HARDWARE, _
                                                            IndiceColonnaTabellaHardware.DESCRIZIONE_MODELLO_HARDWARE, _
                                                            IndiceColonnaTabellaHardware.PART_NUMBER

                                            ' Type, producer and model identifiers are read as
                                            ' three consecutive Guids, in that order, the first
                                            ' time any of these four columns is met.
                                            If SwTipoModelloHardware = True Then
                                                SwTipoModelloHardware = False
                                                Indice += 1
                                                ElHardware.SIDTipoHardware = .GetGuid(Indice)
                                                Indice += 1
                                                ElHardware.SIDProduttoreHardware = .GetGuid(Indice)
                                                Indice += 1
                                                ElHardware.SIDModelloHardware = .GetGuid(Indice)
                                            End If

                                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_COSTO, _
                                                            IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_COSTO, _
                                                            IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_SUB_COSTO
                                            ' The three cost-centre levels are read as consecutive
                                            ' Guids, from top level down, on the first visible
                                            ' column of this group.
                                            If SwCentriCosto = True Then
                                                SwCentriCosto = False
                                                Indice += 1
                                                ElHardware.SIDCentroCosto = .GetGuid(Indice)
                                                Indice += 1
                                                ElHardware.SIDCentroSubCosto = .GetGuid(Indice)
                                                Indice += 1
                                                ElHardware.SIDCentroSubSubCosto = .GetGuid(Indice)
                                            End If

                                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_CONTRATTO, _
                                                            IndiceColonnaTabellaHardware.DESCRIZIONE_PRIORITA, _
                                                            IndiceColonnaTabellaHardware.DESCRIZIONE_COPERTURA, _
                                                            IndiceColonnaTabellaHardware.DESCRIZIONE_FORNITORE_SUPPORTO
                                            ' The read order is support supplier, contract,
                                            ' priority, coverage, which differs from the order the
                                            ' case lists them in. The result columns must arrive
                                            ' in this read order.
                                            If SwFornitoreContratto = True Then
                                                SwFornitoreContratto = False
                                                Indice += 1
                                                ElHardware.SIDFornitoreSupporto = .GetGuid(Indice)
                                                Indice += 1
                                                ElHardware.SIDContratto = .GetGuid(Indice)
                                                Indice += 1
                                                ElHardware.SIDPriorità = .GetGuid(Indice)
                                                Indice += 1
                                                ElHardware.SIDCopertura = .GetGuid(Indice)
                                            End If

                                        ' A single Guid with no switch: this column contributes
                                        ' exactly one ordinal each time it appears in the visible
                                        ' set.
                                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_FORNITORE_ACQUISTO
                                            Indice += 1
                                            ElHardware.SIDFornitoreAcquisto = .GetGuid(Indice)

                                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_GRUPPO_SUPPORTO, _
                                                            IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_1_LIVELLO, _
                                                            IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_2_LIVELLO
                                            ' Read order is level-1 group type, level-2 group
                                            ' type, then the support group itself.
                                            If SwGruppi = True Then
                                                SwGruppi = False
                                                Indice += 1
                                                ElHardware.SIDTipoGruppoSupporto1 = .GetGuid(Indice)
                                                Indice += 1
                                                ElHardware.SIDTipoGruppoSupporto2 = .GetGuid(Indice)
                                                Indice += 1
                                                ElHardware.SIDGruppoSupporto = .GetGuid(Indice)
                                            End If

                                        ' From here on, the typed getters expect a non-NULL value
                                        ' of the matching SQL type at the ordinal. Only the
                                        ' creation and modification pairs below wrap their reads
                                        ' in Try.
                                        Case IndiceColonnaTabellaHardware.NUMERO_BOLLA
                                            Indice += 1
                                            ElHardware.NumeroBolla = .GetString(Indice).Trim()

                                        Case IndiceColonnaTabellaHardware.DATA_BOLLA
                                            Indice += 1
                                            ElHardware.DataBolla = .GetDateTime(Indice)

                                        Case IndiceColonnaTabellaHardware.DATA_DECORRENZA_GARANZIA
                                            Indice += 1
                                            ElHardware.DataDecorrenzaGaranzia = .GetDateTime(Indice)

                                        Case IndiceColonnaTabellaHardware.DURATA_GARANZIA_MESI
                                            Indice += 1
                                            ' GetByte requires a tinyint column, so the warranty
                                            ' length is held as a byte (0 to 255 months).
                                            ElHardware.DurataGaranziaMesi = .GetByte(Indice)

                                        Case IndiceColonnaTabellaHardware.DATA_SCADENZA_GARANZIA
                                            Indice += 1
                                            ElHardware.DataScadenzaGaranzia = .GetDateTime(Indice)

                                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_HARDWARE
                                            Indice += 1
                                            ElHardware.DescrizioneHardware = .GetString(Indice).Trim()

                                        Case IndiceColonnaTabellaHardware.DATA_ULTIMO_AGGIORNAMENTO_AUTOMATICO
                                            Indice += 1
                                            ' The date of the last automatic update is read with
                                            ' GetDateTime, like the other date columns in this
                                            ' record.
                                            ElHardware.DataUltimoAggiornamentoAutomatico = .GetDateTime(Indice)

                                        Case IndiceColonnaTabellaHardware.ATTIVA_AGGIORNAMENTO_AUTOMATICO
                                            Indice += 1
                                            ' GetBoolean reads a bit column. Both automatic update
                                            ' and assistance are flags of this kind.
                                            ElHardware.AttivaAggiornamentoAutomatico = .GetBoolean(Indice)

                                        Case IndiceColonnaTabellaHardware.ATTIVA_ASSISTENZA
                                            Indice += 1
                                            ElHardware.AttivaAssistenzaHardware = .GetBoolean(Indice)

                                        Case IndiceColonnaTabellaHardware.NOME_NETBIOS
                                            Indice += 1
                                            ElHardware.NomeNetBIOS = .GetString(Indice).Trim()

                                        Case IndiceColonnaTabellaHardware.DATA_ULTIMA_LOGIN
                                            Indice += 1
                                            ElHardware.DataUltimaLogin = .GetDateTime(Indice)

                                        Case IndiceColonnaTabellaHardware.LOGIN_UTENTE
                                            Indice += 1
                                            ElHardware.LoginUtente = .GetString(Indice).Trim()

                                        Case IndiceColonnaTabellaHardware.NOME_UTENTE
                                            Indice += 1
                                            ElHardware.NomeUtente = .GetString(Indice).Trim()

                                        Case IndiceColonnaTabellaHardware.DOMINIO_WORKGROUP
                                            Indice += 1
                                            ElHardware.DominioWorkgroup = .GetString(Indice).Trim()

                                        Case IndiceColonnaTabellaHardware.NOME_SISTEMA_OPERATIVO
                                            Indice += 1
                                            ElHardware.NomeSistemaOperativo = .GetString(Indice).Trim()

                                        Case IndiceColonnaTabellaHardware.VERSIONE_SISTEMA_OPERATIVO
                                            Indice += 1
                                            ElHardware.VersioneSistemaOperativo = .GetString(Indice).Trim()

                                        Case IndiceColonnaTabellaHardware.SERVICE_PACK_SISTEMA_OPERATIVO
                                            Indice += 1
                                            ElHardware.ServicePackSistemaOperativo = .GetString(Indice).Trim()

                                        Case IndiceColonnaTabellaHardware.LINGUA_SISTEMA_OPERATIVO
                                            Indice += 1
                                            ElHardware.LinguaSistemaOperativo = .GetString(Indice).Trim()

                                        Case IndiceColonnaTabellaHardware.RAM
                                            Indice += 1
                                            ' GetInt64 requires a bigint column for RAM.
                                            ElHardware.RAM = .GetInt64(Indice)

                                        Case IndiceColonnaTabellaHardware.TIPO_CPU
                                            Indice += 1
                                            ElHardware.TipoCPU = .GetString(Indice).Trim()

                                        Case IndiceColonnaTabellaHardware.NUMERO_CPU
                                            Indice += 1
                                            ' The CPU count is read with GetInt16, so it must be a
                                            ' smallint. The speed, core count and vCPU count below
                                            ' follow the same rule.
                                            ElHardware.NumeroCPU = .GetInt16(Indice)

                                        Case IndiceColonnaTabellaHardware.VELOCITA_CPU
                                            Indice += 1
                                            ElHardware.VelocitàCPU = .GetInt16(Indice)

                                        Case IndiceColonnaTabellaHardware.MATRICOLA
                                            Indice += 1
                                            ElHardware.Matricola = .GetString(Indice).Trim()

                                        Case IndiceColonnaTabellaHardware.SERIAL_NUMBER
                                            Indice += 1
                                            ElHardware.SerialNumber = .GetString(Indice).Trim()

                                        Case IndiceColonnaTabellaHardware.VERSIONE_BIOS
                                            Indice += 1
                                            ElHardware.VersioneBIOS = .GetString(Indice).Trim()

                                        Case IndiceColonnaTabellaHardware.DATA_BIOS
                                            Indice += 1
                                            ElHardware.DataBIOS = .GetDateTime(Indice)

                                        Case IndiceColonnaTabellaHardware.PASSWORD_BIOS
                                            Indice += 1
                                            ' The BIOS password is read and trimmed like any other
                                            ' text column. No other handling of it happens here.
                                            ElHardware.PasswordBIOS = .GetString(Indice).Trim()

                                        Case IndiceColonnaTabellaHardware.LOGIN_OPERATORE_MODIFICA, _
                                                            IndiceColonnaTabellaHardware.DATA_MODIFICA

                                            ' Whether login or date is the first visible one, the
                                            ' pair is read as date first, then login, at two
                                            ' consecutive ordinals.
                                            If SwModificaMancante = True Then
                                                SwModificaMancante = False
                                                Indice += 1
                                                ' A date that cannot be read (for instance NULL)
                                                ' becomes DATA_DUMMY instead of aborting the whole
                                                ' row. The login read below then depends on it.
                                                Try
                                                    ElHardware.DataModifica = .GetDateTime(Indice)
                                                Catch ex As Exception
                                                    ElHardware.DataModifica = DATA_DUMMY
                                                End Try

                                                Indice += 1
                                                Try
                                                    ElHardware.LoginOperatoreModifica = .GetString(Indice).Trim()
                                                Catch ex As Exception
                                                    ' If the date was read but the login was not, the
                                                    ' login becomes "---\---". If the date also failed,
                                                    ' the login becomes an empty string, so an entirely
                                                    ' missing pair shows as blank.
                                                    If ElHardware.DataModifica <> DATA_DUMMY Then
                                                        ElHardware.LoginOperatoreModifica = "---\---"
                                                    Else
                                                        ElHardware.LoginOperatoreModifica = ""
                                                    End If
                                                End Try
                                            End If

                                        Case IndiceColonnaTabellaHardware.NOTE
                                            Indice += 1
                                            ElHardware.Note = .GetString(Indice).Trim()

                                        Case IndiceColonnaTabellaHardware.MATRICOLA_RILEVATA
                                            Indice += 1
                                            ElHardware.MatricolaRilevata = .GetString(Indice).Trim()

                                        Case IndiceColonnaTabellaHardware.SERIAL_NUMBER_RILEVATO
                                            Indice += 1
                                            ElHardware.SerialNumberRilevato = .GetString(Indice).Trim()

                                        ' The stored UUID and the detected UUID are Guid columns,
                                        ' read with GetGuid rather than as text.
                                        Case IndiceColonnaTabellaHardware.UUID
                                            Indice += 1
                                            ElHardware.UUID = .GetGuid(Indice)

                                        Case IndiceColonnaTabellaHardware.UUID_RILEVATO
                                            Indice += 1
                                            ElHardware.UUIDRilevato = .GetGuid(Indice)

                                        Case IndiceColonnaTabellaHardware.LOGIN_OPERATORE_CREAZIONE, _
                                                            IndiceColonnaTabellaHardware.DATA_CREAZIONE
                                            ' Same scheme as the modification pair: date then
                                            ' login at consecutive ordinals. A failed date read
                                            ' gives DATA_DUMMY, and a failed login read gives
                                            ' "---\---" or an empty string depending on whether
                                            ' the date was read.
                                            If SwCreazioneMancante = True Then
                                                SwCreazioneMancante = False
                                                Indice += 1
                                                Try
                                                    ElHardware.DataCreazione = .GetDateTime(Indice)
                                                Catch ex As Exception
                                                    ElHardware.DataCreazione = DATA_DUMMY
                                                End Try

                                                Indice += 1
                                                Try
                                                    ElHardware.LoginOperatoreCreazione = .GetString(Indice).Trim()
                                                Catch ex As Exception
                                                    If ElHardware.DataCreazione <> DATA_DUMMY Then
                                                        ElHardware.LoginOperatoreCreazione = "---\---"
                                                    Else
                                                        ElHardware.LoginOperatoreCreazione = ""
                                                    End If
                                                End Try
                                            End If

                                        ' The detected producer and model descriptions are plain
                                        ' trimmed strings. They are not tied to the producer and
                                        ' model Guids read in the hardware-type group.
                                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_PRODUTTORE_RILEVATA
                                            Indice += 1
                                            ElHardware.DescrizioneProduttoreRilevata = .GetString(Indice).Trim()

                                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_MODELLO_RILEVATA
                                            Indice += 1
                                            ElHardware.DescrizioneModelloRilevata = .GetString(Indice).Trim()

                                        Case IndiceColonnaTabellaHardware.IMEI
                                            Indice += 1
                                            ElHardware.IMEI = .GetString(Indice).Trim()

                                        Case IndiceColonnaTabellaHardware.PUK
                                            Indice += 1
                                            ElHardware.PUK = .GetString(Indice).Trim()

                                        Case IndiceColonnaTabellaHardware.MSISDN
                                            Indice += 1
                                            ElHardware.MSISDN = .GetString(Indice).Trim()

                                        ' Each flag description column is backed by a Guid in the
                                        ' result, while its notes column is a separate trimmed
                                        ' string at its own ordinal.
                                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_FLAG1_HARDWARE
                                            Indice += 1
                                            ElHardware.SIDFlag1Hardware = .GetGuid(Indice)

                                        Case IndiceColonnaTabellaHardware.NOTE_FLAG1_HARDWARE
                                            Indice += 1
                                            ElHardware.NoteFlag1Hardware = .GetString(Indice).Trim()

                                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_FLAG2_HARDWARE
                                            Indice += 1
                                            ElHardware.SIDFlag2Hardware = .GetGuid(Indice)

                                        Case IndiceColonnaTabellaHardware.NOTE_FLAG2_HARDWARE
                                            Indice += 1
                                            ElHardware.NoteFlag2Hardware = .GetString(Indice).Trim()

                                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_FLAG3_HARDWARE
                                            Indice += 1
                                            ElHardware.SIDFlag3Hardware = .GetGuid(Indice)

                                        Case IndiceColonnaTabellaHardware.NOTE_FLAG3_HARDWARE
                                            Indice += 1
                                            ElHardware.NoteFlag3Hardware = .GetString(Indice).Trim()

                                        ' These two inheritance settings are bit columns read with
                                        ' GetBoolean.
                                        Case IndiceColonnaTabellaHardware.EREDITA_PROPRIETARIO_DA_POSTAZIONE
                                            Indice += 1
                                            ElHardware.EreditaProprietarioDaPostazione = .GetBoolean(Indice)

                                        Case IndiceColonnaTabellaHardware.EREDITA_CENTRI_COSTO_DA_PROPRIETARIO
                                            Indice += 1
                                            ElHardware.EreditaCentriCostoDaProprietario = .GetBoolean(Indice)

                                        ' The owner workstation description column maps to one
                                        ' Guid. It is independent of the location group's
                                        ' SIDPostazione switch, so it always consumes its own
                                        ' ordinal.
                                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_POSTAZIONE_PROPRIETARIO
                                            Indice += 1
                                            ElHardware.SIDPostazioneProprietario = .GetGuid(Indice)

                                        Case IndiceColonnaTabellaHardware.NUMERO_CORE
                                            Indice += 1
                                            ElHardware.NumeroCore = .GetInt16(Indice)

                                        Case IndiceColonnaTabellaHardware.NUMERO_VCPU
                                            Indice += 1
                                            ElHardware.NumeroVCPU = .GetInt16(Indice)

                                        Case IndiceColonnaTabellaHardware.SERIAL_NUMBER_2
                                            Indice += 1
                                            ElHardware.SerialNumber2 = .GetString(Indice).Trim()

                                        Case IndiceColonnaTabellaHardware.IMEI_2
                                            Indice += 1
                                            ElHardware.IMEI2 = .GetString(Indice).Trim()

                                        Case IndiceColonnaTabellaHardware.PIN
                                            Indice += 1
                                            ElHardware.PIN = .GetString(Indice).Trim()

                                        Case IndiceColonnaTabellaHardware.DATA_SCADENZA_ELEMENTO
                                            Indice += 1
                                            ' Last case: any column identity not listed in this
                                            ' Select consumes no ordinal, so a visible column
                                            ' missing here would shift every later read by one.
                                            ElHardware.DataScadenzaElemento = .GetDateTime(Indice)

                                    End Select

                                End If
                            Next

                            ' The same row index is passed back so that the grid row just read is
                            ' updated (or added) with the freshly loaded values.
                            AggiungiOModificaRigaTabellaHardware(NumeroRiga, ElHardware)

                        Else
                            'non ci sono record
                        End If

                        ' The reader is closed here after reading. The Finally block closes it
                        ' again if it exists and then closes the connection.
                        .Close()

                    End With

                Else
                    'c'è stato un errore durante la lettura del DataReader
                End If
                Finally
                    ' Runs after both success and exceptions raised while reading. The Nothing
                    ' check covers the case where ExecuteReader failed.
                    If res IsNot Nothing Then res.Close()
                    Connessione.Close()
                End Try
            End If
        End If
    End Sub

End Class
