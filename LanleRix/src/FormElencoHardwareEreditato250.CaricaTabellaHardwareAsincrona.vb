' Loads the rows of a hardware query into the form's grid without freezing the window, then
' optionally opens the edit card for a single result. The SQL text in StringaQuerySQL_internal
' runs asynchronously; while it executes, the loop pumps UI messages and shows elapsed time in the
' title. Each record is copied field by field into the form's properties, then added to the grid.
' A busy flag blocks re-entry, and SwRichiestaChiusuraForm is checked at every stage so that
' loading stops early when it becomes true.
Imports LanleRix.StoredProcedures

Partial Public Class FormElencoHardwareEreditato250
    Inherits FormElencoHardwareEreditatoGenerico

    ''' <summary>
    ''' Recreated at the start of every load.
    ''' </summary>
    Private Icone_internal As LanleRix.IconeHardware.Icone
    ''' <summary>
    ''' Base title; after a completed load it is shown followed by the number of loaded rows.
    ''' </summary>
    Private TitoloFinestra_internal As String
    ''' <summary>
    ''' Query executed by the load. It must return 52 columns, ordinals 0 to 51, in exactly the
    ''' order and types read below.
    ''' </summary>
    Private StringaQuerySQL_internal As String

    ''' <summary>
    ''' Effettua il caricamento asincrono dei dati presenti in tabella sul database SQL.
    ''' I dati presenti in tabella vengono poi passati alla Griglia Grafica.
    ''' </summary>
    Public Overrides Sub CaricaTabellaHardwareAsincrona()
        ' Carries the error text from a catch block to the message box shown afterwards.
        Dim MessaggioErrore As String = ""
        Dim FormModificaHardware As New FormModificaHardware250
        Dim SwErrore As Boolean
        Dim ConnessioneSQL As SqlClient.SqlConnection
        Dim ComandoSQL As SqlClient.SqlCommand
        Dim ReaderSQL As SqlClient.SqlDataReader
        Dim iRiga As Int64 ' Numero riga
        Dim SP As SP = New SP(ConnectionTimeOut_internal)
        Dim AsyncResult As IAsyncResult
        Dim Cronometro As New Stopwatch
        Dim StringaTempo As String = ""
        Dim Er As Exception

        Dim PuntatoreOggettoHardware As PuntatoreOggettoHardware
        ' Set only when EndExecuteReader fails, so that the query error is reported instead of
        ' reading rows.
        Dim ErroreCache As Boolean

        ' Application.DoEvents lets UI events run during the load, so this method can be called
        ' again before it finishes. The flag turns such a second call into a warning instead of a
        ' second load on the same grid.
        If Me.SwCaricamentoGrigliaDatiInEsecuzione_internal = False Then
            Icone_internal = New LanleRix.IconeHardware.Icone
            Me.SwCaricamentoGrigliaDatiInEsecuzione_internal = True

            ' Rows are cleared before the header is rebuilt, so a reload always starts from an
            ' empty grid.
            Me.GrigliaDatiVB.Rows.Clear()
            ' Imposta in automatico l'header della tabella.
            Me.AggiungiTestataTabellaHardware()

            ConnessioneSQL = New SqlClient.SqlConnection(SP.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))

            Try
                ' Apre la connessione.
                ConnessioneSQL.Open()
            Catch Er
                ' With SwErrore set, everything up to the reset of the busy flag is skipped, and
                ' the connection is never used.
                SwErrore = True
                MessaggioErrore = Er.Message
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If SwErrore = False Then
                ComandoSQL = New SqlClient.SqlCommand(StringaQuerySQL_internal, ConnessioneSQL)
                ' A CommandTimeout of 0 means no time limit, so a long query is ended only by the
                ' server or by the close check below.
                ComandoSQL.CommandTimeout = 0

                Try
                    AsyncResult = ComandoSQL.BeginExecuteReader
                Catch ErroreSQL As Exception
                    SwErrore = True
                    MsgBox(ErroreSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If SwErrore = False Then
                    ' Pending messages are processed once so the window repaints before the
                    ' polling loop starts.
                    Application.DoEvents()

                    Me.Text = My.Resources.Elenco_hardware & " - " & My.Resources.Resources.Caricamento_in_corso
                    Cronometro.Start()
                    ' The loop polls until the query completes or the close flag becomes true.
                    ' VB's And evaluates both conditions every pass.
                    While AsyncResult.IsCompleted = False And Me.SwRichiestaChiusuraForm = False
                        ' Messages are pumped and the title refreshed only when the elapsed
                        ' milliseconds are an exact multiple of 500. Between those moments, the
                        ' loop spins without processing UI events.
                        If Cronometro.ElapsedMilliseconds Mod 500 = 0 Then
                            ' The time is padded to two digits. For example, 75 s gives Minutes 1
                            ' → "001" → "01" and Seconds 15 → "0015" → "15", so the title shows
                            ' "01:15". Elapsed.Minutes excludes hours, so 1 h 05 min shows "05".
                            StringaTempo = Strings.Right("00" & Cronometro.Elapsed.Minutes, 2)
                            StringaTempo += ":" & Strings.Right("00" & Cronometro.Elapsed.Seconds, 2)
                            Me.Text = My.Resources.Elenco_hardware & " - " & My.Resources.Resources.Caricamento_in_corso & " (" & StringaTempo & ")"
                            Application.DoEvents()
                        End If
                    End While

                    ' If closing was requested, EndExecuteReader is never called and no reader is
                    ' opened; the connection is still closed below.
                    If Me.SwRichiestaChiusuraForm = False Then
                        Try
                            ' Errors raised by the query itself surface here, not at
                            ' BeginExecuteReader.
                            ReaderSQL = ComandoSQL.EndExecuteReader(AsyncResult)
                        Catch ErroreLettura As Exception
                            ErroreCache = True
                            MessaggioErrore = ErroreLettura.Message
                        End Try
                        If ErroreCache = False Then
                            With ReaderSQL
                                ' With no rows, the progress bar stays hidden and iRiga keeps its
                                ' default 0, so the final title reports zero elements.
                                If .HasRows = True Then
                                    iRiga = 0
                                    Me.ProgressBarCaricamentoDati.Value = iRiga
                                    Me.ProgressBarCaricamentoDati.Visible = True

                                    Try
                                        ' Rows are read only while the close flag is false.
                                        While .Read() = True And Me.SwRichiestaChiusuraForm = False
                                            ' iRiga is tested before it is incremented, so
                                            ' messages are processed at the first row and then
                                            ' every 30 rows (0, 30, 60, …).
                                            If (iRiga Mod 30 = 0) Then Application.DoEvents()

                                            If Me.SwRichiestaChiusuraForm = False Then
                                                ' The maximum is restored from
                                                ' ProgressBarMaximumSalvato on every row.
                                                Me.ProgressBarCaricamentoDati.Maximum = ProgressBarMaximumSalvato
                                                Me.ProgressBarCaricamentoDati.Visible = True
                                            End If

                                            ' Only columns 25, 29 and 49 have a fallback value. A
                                            ' NULL or mismatched type in any other column throws,
                                            ' ends the while loop, and is reported by the catch
                                            ' below; rows already added stay in the grid.
                                            Me.SIDOrganizzazione = .GetGuid(0)

                                            ' Text columns are trimmed of leading and trailing
                                            ' spaces before being stored.
                                            Me.DescrizioneOrganizzazione = Trim(.GetString(1))

                                            ' SIDArea.
                                            Me.SIDArea = .GetGuid(2)

                                            ' SIDSito.
                                            Me.SIDSito = .GetGuid(3)

                                            ' SIDBuilding.
                                            Me.SIDBuilding = .GetGuid(4)

                                            ' SIDPiano.
                                            Me.SIDPiano = .GetGuid(5)

                                            ' SIDRoom.
                                            Me.SIDRoom = .GetGuid(6)

                                            ' SIDPostazione.
                                            Me.SIDPostazione = .GetGuid(7)

                                            ' SIDHardware.
                                            Me.SIDHardware = .GetGuid(8)

                                            ' SIDTipoHardware.
                                            Me.SIDTipoHardware = .GetGuid(9)

                                            ' SIDProduttoreHardware.
                                            Me.SIDProduttoreHardware = .GetGuid(10)

                                            ' SIDModelloHardware.
                                            Me.SIDModelloHardware = .GetGuid(11)

                                            ' SIDCentroCosto.
                                            Me.SIDCentroCosto = .GetGuid(12)

                                            ' SIDCentroSubCosto.
                                            Me.SIDCentroSubCosto = .GetGuid(13)

                                            ' SIDCentroSubSubCosto.
                                            Me.SIDCentroSubSubCosto = .GetGuid(14)

                                            ' SIDContratto.
                                            Me.SIDContratto = .GetGuid(15)

                                            ' SIDPriorità.
                                            Me.SIDPriorità = .GetGuid(16)

                                            ' SIDCopertura.
                                            Me.SIDCopertura = .GetGuid(17)

                                            ' SIDFornitore.
                                            Me.SIDFornitore = .GetGuid(18)

                                            ' SIDGruppoSupporto.
                                            Me.SIDGruppoSupporto = .GetGuid(19)

                                            ' NumeroBolla.
                                            Me.NumeroBolla = Trim(.GetString(20))

                                            ' DataBolla.
                                            Me.DataBolla = .GetDateTime(21)

                                            ' DataDecorrenzaGaranzia.
                                            Me.DataDecorrenzaGaranzia = .GetDateTime(22)

                                            ' DurataGaranziaMesi.
                                            Me.DurataGaranziaMesi = .GetByte(23)

                                            ' DescrizioneHardware.
                                            Me.DescrizioneHardware = Trim(.GetString(24))

                                            ' DataUltimoAggiornamentoAutomatico.
                                            Try
                                                ' If the value cannot be read as a date, the
                                                ' placeholder DATA_DUMMY is used instead.
                                                Me.DataUltimoAggiornamentoAutomatico = .GetDateTime(25)
                                            Catch Err As Exception
                                                Me.DataUltimoAggiornamentoAutomatico = ModuloInizio.DATA_DUMMY
                                            End Try


                                            ' AttivaAggiornamentoAutomatico.
                                            Me.AttivaAggiornamentoAutomatico = .GetBoolean(26)

                                            ' AttivaAssistenzaHardware.
                                            Me.AttivaAssistenzaHardware = .GetBoolean(27)

                                            ' NomeNetBIOS.
                                            Me.NomeNetBIOS = Trim(.GetString(28))

                                            ' DataUltimaLogin.
                                            Try
                                                ' Same fallback as column 25: an unreadable value
                                                ' becomes DATA_DUMMY.
                                                Me.DataUltimaLogin = .GetDateTime(29)
                                            Catch Err As Exception
                                                Me.DataUltimaLogin = ModuloInizio.DATA_DUMMY
                                            End Try


                                            ' LoginUtente.
                                            Me.LoginUtente = Trim(.GetString(30))

                                            ' NomeUtente.
                                            Me.NomeUtente = Trim(.GetString(31))

                                            ' DominioWorkgroup.
                                            Me.DominioWorkgroup = Trim(.GetString(32))

                                            ' NomeSistemaOperativo.
                                            Me.NomeSistemaOperativo = Trim(.GetString(33))

                                            ' VersioneSistemaOperativo.
                                            Me.VersioneSistemaOperativo = Trim(.GetString(34))

                                            ' ServicePackSistemaOperativo.
                                            Me.ServicePackSistemaOperativo = Trim(.GetString(35))

                                            ' LinguaSistemaOperativo.
                                            Me.LinguaSistemaOperativo = Trim(.GetString(36))

                                            ' RAM.
                                            Me.RAM = .GetInt64(37)

                                            ' TipoCPU.
                                            Me.TipoCPU = Trim(.GetString(38))

                                            ' NumeroCPU.
                                            Me.NumeroCPU = .GetByte(39)

                                            ' VelocitàCPU.
                                            Me.VelocitàCPU = .GetInt16(40)

                                            ' IndirizzoMAC.
                                            Me.IndirizzoMAC = Trim(.GetString(41))

                                            ' IndirizzoIPv4.
                                            Me.IndirizzoIPv4 = Trim(.GetString(42))

                                            ' Matricola.
                                            Me.Matricola = Trim(.GetString(43))

                                            ' SerialNumber.
                                            Me.SerialNumber = Trim(.GetString(44))

                                            ' VersioneBIOS.
                                            Me.VersioneBIOS = Trim(.GetString(45))

                                            ' DataBIOS.
                                            Me.DataBIOS = .GetDateTime(46)

                                            ' PasswordBIOS.
                                            Me.PasswordBIOS = Trim(.GetString(47))

                                            ' Note.
                                            Me.Note = Trim(.GetString(48))

                                            ' LoginOperatoreModifica.
                                            Try
                                                Me.LoginOperatoreModifica = Trim(.GetString(49))
                                            Catch Err As Exception
                                                ' A fixed placeholder string replaces an unreadable
                                                ' operator login.
                                                Me.LoginOperatoreModifica = "---\---"
                                            End Try

                                            ' DataModifica.
                                            Me.DataModifica = .GetDateTime(50)

                                            ' DataScadenzaGaranzia.
                                            Me.DataScadenzaGaranzia = .GetDateTime(51)

                                            ' Runs only after every column of the current record
                                            ' has been assigned to the form's properties.
                                            Me.AggiungiRigaTabellaHardware(Me.SIDOrganizzazione, Me.SIDHardware)

                                            ' iRiga counts rows added to the grid. It drives the
                                            ' progress bar and the element count in the final
                                            ' title.
                                            iRiga += 1
                                            ' Aggiorna la barra di avanzamento.
                                            If Me.SwRichiestaChiusuraForm = False Then
                                                ' Once iRiga exceeds the bar's Maximum, neither the
                                                ' bar nor the title is updated any more, but rows
                                                ' keep loading.
                                                If iRiga <= Me.ProgressBarCaricamentoDati.Maximum Then
                                                    Me.ProgressBarCaricamentoDati.Value = iRiga
                                                    StringaTempo = Strings.Right("00" & Cronometro.Elapsed.Minutes, 2)
                                                    StringaTempo += ":" & Strings.Right("00" & Cronometro.Elapsed.Seconds, 2)
                                                    Me.Text = My.Resources.Resources.Elenco_hardware & " - " & My.Resources.Resources.Caricamento_in_corso & " (" & StringaTempo & ")"
                                                End If
                                            End If
                                        End While
                                    Catch ErroreCiclo As Exception
                                        MsgBox(ErroreCiclo.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    End Try
                                End If

                                Try
                                    ' The reader is closed even after a loop error, so the
                                    ' connection can be closed next; failures while closing are
                                    ' ignored.
                                    .Close()
                                Catch Err As Exception

                                End Try
                            End With
                        Else
                            ' Reports the error captured from EndExecuteReader.
                            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                    End If
                End If

                ' Chiude la connessione con il server SQL.
                ConnessioneSQL.Close()

                ' After a close request, the grid and title are left as they are.
                If Me.SwRichiestaChiusuraForm = False Then
                    ' Ridimensiona le dimensioni delle colonne.
                    Me.GrigliaDatiVB.AutoResizeColumns()

                    ' The title becomes the base title, the row count and the lowercase element
                    ' label; for 12 rows, "(12 " plus that label plus ")".
                    Me.Text = TitoloFinestra_internal & " (" & iRiga & " " & My.Resources.Elementi.ToLower & ")"
                    Me.ProgressBarCaricamentoDati.Visible = False
                End If

                Cronometro.Stop()


                ' This block runs whenever automatic opening was requested, whether or not loading
                ' was interrupted.
                If SwMostraSchedaAutomatica = True Then
                    ' The card opens only for exactly one row. Zero rows or several rows close the
                    ' form and show a warning.
                    If Me.GrigliaDatiVB.Rows.Count = 1 Then
                        Application.DoEvents()

                        ' The grid row's Tag holds the PuntatoreOggettoHardware. The single row
                        ' must be selected here, since it is taken from SelectedRows(0).
                        PuntatoreOggettoHardware = Me.GrigliaDatiVB.SelectedRows(0).Tag
                        Me.SIDHardware = PuntatoreOggettoHardware.SIDHardware
                        Me.SIDOrganizzazione = PuntatoreOggettoHardware.SIDOrganizzazione

                        ' The wait cursor is set on the main window before the modal card opens.
                        FinestraMDIMain_global.Cursor = Cursors.WaitCursor

                        ' Opens the edit form created at the start of the method, passing the
                        ' current connection settings, the hardware id, the grid and this form.
                        FormModificaHardware.ShowDialogConDati(Me.NomeServer_internal, Me.NomeDataBase_internal, ConnectionTimeOut_internal, Me.VersioneDataBase_internal, Me.SIDHardware, Me.GrigliaDatiVB, Me)
                    Else
                        ' The form is closed before the message box, so the warning appears after
                        ' the list has gone.
                        Me.Close()
                        MsgBox(My.Resources.L_oggetto_hardware_specificato_non_esiste, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                    End If

                    ' The request is cleared so that later reloads do not reopen the card.
                    Me.SwMostraSchedaAutomatica = False
                End If
            End If


            ' The busy flag is reset only here, once every path of the load has finished.
            Me.SwCaricamentoGrigliaDatiInEsecuzione_internal = False

        Else
            ' A call made while a load is already running only shows this message and changes
            ' nothing.
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
    End Sub
End Class
