' Resolves supplier, support-group and workstation names from an input row to database GUIDs. When
' a record is missing, it is created through the stored-procedure wrapper SP and then read back to
' learn its GUID. Supplier and support group share one pattern: a blank name maps to GUID_SISTEMA;
' otherwise the code looks the name up by organization and description, creates the record if
' absent, and re-queries on the same connection. The workstation routine first decides whether the
' row matches an exact, a similar or no existing workstation, possibly asking the user, then calls
' the create-or-modify procedure and re-reads by full location and description. Failures are shown
' in a message box and written with ScriviRigaLog under the row number, and each function returns
' True only once a GUID has been assigned to its ByRef output.
Imports System.Data.SqlClient

Partial Public Class FormCaricamentoDatiTabellaLogEreditato250
    Inherits FormMDIChildGenerico

#Region " Variabili "
#End Region

#Region " Creazione o aggiornamento oggetti"

    ''' <summary>
    ''' Returns True with Fornitore set to the GUID of the supplier in Organizzazione whose
    ''' description equals NomeFornitore, creating the supplier when none exists. On False,
    ''' Fornitore keeps whatever the caller passed, and an error has already been shown and logged.
    ''' RigaCorrente is used only to tag log lines.
    ''' </summary>
    Public Function CreaAggiornaFornitore(ByVal RigaCorrente As Integer, ByVal Organizzazione As Guid, ByVal NomeOrganizzazione As String, ByRef Fornitore As Guid, ByVal NomeFornitore As String) As Boolean
        ' Assigning the function name sets the return value; the code below also tests it as the
        ' "found" flag, so it must start False.
        CreaAggiornaFornitore = False

        Dim conn As SqlConnection
        Dim comm As SqlCommand
        Dim rec As SqlDataReader
        Dim SwErrore As Boolean = False
        Dim DescrizioneErrore As String = ""
        Dim sqlC As String = ""
        Dim ro As String = ""
        Dim FRM As New LanleRix.StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        ' A blank or whitespace-only name (after Trim) succeeds at once with GUID_SISTEMA, without
        ' opening a connection; for example "   " yields GUID_SISTEMA.
        If Trim(NomeFornitore) = "" Then
            Fornitore = GUID_SISTEMA
            CreaAggiornaFornitore = True
            Exit Function
        End If

        conn = New SqlConnection(FRM.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        ' A failed open only sets SwErrore. The query below is then skipped, and the failure
        ' is reported by the final Else branch.
        Try
            conn.Open()
        Catch ex As Exception
            SwErrore = True
            DescrizioneErrore = ex.Message
        End Try

        ' The organization GUID is embedded as a quoted text literal, while the description is
        ' bound as @DescrizioneFornitore, so names containing an apostrophe need no escaping. sqlC
        ' is kept unchanged so the same text can be reused for the read-back after creation.
        sqlC = "Select SIDFornitore"
        sqlC = sqlC & " from Fornitori"
        sqlC = sqlC & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
        sqlC = sqlC & "   and DescrizioneFornitore = @DescrizioneFornitore"
        comm = New SqlCommand(sqlC, conn)
        comm.Parameters.AddWithValue("@DescrizioneFornitore", NomeFornitore)
        ' Runs only if Open succeeded; otherwise SwErrore is already True and the outer Else
        ' reports the failure.
        If SwErrore = False Then
            Try
                rec = comm.ExecuteReader()
            Catch ex1 As Exception
                SwErrore = True
                DescrizioneErrore = ex1.Message
            End Try
        End If
        If SwErrore = False Then
            With rec
                ' Only the first row is read; the query has no ORDER BY, so if duplicate
                ' descriptions exist, which GUID is returned is not fixed.
                If .HasRows Then
                    .Read()
                    Fornitore = .GetGuid(0)
                    CreaAggiornaFornitore = True
                End If
                ' The reader must be closed before another command runs on this connection,
                ' because a SqlConnection allows only one open reader at a time unless MARS is
                ' enabled.
                .Close()
            End With
            ' Not found: the code logs an info line, then asks SP to create the supplier, passing
            ' GUID_NULLO where the supplier GUID goes and empty strings for the remaining fields.
            If CreaAggiornaFornitore = False Then
                ro = My.Resources.Creazione_fornitore & " " & NomeOrganizzazione & "\" & NomeFornitore & "."
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, ro)
                FRM.SPFornitoreCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, GUID_NULLO,
                                        NomeFornitore, False, "", "", "", "", "", "", "", "")
                ' SP reports failures through ErroreProcedura and DescrizioneErrore rather than by
                ' throwing, so the flag must be checked here; on this path the function returns
                ' False.
                If FRM.ErroreProcedura = True Then
                    GrigliaDatiVB.AutoResizeColumns()
                    MsgBox(FRM.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    ' DoEvents lets the form process pending messages, such as repaints, after the
                    ' modal box closes and before the log line is written.
                    Application.DoEvents()
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, FRM.DescrizioneErrore)
                Else
                    ' The procedure call does not hand back the new GUID here, so the same query
                    ' is re-run with a fresh command on the still-open connection to read it.
                    comm = New SqlCommand(sqlC, conn)
                    comm.Parameters.AddWithValue("@DescrizioneFornitore", NomeFornitore)
                    Try
                        rec = comm.ExecuteReader()
                    Catch ex1 As Exception
                        SwErrore = True
                        DescrizioneErrore = ex1.Message
                    End Try
                    If SwErrore = False Then
                        With rec
                            If .HasRows Then
                                .Read()
                                Fornitore = .GetGuid(0)
                                CreaAggiornaFornitore = True
                            Else
                                ' Creation reported no error, yet no matching row was found; this
                                ' is treated as a failure and the function stays False.
                                ro = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " Fornitori"
                                GrigliaDatiVB.AutoResizeColumns()
                                MsgBox(ro, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                Application.DoEvents()
                                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, ro)
                            End If
                            .Close()
                        End With
                    Else
                        ' Reached when the read-back ExecuteReader threw; the exception message is
                        ' shown and logged.
                        ro = DescrizioneErrore
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(ro, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Application.DoEvents()
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, ro)
                    End If
                End If
            End If
        Else
            ' Reached when either Open or the first ExecuteReader failed; DescrizioneErrore holds
            ' that exception's message.
            ro = DescrizioneErrore
            GrigliaDatiVB.AutoResizeColumns()
            MsgBox(ro, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Application.DoEvents()
            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, ro)
        End If
        ' Runs on every non-blank path, including when Open itself failed.
        conn.Close()
        Exit Function
    End Function

    ''' <summary>
    ''' Same flow as CreaAggiornaFornitore, applied to GruppiSupporto and SIDGruppoSupporto: a blank
    ''' name gives GUID_SISTEMA, otherwise the code looks up, creates when missing, and reads back.
    ''' Returns True only when GruppoSupporto has been assigned.
    ''' </summary>
    Public Function CreaAggiornaGruppoSupporto(ByVal RigaCorrente As Integer, ByVal Organizzazione As Guid, ByVal NomeOrganizzazione As String, ByRef GruppoSupporto As Guid, ByVal NomeGruppoSupporto As String) As Boolean
        CreaAggiornaGruppoSupporto = False

        Dim conn As SqlConnection
        Dim comm As SqlCommand
        Dim rec As SqlDataReader
        Dim SwErrore As Boolean = False
        Dim DescrizioneErrore As String = ""
        Dim sqlC As String = ""
        Dim ro As String = ""
        Dim FRM As New LanleRix.StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        ' A whitespace-only name short-circuits to GUID_SISTEMA and True, with no database access.
        If Trim(NomeGruppoSupporto) = "" Then
            GruppoSupporto = GUID_SISTEMA
            CreaAggiornaGruppoSupporto = True
            Exit Function
        End If

        conn = New SqlConnection(FRM.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            conn.Open()
        Catch ex As Exception
            SwErrore = True
            DescrizioneErrore = ex.Message
        End Try

        ' The organization GUID is inlined and the description parameterized; the text is reused
        ' unchanged for the read-back.
        sqlC = "Select SIDGruppoSupporto"
        sqlC = sqlC & " from GruppiSupporto"
        sqlC = sqlC & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
        sqlC = sqlC & "   and DescrizioneGruppoSupporto = @DescrizioneGruppoSupporto"
        comm = New SqlCommand(sqlC, conn)
        comm.Parameters.AddWithValue("@DescrizioneGruppoSupporto", NomeGruppoSupporto)
        If SwErrore = False Then
            Try
                rec = comm.ExecuteReader()
            Catch ex1 As Exception
                SwErrore = True
                DescrizioneErrore = ex1.Message
            End Try
        End If
        If SwErrore = False Then
            With rec
                ' Only the first matching row is used; on no rows the function stays False and the
                ' group is created below.
                If .HasRows Then
                    .Read()
                    GruppoSupporto = .GetGuid(0)
                    CreaAggiornaGruppoSupporto = True
                End If
                ' Closed before any further command can run on the same connection.
                .Close()
            End With
            If CreaAggiornaGruppoSupporto = False Then
                ro = My.Resources.Creazione_fornitore & " " & NomeOrganizzazione & "\" & NomeGruppoSupporto & "."
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, ro)
                ' The create call passes GUID_NULLO for the group GUID and two further GUID
                ' arguments, with empty strings for the trailing text fields.
                FRM.SPGruppoSupportoCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, GUID_NULLO, GUID_NULLO, GUID_NULLO, NomeGruppoSupporto, False, "", "", "")
                If FRM.ErroreProcedura = True Then
                    GrigliaDatiVB.AutoResizeColumns()
                    MsgBox(FRM.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Application.DoEvents()
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, FRM.DescrizioneErrore)
                Else
                    ' Re-query to obtain the GUID of the just-created group; the earlier reader is
                    ' already closed.
                    comm = New SqlCommand(sqlC, conn)
                    comm.Parameters.AddWithValue("@DescrizioneGruppoSupporto", NomeGruppoSupporto)
                    Try
                        rec = comm.ExecuteReader()
                    Catch ex1 As Exception
                        SwErrore = True
                        DescrizioneErrore = ex1.Message
                    End Try
                    If SwErrore = False Then
                        With rec
                            If .HasRows Then
                                .Read()
                                GruppoSupporto = .GetGuid(0)
                                CreaAggiornaGruppoSupporto = True
                            Else
                                ' The procedure succeeded but the row cannot be found, so this is
                                ' reported as a read error on GruppiSupporto.
                                ro = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " GruppiSupporto"
                                GrigliaDatiVB.AutoResizeColumns()
                                MsgBox(ro, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                Application.DoEvents()
                                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, ro)
                            End If
                            .Close()
                        End With
                    Else
                        ro = DescrizioneErrore
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(ro, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Application.DoEvents()
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, ro)
                    End If
                End If
            End If
        Else
            ' An Open or first-query failure ends up here, with the exception message in
            ' DescrizioneErrore.
            ro = DescrizioneErrore
            GrigliaDatiVB.AutoResizeColumns()
            MsgBox(ro, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Application.DoEvents()
            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, ro)
        End If
        ' Closes the connection on every path past the blank-name check.
        conn.Close()
        Exit Function
    End Function

    ''' <summary>
    ''' On entry the ByRef Area/Sito/Building/Piano/Room GUIDs hold the location resolved from the
    ''' input file; on exit they hold the location actually used, and SIDPostazioneSulDatabase holds
    ''' the workstation GUID. Returns True only in the GUID_SISTEMA branch or when the read-back
    ''' finds the row. A missing room, an SP error or a failed read-back leave the return value at
    ''' its Boolean default of False.
    ''' </summary>
    Public Function CreaAggiornaPostazione(ByVal RigaCorrente As Integer,
                                           ByRef TipoAzionePostazioneSimileMemorizzata As BottoniDialogOggettoSimile,
                                           ByRef NonMostrarePiùDialogPostazioneSimile As Boolean,
                                           ByVal SIDOrganizzazioneSulFileDiInput As Guid,
                                           ByVal DescrizioneOrganizzazioneSulFileDiInput As String,
                                           ByRef SIDAreaPostazioneSulDatabase As Guid,
                                           ByVal DescrizioneAreaSulFileDiInput As String,
                                           ByVal NomePostazioneScarico As String,
                                           ByRef SIDSitoPostazioneSulDatabase As Guid,
                                           ByVal DescrizioneSitoSulFileDiInput As String,
                                           ByRef SIDBuildingPostazioneSulDatabase As Guid,
                                           ByVal DescrizioneBuildingSulFileDiInput As String,
                                           ByRef SIDPianoPostazioneSulDatabase As Guid,
                                           ByVal DescrizionePianoSulFileDiInput As String,
                                           ByRef SIDRoomPostazioneSulDatabase As Guid,
                                           ByVal DescrizioneRoomSulFileDiInput As String,
                                           ByRef SIDPostazioneSulDatabase As Guid,
                                           ByVal DescrizionePostazioneSulFileDiInput As String,
                                           ByVal TelefonoSulFileDiInput As String,
                                           ByVal EMailSulFileDiInput As String
                                           ) As Boolean
        ' The dialog is used only when a similar workstation is found and prompting is not
        ' suppressed.
        Dim Dialog As New FormCaricamentoDatiDialogPostazioneSimile
        Dim StatoTrovatoRicerca As StatoRicercaPostazione = StatoRicercaPostazione.POSTAZIONE_NON_TROVATA
        Dim SwPostazioneEsatta As Boolean = False

        Dim conn As SqlConnection
        Dim comm As SqlCommand
        Dim rec As SqlDataReader
        Dim SwErrore As Boolean = False
        Dim DescrizioneErrore As String = ""
        Dim sqlC As String = ""
        Dim ro As String = ""
        Dim FRM As New LanleRix.StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        ' Local copies of the incoming location; the ByRef parameters are overwritten later, and
        ' these copies keep the input-file location for the create paths.
        Dim Area As Guid = SIDAreaPostazioneSulDatabase
        Dim Sito As Guid = SIDSitoPostazioneSulDatabase
        Dim Building As Guid = SIDBuildingPostazioneSulDatabase
        Dim Piano As Guid = SIDPianoPostazioneSulDatabase
        Dim Room As Guid = SIDRoomPostazioneSulDatabase
        ' Filled by the similar-workstation search with the position of the existing record.
        Dim SIDAreaPostazioneSimile As Guid = GUID_NULLO
        Dim SIDSitoPostazioneSimile As Guid = GUID_NULLO
        Dim SIDBuildingPostazioneSimile As Guid = GUID_NULLO
        Dim SIDPianoPostazioneSimile As Guid = GUID_NULLO
        Dim SIDRoomPostazioneSimile As Guid = GUID_NULLO
        Dim SIDPostazione As Guid = GUID_NULLO
        Dim SIDPostazioneSimile As Guid = GUID_NULLO
        ' An uninitialized Boolean local is False in VB; it is passed to SP as the
        ' workstation-type flag.
        Dim SwTipoPostazione As Boolean
        Dim SwPostazioneEsattaByDescrizione As Boolean
        ' An empty CustomValues element, passed as the custom-values argument of the procedure.
        Dim ValoriPersonalizzati As New XElement("CustomValues")

        ' verifico se la postazione di input esiste nel database solo secondo descrizione, area e organizzazione.
        ' In questo modo individuo un identikit della postazione da utilizzare per confrontare dati semantici e smarcare postazioni equivalenti ma in un punto differente 
        ' della posizione fisica.
        StatoTrovatoRicerca = StatoRicercaPostazione.POSTAZIONE_NON_TROVATA

        ' A GUID_SISTEMA area short-circuits with no database access, no SP call and no log line.
        ' All location outputs become GUID_SISTEMA, and the workstation is
        ' GUID_POSTAZIONE_SCARICO_250 when the description equals NomePostazioneScarico ignoring
        ' case ("abc" matches "ABC"), otherwise GUID_POSTAZIONE_CARICO.
        If Area = GUID_SISTEMA Then
            CreaAggiornaPostazione = True
            SIDAreaPostazioneSulDatabase = GUID_SISTEMA
            SIDSitoPostazioneSulDatabase = GUID_SISTEMA
            SIDBuildingPostazioneSulDatabase = GUID_SISTEMA
            SIDPianoPostazioneSulDatabase = GUID_SISTEMA
            SIDRoomPostazioneSulDatabase = GUID_SISTEMA
            If UCase(DescrizionePostazioneSulFileDiInput) = UCase(NomePostazioneScarico) Then
                SIDPostazioneSulDatabase = GUID_POSTAZIONE_SCARICO_250
            Else
                SIDPostazioneSulDatabase = GUID_POSTAZIONE_CARICO
            End If
        Else
            ' Exact match by organization, full location and description. On success, the locals
            ' passed to the check are copied to the outputs. SwTipoPostazione receives
            ' SwPostazioneEsatta, which is still False here because it is only set in the
            ' blank-description branch.
            SwPostazioneEsattaByDescrizione = PostazioneEsattaPresenteNelDatabasePerDescrizione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazioneSulFileDiInput, Area, Sito, Building, Piano, Room, SIDPostazione, DescrizionePostazioneSulFileDiInput)
            If SwPostazioneEsattaByDescrizione = True Then
                StatoTrovatoRicerca = StatoRicercaPostazione.POSTAZIONE_TROVATA_ESATTA
                SIDAreaPostazioneSulDatabase = Area
                SIDSitoPostazioneSulDatabase = Sito
                SIDBuildingPostazioneSulDatabase = Building
                SIDPianoPostazioneSulDatabase = Piano
                SIDRoomPostazioneSulDatabase = Room
                SIDPostazioneSulDatabase = SIDPostazione
                SwTipoPostazione = SwPostazioneEsatta
            Else
                ' A blank description cannot be matched by name, so only the room is verified. If
                ' the room exists, the path becomes a creation with GUID_NULLO as the workstation
                ' GUID. Otherwise an error is shown and logged, and Exit Function returns False
                ' without calling SP.
                If Trim(DescrizionePostazioneSulFileDiInput) = "" Then
                    SwPostazioneEsatta = RoomEsattaPresenteNelDatabase(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazioneSulFileDiInput, Area, Sito, Building, Piano, Room)
                    If SwPostazioneEsatta = True Then
                        StatoTrovatoRicerca = StatoRicercaPostazione.POSTAZIONE_NON_TROVATA
                        SIDAreaPostazioneSulDatabase = Area
                        SIDSitoPostazioneSulDatabase = Sito
                        SIDBuildingPostazioneSulDatabase = Building
                        SIDPianoPostazioneSulDatabase = Piano
                        SIDRoomPostazioneSulDatabase = Room
                        SIDPostazioneSulDatabase = GUID_NULLO
                    Else
                        DescrizioneErrore = My.Resources.La_postazione_selezionata_non_esiste
                        MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, DescrizioneErrore)
                        Exit Function
                    End If
                Else
                    ' With a description, the search ignores location and matches only
                    ' organization and description, returning the existing record's position and
                    ' GUID through the Simile locals.
                    If PostazioneSimilePresenteNelDatabasePerDescrizione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazioneSulFileDiInput, SIDAreaPostazioneSimile, SIDSitoPostazioneSimile, SIDBuildingPostazioneSimile, SIDPianoPostazioneSimile, SIDRoomPostazioneSimile, SIDPostazioneSimile, DescrizionePostazioneSulFileDiInput) = True Then
                        StatoTrovatoRicerca = StatoRicercaPostazione.POSTAZIONE_TROVATA_SIMILE
                    Else
                        ' No workstation with this description exists anywhere in the
                        ' organization, so it will be created at the input-file location.
                        StatoTrovatoRicerca = StatoRicercaPostazione.POSTAZIONE_NON_TROVATA
                        SIDAreaPostazioneSulDatabase = Area
                        SIDSitoPostazioneSulDatabase = Sito
                        SIDBuildingPostazioneSulDatabase = Building
                        SIDPianoPostazioneSulDatabase = Piano
                        SIDRoomPostazioneSulDatabase = Room
                        SIDPostazioneSulDatabase = GUID_NULLO
                        SwTipoPostazione = False
                    End If
                End If
                If StatoTrovatoRicerca = StatoRicercaPostazione.POSTAZIONE_TROVATA_SIMILE Then
                    ' The dialog appears only while SwNonMostrarePiùDialogPostazioneSimile is
                    ' False. The chosen button is stored in the ByRef
                    ' TipoAzionePostazioneSimileMemorizzata, so when the dialog is suppressed, the
                    ' choice stored earlier decides what happens.
                    If SwNonMostrarePiùDialogPostazioneSimile = False Then
                        ' The prompt compares the existing position, from
                        ' StringaPosizionePostazione, with the input path joined by backslashes,
                        ' e.g. Org\Area\Sito\Building\Piano\Room.
                        ro = My.Resources.La_postazione & " " & Chr(34) & DescrizionePostazioneSulFileDiInput & Chr(34) & " "
                        ro = ro & My.Resources.è_già_presente_nel_database_in_questa_posizione & ": " & StringaPosizionePostazione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazioneSulFileDiInput, SIDPostazioneSimile) & " "
                        ro = ro & My.Resources.mentre_per_il_file_di_input_si_trova_qui & ": " & DescrizioneOrganizzazioneSulFileDiInput & "\" & DescrizioneAreaSulFileDiInput & "\" & DescrizioneSitoSulFileDiInput & "\" & DescrizioneBuildingSulFileDiInput & "\" & DescrizionePianoSulFileDiInput & "\" & DescrizioneRoomSulFileDiInput & ". "
                        ro = ro & My.Resources.Vuoi_aggiornare_la_postazione_già_presente_o_crearne_una_nuova
                        TipoAzionePostazioneSimileMemorizzata = Dialog.ShowDialogConDati(My.Resources.Trovata_postazione_simile, ro, IconeDialogPostazioneSimileSelezione.ICONA_QUESTION, SwNonMostrarePiùDialogPostazioneSimile)
                    End If
                    ' BUTTON_CREA creates a new workstation at the input location with GUID_NULLO.
                    ' BUTTON_AGGIORNA passes the existing record's location and GUID to the call
                    ' below. Any other value leaves the ByRef GUIDs as the caller passed them.
                    Select Case TipoAzionePostazioneSimileMemorizzata
                        Case BottoniDialogOggettoSimile.BUTTON_CREA
                            SIDAreaPostazioneSulDatabase = Area
                            SIDSitoPostazioneSulDatabase = Sito
                            SIDBuildingPostazioneSulDatabase = Building
                            SIDPianoPostazioneSulDatabase = Piano
                            SIDRoomPostazioneSulDatabase = Room
                            SIDPostazioneSulDatabase = GUID_NULLO
                            SwTipoPostazione = False
                        Case BottoniDialogOggettoSimile.BUTTON_AGGIORNA
                            SIDAreaPostazioneSulDatabase = SIDAreaPostazioneSimile
                            SIDSitoPostazioneSulDatabase = SIDSitoPostazioneSimile
                            SIDBuildingPostazioneSulDatabase = SIDBuildingPostazioneSimile
                            SIDPianoPostazioneSulDatabase = SIDPianoPostazioneSimile
                            SIDRoomPostazioneSulDatabase = SIDRoomPostazioneSimile
                            SIDPostazioneSulDatabase = SIDPostazioneSimile
                            ' SwPostazioneEsatta is still False on this path, since the
                            ' blank-description branch was not taken.
                            SwTipoPostazione = SwPostazioneEsatta
                    End Select
                End If
            End If

            ' This block only writes the info line. NON_TROVATA, and SIMILE with BUTTON_CREA, log
            ' a creation; ESATTA, and SIMILE with any other choice, log an update.
            ' DescrizioneErrore is reused for the text.
            Select Case StatoTrovatoRicerca
                Case StatoRicercaPostazione.POSTAZIONE_NON_TROVATA
                    DescrizioneErrore = My.Resources.Creazione_postazione & " " & DescrizioneOrganizzazioneSulFileDiInput & "\" & DescrizioneAreaSulFileDiInput & "\" & DescrizioneSitoSulFileDiInput & "\" & DescrizioneBuildingSulFileDiInput & "\" & DescrizionePianoSulFileDiInput & "\" & DescrizioneRoomSulFileDiInput & "\" & DescrizionePostazioneSulFileDiInput & "."
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, DescrizioneErrore)
                Case StatoRicercaPostazione.POSTAZIONE_TROVATA_ESATTA
                    DescrizioneErrore = My.Resources.Aggiornamento_postazione & " " & DescrizioneOrganizzazioneSulFileDiInput & "\" & DescrizioneAreaSulFileDiInput & "\" & DescrizioneSitoSulFileDiInput & "\" & DescrizioneBuildingSulFileDiInput & "\" & DescrizionePianoSulFileDiInput & "\" & DescrizioneRoomSulFileDiInput & "\" & DescrizionePostazioneSulFileDiInput & "."
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, DescrizioneErrore)
                Case StatoRicercaPostazione.POSTAZIONE_TROVATA_SIMILE
                    If TipoAzionePostazioneSimileMemorizzata = BottoniDialogOggettoSimile.BUTTON_CREA Then
                        DescrizioneErrore = My.Resources.Creazione_postazione & " " & DescrizioneOrganizzazioneSulFileDiInput & "\" & DescrizioneAreaSulFileDiInput & "\" & DescrizioneSitoSulFileDiInput & "\" & DescrizioneBuildingSulFileDiInput & "\" & DescrizionePianoSulFileDiInput & "\" & DescrizioneRoomSulFileDiInput & "\" & DescrizionePostazioneSulFileDiInput & "."
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, DescrizioneErrore)
                    Else
                        DescrizioneErrore = My.Resources.Aggiornamento_postazione & " " & DescrizioneOrganizzazioneSulFileDiInput & "\" & DescrizioneAreaSulFileDiInput & "\" & DescrizioneSitoSulFileDiInput & "\" & DescrizioneBuildingSulFileDiInput & "\" & DescrizionePianoSulFileDiInput & "\" & DescrizioneRoomSulFileDiInput & "\" & DescrizionePostazioneSulFileDiInput & "."
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, DescrizioneErrore)
                    End If
            End Select

            ' Every path that reaches this point makes this single call. SIDPostazioneSulDatabase
            ' is GUID_NULLO on the create paths and an existing GUID on the exact and update
            ' paths. Only the description, telephone and e-mail come from the input; the other
            ' arguments are empty strings, GUID_NULLO, False, Nothing or DATA_DUMMY.
            FRM.SPPostazioneCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, SIDOrganizzazioneSulFileDiInput, SIDAreaPostazioneSulDatabase, SIDSitoPostazioneSulDatabase, SIDBuildingPostazioneSulDatabase, SIDPianoPostazioneSulDatabase, SIDRoomPostazioneSulDatabase, SIDPostazioneSulDatabase, SwTipoPostazione, False, GUID_NULLO, "", "", DescrizionePostazioneSulFileDiInput, "", False, "", Nothing, TelefonoSulFileDiInput, "", "", "", "", "", EMailSulFileDiInput, "", "", GUID_NULLO, GUID_NULLO, GUID_NULLO, False, False, GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO, "", GUID_NULLO, "", GUID_NULLO, "", "", DATA_DUMMY, ValoriPersonalizzati)
            ' On a procedure error the function returns False, and the ByRef GUIDs keep the values
            ' chosen above.
            If FRM.ErroreProcedura = True Then
                GrigliaDatiVB.AutoResizeColumns()
                MsgBox(FRM.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Application.DoEvents()
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, FRM.DescrizioneErrore)
            Else
                ' A new connection for the read-back. It is closed once the read-back ends.
                conn = New SqlConnection(FRM.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
                Try
                    conn.Open()
                Catch ex As Exception
                    SwErrore = True
                    DescrizioneErrore = ex.Message
                End Try
                ' The read-back uses the final ByRef location, so on the update path it searches
                ' at the similar record's position, not at the input-file position. Location GUIDs
                ' are inlined, and the description is parameterized.
                sqlC = "Select SIDPostazione"
                sqlC = sqlC & " from Postazioni"
                sqlC = sqlC & " where SIDOrganizzazione = '" & SIDOrganizzazioneSulFileDiInput.ToString & "'"
                sqlC = sqlC & "   and SIDArea = '" & SIDAreaPostazioneSulDatabase.ToString & "'"
                sqlC = sqlC & "   and SIDSito = '" & SIDSitoPostazioneSulDatabase.ToString & "'"
                sqlC = sqlC & "   and SIDBuilding = '" & SIDBuildingPostazioneSulDatabase.ToString & "'"
                sqlC = sqlC & "   and SIDPiano = '" & SIDPianoPostazioneSulDatabase.ToString & "'"
                sqlC = sqlC & "   and SIDRoom = '" & SIDRoomPostazioneSulDatabase.ToString & "'"
                sqlC = sqlC & "   and DescrizionePostazione = @DescrizionePostazione"
                comm = New SqlCommand(sqlC, conn)
                comm.Parameters.AddWithValue("@DescrizionePostazione", DescrizionePostazioneSulFileDiInput)
                If SwErrore = False Then
                    Try
                        rec = comm.ExecuteReader()
                    Catch ex1 As Exception
                        SwErrore = True
                        DescrizioneErrore = ex1.Message
                    End Try
                End If
                If SwErrore = False Then
                    With rec
                        ' The first matching row supplies the GUID and True. No row resets the
                        ' workstation GUID to GUID_NULLO and returns False without any message.
                        If .HasRows Then
                            .Read()
                            SIDPostazioneSulDatabase = .GetGuid(0)
                            CreaAggiornaPostazione = True
                        Else
                            SIDPostazioneSulDatabase = GUID_NULLO
                            CreaAggiornaPostazione = False
                        End If
                        .Close()
                    End With
                    ' Both branches close the connection, including the branch reached when Open
                    ' failed.
                    conn.Close()
                Else
                    ro = DescrizioneErrore
                    GrigliaDatiVB.AutoResizeColumns()
                    MsgBox(ro, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Application.DoEvents()
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, ro)
                    conn.Close()
                End If
            End If
        End If
    End Function


#End Region

End Class
