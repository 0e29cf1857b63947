' Loads the hardware list into GrigliaDatiVB in two asynchronous steps on one SQL connection.
' First a count query (StringaCountSQL_internal) sizes the progress bar, then the data query
' (StringaQuerySQL_internal) is read row by row, and each row is added through
' AggiungiRigaTabellaHardware. The UI thread spins on IAsyncResult.IsCompleted and calls
' Application.DoEvents, so the form stays responsive and SwRichiestaChiusuraForm can stop the
' load. A guard flag stops a second load from starting while one is still running. When
' SwMostraSchedaAutomatica is set, a single result is opened straight in FormModificaHardware300;
' any other count closes the form.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures

Partial Public Class FormElencoHardwareEreditato300
    Inherits LanleRix.FormElencoHardwareEreditatoGenerico

#Region " Codice generato da Progettazione Windows Form "


        ' Proprietà pubbliche

        ' Proprietà riprese dal valore della riga attualmente selezionata nella griglia

        '' Organizzazione

        '' Ubicazione
        '' Hardware

        '' Accounting

        '' Info raccolte automaticamente

        '' Sistema operativo

        '' Matricole
        Private LoginOperatoreModifica, LoginOperatoreCreazione,
                DescrizioneProduttoreRilevata, DescrizioneModelloRilevata As String

#End Region

    ''' <summary>
    ''' Overrides the base form's loader. It must run on the UI thread, because it touches controls
    ''' directly and pumps messages itself.
    ''' </summary>
    Public Overrides Sub CaricaTabellaHardwareAsincrona()
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader = Nothing
        Dim EsistonoErrori, EsisteErrore_1 As Boolean
        Dim MessaggioErrore As String = ""
        Dim CollegamentoAsincrono As IAsyncResult
        ' The edit form is built on every call, but it is shown only in the automatic
        ' single-result case at the end.
        Dim frmModificaHardware300 As New FormModificaHardware300
    ' Counts the rows that have been added to the grid. It drives the progress bar and the final
    ' "(n elements)" title.
    Dim ContatoreRG As Long

    Dim SP As New StoredProcedures.SP(ConnectionTimeOut_internal)

        Dim TimerForm As New Stopwatch
        Dim StringaTempo As String = ""

        ' Re-entry guard. DoEvents can dispatch a user action that calls this method again
        ' mid-load, and that nested call only gets the busy message at the bottom.
        If SwCaricamentoGrigliaDatiInEsecuzione_internal = False Then

            ' A fresh Icone object is created for each load, before any row is added.
            Icone_internal = New IconeHardware.Icone
            SwCaricamentoGrigliaDatiInEsecuzione_internal = True

            ' Pulitura della Griglia e delle ImageList
            GrigliaDatiVB.Rows.Clear()

            ' Aggiunta delle due colonne nella tabella per la gestione del multithread
            AggiungiTestataTabellaHardware()

            ' Connessione al server
            Connessione = New SqlConnection(SP.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))

            Try
                ' If opening fails, the error is shown and EsistonoErrori skips all loading. The
                ' guard flag is still reset afterwards.
                Connessione.Open()
            Catch ex As Exception
                EsistonoErrori = True
                MessaggioErrore = ex.Message
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If EsistonoErrori = False Then
                ' Preparazione della query per il conteggio dei record trovati
                Comando = New SqlCommand(StringaCountSQL_internal, Connessione)
                ' A timeout of 0 means ADO.NET waits with no time limit. Only the loops below and
                ' SwRichiestaChiusuraForm bound the wait.
                Comando.CommandTimeout = 0


                ' Invio della query
                CollegamentoAsincrono = Comando.BeginExecuteReader

                Application.DoEvents()

                ' Busy-waits for the count query while pumping messages. Unlike the data loop,
                ' this loop does not check for a close request.
                While CollegamentoAsincrono.IsCompleted = False
                    Application.DoEvents()
                End While

                Try
                    ' EndExecuteReader rethrows any server error from the count query, which is
                    ' captured here and not thrown further.
                    Reader = Comando.EndExecuteReader(CollegamentoAsincrono)
                Catch ex As Exception
                    EsisteErrore_1 = True
                    MessaggioErrore = ex.Message
                End Try

                ' A failed count shows its error and clears EsisteErrore_1, so the data query still
                ' runs and its rows are loaded.
                If EsisteErrore_1 = False Then

                    With Reader

                        ' With no row, the count is taken as zero. For example, the progress bar
                        ' then gets Maximum 0.
                        If .HasRows = True Then

                            ' Lettura del numero di record totali trovati dalla query
                            .Read()
                            ' The count query must return an int in column 0 of its first row. A
                            ' bigint or null there makes GetInt32 throw and end the whole method.
                            NumeroRecord = .GetInt32(0)

                            ' Visualizzazione del numero di record da recuperare nella barra di caricamento
                            ProgressBarCaricamentoDati.Maximum = NumeroRecord
                            ' The count is saved so that each data row can restore it as the
                            ' progress bar's Maximum.
                            ProgressBarMaximumSalvato = NumeroRecord
                        Else
                            NumeroRecord = 0
                            ProgressBarCaricamentoDati.Maximum = 0
                            ProgressBarMaximumSalvato = 0
                        End If

                        ' Ho finito il conteggio, chiudo il canale del database
                        .Close()
                    End With
                Else
                    MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    EsisteErrore_1 = False
                End If


                ' Preparazione della query per il recupero dei dati
                Comando = New SqlCommand(StringaQuerySQL_internal, Connessione)

                Comando.CommandTimeout = 0

                ' Invio della query
                CollegamentoAsincrono = Comando.BeginExecuteReader()

                ' From here the form title shows the loading state until the final "(n elements)"
                ' title replaces it.
                Application.DoEvents()

                ' Aggiornamento del titolo del form
                Me.Text = My.Resources.Elenco_hardware & " - " & My.Resources.Caricamento_in_corso

                ' Avvio del timer per il caricamento della griglia
                TimerForm.Start()

                ' Ciclo di ricezione dei dati dalla query
                While CollegamentoAsincrono.IsCompleted = False And SwRichiestaChiusuraForm = False
                    ' Runs only on passes where the elapsed milliseconds are an exact multiple of
                    ' 500, e.g. 1000 or 1500. The title refresh and DoEvents both happen only on
                    ' those passes.
                    If TimerForm.ElapsedMilliseconds Mod 500 = 0 Then
                        ' Right("00" & 7, 2) gives "07", and Right("00" & 12, 2) gives "12".
                        ' Elapsed.Minutes is the 0–59 component, so whole hours do not appear.
                        StringaTempo = Strings.Right("00" & TimerForm.Elapsed.Minutes, 2)
                        StringaTempo = StringaTempo & ":" & Strings.Right("00" & TimerForm.Elapsed.Seconds, 2)
                        Me.Text = My.Resources.Elenco_hardware & " - " & My.Resources.Caricamento_in_corso & " (" & StringaTempo & ")"
                        Application.DoEvents()
                    End If
                End While

                ' Procedo solo se non ho richiesto la chiusura del form
                If SwRichiestaChiusuraForm = False Then

                    Try
                        ' This is reached only when the query finished, not after a close request.
                        ' After a close request the reader is never collected.
                        Reader = Comando.EndExecuteReader(CollegamentoAsincrono)
                    Catch ex As Exception
                        EsisteErrore_1 = True
                        MessaggioErrore = ex.Message
                    End Try

                    If EsisteErrore_1 = False Then
                        ' If your Reader comes up empty you have 0 records
                        With Reader
                            ' With no rows the loop is skipped and ContatoreRG stays 0, so the
                            ' title later reads "(0 …)".
                            If .HasRows = True Then

                                ' Riparto con la riga numero 0 della griglia
                                ContatoreRG = 0

                                ' Impostazione della barra di caricamento
                                ProgressBarCaricamentoDati.Value = ContatoreRG
                                ProgressBarCaricamentoDati.Visible = True

                                ' Recupero dei valori dalla query
                                Try
                                    ' VB And does not short-circuit, so Read() still runs and
                                    ' consumes a row even when SwRichiestaChiusuraForm is already
                                    ' True.
                                    While .Read() And SwRichiestaChiusuraForm = False

                                        ' Intervento per la gestione del multithread: dà una possibilità d'intervento all'utente per la chiusura del form ogni 30 record trovati
                                        If ContatoreRG Mod 30 = 0 Then
                                            Application.DoEvents()
                                        End If

                                        If SwRichiestaChiusuraForm = False Then
                                            ' Each row restores Maximum from the saved count, so
                                            ' the bar always measures progress against the count
                                            ' query's total.
                                            ProgressBarCaricamentoDati.Maximum = ProgressBarMaximumSalvato
                                            ProgressBarCaricamentoDati.Visible = True
                                        End If

                                        ' Columns are read by fixed ordinal from 0 to 60. The data
                                        ' query must return them in exactly this order and with
                                        ' these types. Otherwise Get* throws, the outer Catch
                                        ' shows the error, and loading stops with the rows added
                                        ' so far kept.
                                        SIDOrganizzazione = .GetGuid(0)
                                        DescrizioneOrganizzazione = Trim(.GetString(1))

                                        SIDArea = .GetGuid(2)
                                        SIDSito = .GetGuid(3)
                                        SIDBuilding = .GetGuid(4)
                                        SIDPiano = .GetGuid(5)
                                        SIDRoom = .GetGuid(6)
                                        SIDPostazione = .GetGuid(7)

                                        SIDHardware = .GetGuid(8)
                                        SIDTipoHardware = .GetGuid(9)
                                        SIDProduttoreHardware = .GetGuid(10)
                                        SIDModelloHardware = .GetGuid(11)

                                        SIDCentroCosto = .GetGuid(12)
                                        SIDCentroSubCosto = .GetGuid(13)
                                        SIDCentroSubSubCosto = .GetGuid(14)
                                        SIDContratto = .GetGuid(15)
                                        SIDPriorità = .GetGuid(16)
                                        SIDCopertura = .GetGuid(17)
                                        SIDFornitore = .GetGuid(18)
                                        SIDGruppoSupporto = .GetGuid(19)

                                        NumeroBolla = Trim(.GetString(20))
                                        DataBolla = .GetDateTime(21)
                                        DataDecorrenzaGaranzia = .GetDateTime(22)
                                        ' GetByte, GetInt16 and GetInt64 need tinyint, smallint
                                        ' and bigint columns respectively. A different integer
                                        ' width throws InvalidCastException.
                                        DurataGaranziaMesi = .GetByte(23)
                                        DescrizioneHardware = Trim(.GetString(24))

                                        ' A NULL date throws on GetDateTime, so it is replaced
                                        ' with ModuloInizio.DATA_DUMMY. Dates read without such a
                                        ' Try must never be NULL.
                                        Try
                                            DataUltimoAggiornamentoAutomatico = .GetDateTime(25)
                                        Catch Eccezione As Exception
                                            DataUltimoAggiornamentoAutomatico = ModuloInizio.DATA_DUMMY
                                        End Try
                                        AttivaAggiornamentoAutomatico = .GetBoolean(26)
                                        AttivaAssistenzaHardware = .GetBoolean(27)

                                        NomeNetBIOS = Trim(.GetString(28))
                                        Try
                                            DataUltimaLogin = .GetDateTime(29)
                                        Catch Eccezione As Exception
                                            DataUltimaLogin = ModuloInizio.DATA_DUMMY
                                        End Try
                                        LoginUtente = Trim(.GetString(30))
                                        NomeUtente = Trim(.GetString(31))
                                        DominioWorkgroup = Trim(.GetString(32))

                                        NomeSistemaOperativo = Trim(.GetString(33))
                                        VersioneSistemaOperativo = Trim(.GetString(34))
                                        ServicePackSistemaOperativo = Trim(.GetString(35))
                                        LinguaSistemaOperativo = Trim(.GetString(36))

                                        RAM = .GetInt64(37)
                                        TipoCPU = Trim(.GetString(38))
                                        NumeroCPU = .GetByte(39)
                                        VelocitàCPU = .GetInt16(40)
                                        IndirizzoMAC = Trim(.GetString(41))
                                        IndirizzoIPv4 = Trim(.GetString(42))
                                        IndirizzoIPv6 = Trim(.GetString(43))

                                        Matricola = Trim(.GetString(44))
                                        SerialNumber = Trim(.GetString(45))
                                        VersioneBIOS = Trim(.GetString(46))
                                        DataBIOS = .GetDateTime(47)
                                        PasswordBIOS = Trim(.GetString(48))
                                        Note = Trim(.GetString(49))

                                        Try
                                            ' A NULL operator login becomes the literal "---\---".
                                            ' The same substitution is made for the creation login
                                            ' below.
                                            LoginOperatoreModifica = Trim(.GetString(50))
                                        Catch Eccezione As Exception
                                            LoginOperatoreModifica = "---\---"
                                        End Try
                                        DataModifica = .GetDateTime(51)
                                        DataScadenzaGaranzia = .GetDateTime(52)
                                        UUID = .GetGuid(53)

                                        MatricolaRilevata = Trim(.GetString(54))
                                        SerialNumberRilevato = Trim(.GetString(55))
                                        UUIDRilevato = .GetGuid(56)

                                        Try
                                            LoginOperatoreCreazione = Trim(.GetString(57))
                                        Catch Eccezione As Exception
                                            LoginOperatoreCreazione = "---\---"
                                        End Try
                                        DataCreazione = .GetDateTime(58)
                                        DescrizioneProduttoreRilevata = Trim(.GetString(59))
                                        DescrizioneModelloRilevata = Trim(.GetString(60))

                                        ' Inserimento della riga hardware in griglia
                                        AggiungiRigaTabellaHardware(SIDOrganizzazione, SIDHardware)

                                        ' Incremento progressivo della barra di caricamento
                                        ContatoreRG += 1
                                        If SwRichiestaChiusuraForm = False Then

                                            ' If the data query returns more rows than the count
                                            ' said, e.g. 105 rows against 100, rows 101–105 are
                                            ' still added. However, the bar and title stop
                                            ' advancing after row 100.
                                            If ContatoreRG <= ProgressBarCaricamentoDati.Maximum Then
                                                ProgressBarCaricamentoDati.Value = ContatoreRG

                                                ' Aggiornamento del titolo della finestra
                                                StringaTempo = Strings.Right("00" & TimerForm.Elapsed.Minutes, 2)
                                                StringaTempo = StringaTempo & ":" & Strings.Right("00" & TimerForm.Elapsed.Seconds, 2)
                                                Me.Text = My.Resources.Elenco_hardware & " - " & My.Resources.Caricamento_in_corso & " (" & StringaTempo & ")"
                                            End If
                                        End If
                                    End While
                                Catch ex As Exception
                                    ' Any read or add error ends the loop after showing its
                                    ' message. Rows already in the grid remain.
                                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                End Try
                            End If
                            Try
                                ' Errors while closing the reader are deliberately swallowed.
                                .Close()
                            Catch Eccezione As Exception

                            End Try
                        End With
                    Else
                        MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                End If

                ' The connection is closed whether loading finished or was stopped by a close
                ' request.
                Connessione.Close()

                ' Procedo solo se non ho richiesto la chiusura del form
                If SwRichiestaChiusuraForm = False Then

                    GrigliaDatiVB.AutoResizeColumns()
                    ' The final title uses TitoloFinestra_internal and the number of rows actually
                    ' added, not the count query's result.
                    Me.Text = TitoloFinestra_internal & " (" & ContatoreRG & " " & My.Resources.Elementi.ToLower & ")"
                    ProgressBarCaricamentoDati.Visible = False
                End If

                ' Ci avviamo verso la conclusione del caricamento

                ' Fermo il timer
                TimerForm.Stop()

                ' Controllo se devo mandare in automatico la visualizzazione della scheda
                If SwMostraSchedaAutomatica = True Then
                    ' Only an exact single row opens the detail form. Zero rows, or two or more
                    ' rows, both close this form and report that the object does not exist.
                    If GrigliaDatiVB.Rows.Count = 1 Then
                        Application.DoEvents()

                        ' Reads the keys from the Tag of the first selected row. This assumes the
                        ' grid holds a selected row whose Tag is a PuntatoreOggettoHardware.
                        With CType(GrigliaDatiVB.SelectedRows.Item(0).Tag, PuntatoreOggettoHardware)

                            SIDHardware = .SIDHardware
                            SIDOrganizzazione = .SIDOrganizzazione

                            FinestraMDIMain_global.Cursor = Cursors.WaitCursor
                            ' The wait cursor is set on the main MDI window before the dialog
                            ' opens. This method does not restore it.
                            frmModificaHardware300.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, SIDHardware, ArrayControlliRemoti_public, GrigliaDatiVB, Me)
                        End With

                    Else
                        ' The form closes before the message box appears.
                        Me.Close()
                        MsgBox(My.Resources.L_oggetto_hardware_specificato_non_esiste, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                    End If
                    ' Cleared so that the automatic detail view happens for this load only, and
                    ' not on later reloads.
                    SwMostraSchedaAutomatica = False
                End If
            End If

            ' Reset in every path inside the guard, including failed opens and close requests, so
            ' that a later load can run.
            SwCaricamentoGrigliaDatiInEsecuzione_internal = False
        Else
            ' Shown when a load is already in progress, including nested calls made through
            ' DoEvents.
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

    End Sub

End Class
