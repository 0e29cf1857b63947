' Sets up and loads the call-opening wizard control. CaricaDati is the public entry point. It
' configures the control once through InizializzaControllo, refreshes the authorisations grid's
' object cache and asks for a call type through FormSceltaTipoChiamata. When a type is chosen and
' its code and description are read from TipiChiamata, it caches the contact station, object list,
' object kind and progress bar for later steps. AvviaWizard opens the first step and switches the
' navigation buttons through events, while CaricaDatiControlloPostazioneContatto fills the
' contact-station fields from Postazioni or resets them when no station is set. The Load handler
' stacks all ten wizard panels over the whole control and builds one continuous tab order across
' them.
Imports System.Data.SqlClient
Imports LanleRix.Registry
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports Microsoft.VisualBasic.FileIO
Imports LanleRix.ModuliComuni
Imports LanleRix.ImageControls
Imports System.Runtime.InteropServices

'================================================================
'= Classe principale del modulo
'================================================================
Partial Public Class WizardApriChiamata350
    Inherits System.Windows.Forms.UserControl

    '========================All'Inizio================================
    '= Procedura di inizializzazione del controllo
    '==================================================================
    Private Sub InizializzaControllo(ByVal NomeServer As String,
                                     ByVal NomeDatabase As String,
                                     ByVal ConnectionTimeOut As Int16)
        ' The guard flag makes the body run once per control instance: later calls skip it, so the
        ' server, database and timeout stored on the first call stay in place even if different
        ' values are passed afterwards.
        If (Not SwControlloInizializzato_internal) Then
            SwControlloInizializzato_internal = True

            NomeServer_internal = NomeServer
            NomeDatabase_internal = NomeDatabase
            ' The timeout is also kept as text, because the ModuliComuni instance below is built
            ' from this string form while LogiXSP_internal receives the original Int16.
            ConnectionTimeOut_internal = CStr(ConnectionTimeOut)

            LogiXSP_internal = New SP(ConnectionTimeOut)
            ModuliComuni_internal = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)
            ChiaviRegistro_internal = New ChiaviRegistro
            ' The short date format read from the registry keys object becomes the custom format
            ' of the due-date picker configured just below.
            FormatoDataBreve_internal = ChiaviRegistro_internal.FormatoDataBreve

            'Impostazione della data scadenza. Imposto una data casuale 
            'per togliere il flag checked che viene attivato automaticamente
            ControlloCalendarioDataScadenzaAttività.SetValue(
                System.Windows.Forms.DateTimePickerFormat.Custom,
                FormatoDataBreve_internal,
                "",
                DATA_DUMMY)
        End If
    End Sub

    '=========================================================
    '= Funzione utilizzata per scatenare il caricamento dei dati
    '= restituisce false in caso di errore
    '=========================================================
    Public Function CaricaDati(ByVal NomeServer As String,
                               ByVal NomeDataBase As String,
                               ByVal ConnectionTimeOut As Int16,
                               ByVal VersioneDatabase As Version,
                               ByVal SIDOrganizzazione As Guid,
                               ByVal SIDPostazioneContatto As Guid,
                               ByVal ListaSIDOggetti As List(Of Guid),
                               ByVal TipoOggetti As TipoOggettoChiamata,
                               ByRef ProgressBarAperturaChiamate As System.Windows.Forms.ProgressBar) As Boolean
        ' oRis stays False unless a call type is chosen and its data load without error, so a
        ' False result covers both an empty choice and a database failure.
        Dim oRis As Boolean = False
        Dim oFormSceltaTipoChiamata As New FormSceltaTipoChiamata


        ' Initialisation has to come first, because CaricaDatiTipoChiamata, reached further down,
        ' builds its connection from LogiXSP_internal and the server and database names stored by
        ' InizializzaControllo.
        InizializzaControllo(
                NomeServer,
                NomeDataBase,
                ConnectionTimeOut)

        'Aggiornamento Cache degli oggetti
        GrigliaAutorizzazioniChiamata.CaricaDatiCacheOggetti(NomeServer,
                NomeDataBase,
                ConnectionTimeOut,
                SIDOrganizzazione)

        'Determinazione del tipo di chiamata corrente + azzeramento delle variabili comuni
        VersioneDatabase_internal = VersioneDatabase
        ' The organisation is stored before the call-type query runs, since CaricaDatiTipoChiamata
        ' reads it from SIDOrganizzazione_internal as a query parameter.
        SIDOrganizzazione_internal = SIDOrganizzazione
        ' The dialog returns the selected call type's identifier; a result equal to GUID_NULLO
        ' counts as no selection, and the method then returns False without caching the station,
        ' objects or progress bar.
        SIDTipoChiamata_internal = (oFormSceltaTipoChiamata.ShowDialogConDati(NomeServer,
                                                                              NomeDataBase,
                                                                              ConnectionTimeOut,
                                                                              SIDOrganizzazione))

        If (Not SIDTipoChiamata_internal = GUID_NULLO) Then
            ' CaricaDatiTipoChiamata returns False on a connection or query failure and leaves the
            ' error flag and message in SwErroreProcedura_internal and
            ' StringaDescrizioneErrore_internal, where the caller of CaricaDati can read them.
            If (CaricaDatiTipoChiamata()) Then
                ControlloSelezionePostazione.ControlloReadonly = True

                oRis = True

                '"Cache" dei dati
                SIDPostazioneContatto_internal = SIDPostazioneContatto
                ' List and ProgressBar are reference types, so these fields refer to the caller's
                ' own objects rather than holding snapshots of them.
                ListaSIDOggetti_internal = ListaSIDOggetti
                TipoOggetti_internal = TipoOggetti
                ProgressBarAperturaChiamate_internal = ProgressBarAperturaChiamate

                ' The attachments grid is set up with empty server and database names and a zero
                ' timeout, passing only the CACHE_OGGETTI window type.
                GrigliaDocumentiAllegati.InizializzaControllo(
                    "",
                    "",
                    0,
                    TipoFinestraDocumenti.CACHE_OGGETTI)
            End If
        End If

        Return oRis
    End Function

    '===========================================================
    '= Procedura di caricamento dei dati relativi al tipo di chiamata selezionato
    '===========================================================
    Private Function CaricaDatiTipoChiamata() As Boolean
        Dim oCNSL As SqlConnection
        Dim oCMD As SqlCommand
        Dim oSQLReader As SqlDataReader = Nothing
        Dim oMessaggioErrore As String = ""
        Dim oSwErrore As Boolean = False

        'Caricamento della descrizione del tipo di chiamata
        oCNSL = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

        'Tento l'apertio della connessione al database
        Try
            ' A failed open sets both the local flag, which skips the query entirely, and the
            ' shared error fields that report the failure outside this method.
            oCNSL.Open()
        Catch oEX As Exception
            oSwErrore = True
            oMessaggioErrore = oEX.Message
            SwErroreProcedura_internal = True
            StringaDescrizioneErrore_internal = oMessaggioErrore
        End Try

        'Se non ho errori proseguo
        If (Not oSwErrore) Then
            ' The query text is assembled in oMessaggioErrore. The organisation and call-type
            ' identifiers travel as parameters rather than being concatenated into the SQL.
            oMessaggioErrore = "Select CodiceTipoChiamata, DescrizioneTipoChiamata"
            oMessaggioErrore = oMessaggioErrore & " from TipiChiamata"
            oMessaggioErrore = oMessaggioErrore & " where SIDOrganizzazione = @SIDOrganizzazione"
            oMessaggioErrore = oMessaggioErrore & "   and SIDTipoChiamata = @SIDTipoChiamata"

            oSwErrore = False
            oCMD = New SqlCommand(oMessaggioErrore, oCNSL)
            oCMD.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            oCMD.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata_internal)

            Try
                oSQLReader = oCMD.ExecuteReader()
            Catch oEX As Exception
                oSwErrore = True
                oMessaggioErrore = oEX.Message
                SwErroreProcedura_internal = True
                StringaDescrizioneErrore_internal = oMessaggioErrore
            End Try

            If (Not oSwErrore) Then
                With oSQLReader
                    ' If no row matches, the code, description and extended description keep
                    ' whatever values they already had, and the method still returns True because
                    ' no exception was raised.
                    If (.HasRows) Then
                        .Read()

                        CodiceTipoChiamata_internal = .GetString(0).Trim
                        DescrizioneTipoChiamata_internal = .GetString(1).Trim
                        ' Example: a code of "HW " and a description of " Guasto stampante" are
                        ' trimmed and joined into "HW - Guasto stampante".
                        DescrizioneEstesaTipoChiamata_internal = CodiceTipoChiamata_internal & " - " & DescrizioneTipoChiamata_internal
                    End If
                    .Close()
                End With
            End If

            ' This line runs whether or not the query succeeded, so the connection opened above is
            ' closed in both cases.
            oCNSL.Close()
        End If

        'Fine della procedura
        Return (Not oSwErrore)
    End Function

    '===========================================================
    '= Procedura di caricamento delle variabili globali del form
    '= relative alla postazione di contatto
    '===========================================================
    Private Sub CaricaDatiControlloPostazioneContatto()
        Dim oIdx As Int32
        Dim oCNSL As SqlConnection
        Dim oCMD As SqlCommand
        Dim oSQLReader As SqlDataReader = Nothing
        Dim oSwErrore As Boolean
        Dim oMessaggioErrore As String = ""
        Dim oSql As String = ""

        'Se non ci sono cambiamenti di postazione mi fermo altrimenti ricarico i dati
        If (SIDPostazioneContatto_internal = GUID_NULLO) Then
            ' With no contact station set, every station field is reset to a default so that
            ' nothing from an earlier station remains. The station type falls back to
            ' GUID_POSTAZIONE_PREDEFINITA and the user image is cleared.
            SwAttivaAggiornamentoAutomatico_internal = False 'Con false la postazione di contatto è stata inserita direttamente nella chiamata
            SwPublic_internal = False
            SIDTipoPostazione_internal = GUID_POSTAZIONE_PREDEFINITA
            MatricolaAziendale_internal = ""
            Prefisso_internal = ""
            DescrizionePostazione_internal = ""
            Ruolo_internal = ""
            Telefono_internal = ""
            Telefono2_internal = ""
            TelefonoMobile_internal = ""
            TelefonoFax_internal = ""
            TelefonoAbitazione_internal = ""
            TelefonoAbitazione2_internal = ""
            eMail_internal = ""
            Dipartimento_internal = ""
            LoginUtenteDominioAssociato_internal = ""
            ArrayImmagineUtente_internal = Nothing
        Else
            'Apro connessione e apro sqlDatareader
            oCNSL = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
            ' A failure either here or at ExecuteReader leaves oSwErrore set; that routes
            ' execution to the branch further down that closes the connection and shows
            ' oMessaggioErrore in a message box.
            Try
                oCNSL.Open()
            Catch oEX As Exception
                oSwErrore = True
                oMessaggioErrore = oEX.Message
            End Try

            ' The column order in this SELECT must match the reads below, which start at index
            ' zero and advance oIdx by one per column. Adding or moving a column here therefore
            ' needs the same change in the read sequence.
            oSql = "Select AttivaAggiornamentoAutomatico, SwPublic, SIDTipoPostazione, MatricolaAziendale, Prefisso, DescrizionePostazione, Ruolo,"
            oSql = oSql & "   Telefono, Telefono2, TelefonoMobile, TelefonoFax, TelefonoAbitazione, TelefonoAbitazione2,"
            ' suser_sname resolves the stored security identifier of the associated domain user
            ' into a login name on the server side.
            oSql = oSql & "   EMail, Dipartimento, suser_sname(SIDUtenteDominioAssociato), ImmagineUtente"
            oSql = oSql & " from Postazioni"
            oSql = oSql & " where SIDOrganizzazione = @SIDOrganizzazione"
            oSql = oSql & "   and SIDPostazione = @SIDPostazione"

            oCMD = New SqlCommand(oSql, oCNSL)
            oCMD.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            oCMD.Parameters.AddWithValue("@SIDPostazione", SIDPostazioneContatto_internal)

            Try
                oSQLReader = oCMD.ExecuteReader()
            Catch oEX As Exception
                oSwErrore = True
                oMessaggioErrore = oEX.Message
            End Try

            If (Not oSwErrore) Then
                With oSQLReader
                    ' Only the first matching row is read, and the row is selected by both the
                    ' organisation and the station identifier.
                    If (.HasRows) Then
                        .Read()

                        oIdx = 0

                        ' Example of the index walk: the two flags take indexes 0 and 1 and the
                        ' station type is 2. The text fields occupy 3 to 14, the login is 15 and
                        ' the image is 16.
                        SwAttivaAggiornamentoAutomatico_internal = .GetBoolean(oIdx)
                        oIdx = oIdx + 1

                        SwPublic_internal = .GetBoolean(oIdx)
                        oIdx = oIdx + 1

                        SIDTipoPostazione_internal = .GetGuid(oIdx)
                        oIdx = oIdx + 1

                        MatricolaAziendale_internal = .GetString(oIdx).Trim
                        oIdx = oIdx + 1

                        Prefisso_internal = .GetString(oIdx).Trim
                        oIdx = oIdx + 1

                        DescrizionePostazione_internal = .GetString(oIdx).Trim
                        oIdx = oIdx + 1

                        Ruolo_internal = .GetString(oIdx).Trim
                        oIdx = oIdx + 1

                        Telefono_internal = .GetString(oIdx).Trim
                        oIdx = oIdx + 1

                        Telefono2_internal = .GetString(oIdx).Trim
                        oIdx = oIdx + 1

                        TelefonoMobile_internal = .GetString(oIdx).Trim
                        oIdx = oIdx + 1

                        TelefonoFax_internal = .GetString(oIdx).Trim
                        oIdx = oIdx + 1

                        TelefonoAbitazione_internal = .GetString(oIdx).Trim
                        oIdx = oIdx + 1

                        TelefonoAbitazione2_internal = .GetString(oIdx).Trim
                        oIdx = oIdx + 1

                        eMail_internal = .GetString(oIdx).Trim
                        oIdx = oIdx + 1

                        Dipartimento_internal = .GetString(oIdx).Trim
                        oIdx = oIdx + 1

                        ' The login is read in its own Try because suser_sname yields NULL when
                        ' the identifier matches no known login. GetString then throws, and the
                        ' login falls back to an empty string.
                        Try
                            LoginUtenteDominioAssociato_internal = .GetString(oIdx).Trim
                        Catch oEx As Exception
                            LoginUtenteDominioAssociato_internal = ""
                        End Try
                        oIdx = oIdx + 1

                        Try
                            ' A NULL ImmagineUtente comes back as DBNull, which cannot be cast to
                            ' Byte(); the exception is caught and the image is cleared.
                            ArrayImmagineUtente_internal = CType(.GetValue(oIdx), Byte())
                        Catch oEX As Exception
                            'In questo punto aggancio l'eccezzione e azzero l'immagine
                            ArrayImmagineUtente_internal = Nothing
                        End Try
                    Else
                        ' When the station does not exist, the fields keep their previous values
                        ' and only a critical message is shown.
                        MsgBox(My.Resources.La_postazione_selezionata_non_esiste,
                               MsgBoxStyle.Critical + MsgBoxStyle.OkOnly,
                               My.Resources.Attenzione)
                    End If
                    .Close()
                End With

                oCNSL.Close()
            Else
                ' The connection is closed before the error message appears; calling Close on a
                ' SqlConnection that never opened does not throw.
                oCNSL.Close()
                MsgBox(oMessaggioErrore,
                       MsgBoxStyle.Critical + MsgBoxStyle.OkOnly,
                       My.Resources.Attenzione)
            End If
        End If
    End Sub

    '===========================================================
    '= Procedura per l'avvio del wizard
    '===========================================================
    Public Sub AvviaWizard()
        'Disattivo i bottoni non necessari in questo pannello
        RaiseEvent DisattivaBottoneIndietro()
        ' Back and Execute are always disabled on the first step, while Next depends on the check
        ' below.
        RaiseEvent DisattivaBottoneEsegui()

        Panel01_CaricaContenuto_InformazioniContatto()

        ' Next is enabled only when
        ' ControlloNullaOstaPerAvanzareAlPannello02_GrigliaOggettiCompleta allows moving on to the
        ' full object grid step; otherwise it is explicitly disabled.
        If (ControlloNullaOstaPerAvanzareAlPannello02_GrigliaOggettiCompleta()) Then
            RaiseEvent AttivaBottoneAvanti()
        Else
            RaiseEvent DisattivaBottoneAvanti()
        End If
    End Sub

    '===========================================================
    '= Procedura che disegna l'oggetto
    '===========================================================
    Private Sub TemplateWizard_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim oIdxTabTmp As Integer = 0

        'Eseguo la modifica della localizzazione 
        GlobalizzaControlli()

        ' The loading flag is set before any layout work and reset only at the last line of this
        ' handler, marking the whole span in which control properties are being assigned.
        SwControlloInCaricamento_internal = True

        ControlloCalendarioDataScadenzaAttività.Format = System.Windows.Forms.DateTimePickerFormat.Short

        ' Each panel gets the same origin and Fill docking, so all ten cover the whole control on
        ' top of each other; which step shows then depends only on visibility or z-order.
        Panel01_InformazioniContatto.Left = 0
        Panel01_InformazioniContatto.Top = 0
        Panel01_InformazioniContatto.Dock = System.Windows.Forms.DockStyle.Fill
        Panel02_ListaOggetti.Left = 0
        Panel02_ListaOggetti.Top = 0
        Panel02_ListaOggetti.Dock = System.Windows.Forms.DockStyle.Fill
        Panel03_SelezioneTipoProblema.Left = 0
        Panel03_SelezioneTipoProblema.Top = 0
        Panel03_SelezioneTipoProblema.Dock = System.Windows.Forms.DockStyle.Fill
        Panel04_NoteProblema.Left = 0
        Panel04_NoteProblema.Top = 0
        Panel04_NoteProblema.Dock = System.Windows.Forms.DockStyle.Fill
        Panel05_GrigliaOggettiCompatibiliConTipoProblema.Left = 0
        Panel05_GrigliaOggettiCompatibiliConTipoProblema.Top = 0
        Panel05_GrigliaOggettiCompatibiliConTipoProblema.Dock = System.Windows.Forms.DockStyle.Fill
        Panel06_SupportoEsterno.Left = 0
        Panel06_SupportoEsterno.Top = 0
        Panel06_SupportoEsterno.Dock = System.Windows.Forms.DockStyle.Fill
        Panel07_SelezioneGruppoSupporto.Left = 0
        Panel07_SelezioneGruppoSupporto.Top = 0
        Panel07_SelezioneGruppoSupporto.Dock = System.Windows.Forms.DockStyle.Fill
        Panel08_Flag.Left = 0
        Panel08_Flag.Top = 0
        Panel08_Flag.Dock = System.Windows.Forms.DockStyle.Fill
        Panel09_InserimentoAllegati.Left = 0
        Panel09_InserimentoAllegati.Top = 0
        Panel09_InserimentoAllegati.Dock = System.Windows.Forms.DockStyle.Fill
        Panel10_InserimentoAutorizzazioni.Left = 0
        Panel10_InserimentoAutorizzazioni.Top = 0
        Panel10_InserimentoAutorizzazioni.Dock = System.Windows.Forms.DockStyle.Fill

        ' Transparent label backgrounds let the panel's own background show behind the
        ' descriptions.
        LabelDescrizioneNomeContattoAlternativo.BackColor = System.Drawing.Color.Transparent
        LabelDescrizioneTelefonoContattoAlternativo.BackColor = System.Drawing.Color.Transparent
        LabelDescrizioneEMailContattoAlternativo.BackColor = System.Drawing.Color.Transparent
        LabelDescrizioneIndirizzoContattoAlternativo.BackColor = System.Drawing.Color.Transparent
        LabelDescrizioneNoteContattoAlternativo.BackColor = System.Drawing.Color.Transparent

        ' The alternative contact fields, the problem title and notes, and the external call code
        ' all start empty each time the control loads.
        TextBoxNomeContattoAlternativo.Text = ""
        TextBoxTelefonoContattoAlternativo.Text = ""
        TextBoxEMailContattoAlternativo.Text = ""
        TextBoxIndirizzoContattoAlternativo.Text = ""
        TextBoxNoteContattoAlternativo.Text = ""


        TextBoxTitoloProblema.Text = ""
        TextBoxNoteProblema.Text = ""

        TextBoxCodiceChiamataEsterna.Text = ""

        'Modifica dell'ordine di TAB
        '================================================================================
        Panel01_InformazioniContatto.TabIndex = oIdxTabTmp
        ' oIdxTabTmp is incremented before each assignment, giving one continuous TabIndex
        ' sequence from 0 that follows the wizard's step order. Because WinForms orders tab stops
        ' among siblings of the same container, only the relative order within each panel affects
        ' navigation.
        oIdxTabTmp = oIdxTabTmp + 1
        CheckBoxContattoSpecificaPostazione.TabIndex = oIdxTabTmp
        oIdxTabTmp = oIdxTabTmp + 1
        CheckBoxContattoSpecificaContattoAlternativo.TabIndex = oIdxTabTmp
        oIdxTabTmp = oIdxTabTmp + 1
        TabControlContatto.TabIndex = oIdxTabTmp
        oIdxTabTmp = oIdxTabTmp + 1
        ControlloSelezionePostazione.TabIndex = oIdxTabTmp
        oIdxTabTmp = oIdxTabTmp + 1
        ButtonSfogliaPostazioneContatto.TabIndex = oIdxTabTmp
        oIdxTabTmp = oIdxTabTmp + 1
        TextBoxNomeContattoAlternativo.TabIndex = oIdxTabTmp
        oIdxTabTmp = oIdxTabTmp + 1
        TextBoxTelefonoContattoAlternativo.TabIndex = oIdxTabTmp
        oIdxTabTmp = oIdxTabTmp + 1
        TextBoxEMailContattoAlternativo.TabIndex = oIdxTabTmp
        oIdxTabTmp = oIdxTabTmp + 1
        TextBoxIndirizzoContattoAlternativo.TabIndex = oIdxTabTmp
        oIdxTabTmp = oIdxTabTmp + 1
        ' Example: the contact step runs from 0 on Panel01_InformazioniContatto to 10 here, and
        ' the object list panel and its grid continue at 11 and 12.
        TextBoxNoteContattoAlternativo.TabIndex = oIdxTabTmp

        '================================
        LabelDescrizioneListaOggettiCompleta.BackColor = System.Drawing.Color.Transparent
        oIdxTabTmp = oIdxTabTmp + 1
        Panel02_ListaOggetti.TabIndex = oIdxTabTmp
        oIdxTabTmp = oIdxTabTmp + 1
        GrigliaOggettiCompleta.TabIndex = oIdxTabTmp

        '================================
        oIdxTabTmp = oIdxTabTmp + 1
        ' The problem-type step takes 13 and 14, and the notes step that follows takes 15 to 17.
        Panel03_SelezioneTipoProblema.TabIndex = oIdxTabTmp
        oIdxTabTmp = oIdxTabTmp + 1
        ControlloSelezioneTipoProblema.TabIndex = oIdxTabTmp

        '================================
        LabelDescrizioneTitoloProblema.BackColor = System.Drawing.Color.Transparent
        LabelDescrizioneNoteProblema.BackColor = System.Drawing.Color.Transparent
        oIdxTabTmp = oIdxTabTmp + 1
        Panel04_NoteProblema.TabIndex = oIdxTabTmp
        oIdxTabTmp = oIdxTabTmp + 1
        TextBoxTitoloProblema.TabIndex = oIdxTabTmp
        oIdxTabTmp = oIdxTabTmp + 1
        TextBoxNoteProblema.TabIndex = oIdxTabTmp

        '================================
        LabelDescrizioneListaOggettiCompatibiliConTipoProblema.BackColor = System.Drawing.Color.Transparent
        oIdxTabTmp = oIdxTabTmp + 1
        ' The compatible-objects panel and its grid take 18 and 19.
        Panel05_GrigliaOggettiCompatibiliConTipoProblema.TabIndex = oIdxTabTmp
        oIdxTabTmp = oIdxTabTmp + 1
        GrigliaOggettiCompatibiliConTipoProblemaSelezionato.TabIndex = oIdxTabTmp

        '================================
        LabelDescrizioneDataScadenzaAttività.BackColor = System.Drawing.Color.Transparent
        LabelDescrizioneCodiceChiamataEsterna.BackColor = System.Drawing.Color.Transparent
        oIdxTabTmp = oIdxTabTmp + 1
        ' Each radio button is followed by the field it relates to: the date picker, the external
        ' code box and then the supplier and contract selector. Tabbing therefore alternates
        ' option and field across indexes 20 to 25.
        RadioButtonSupportoEsternoNessunFornitoreEContratto.TabIndex = oIdxTabTmp
        oIdxTabTmp = oIdxTabTmp + 1
        ControlloCalendarioDataScadenzaAttività.TabIndex = oIdxTabTmp
        oIdxTabTmp = oIdxTabTmp + 1
        RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto.TabIndex = oIdxTabTmp
        oIdxTabTmp = oIdxTabTmp + 1
        TextBoxCodiceChiamataEsterna.TabIndex = oIdxTabTmp
        oIdxTabTmp = oIdxTabTmp + 1
        RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto.TabIndex = oIdxTabTmp
        oIdxTabTmp = oIdxTabTmp + 1
        ControlloSelezioneFornitoreEContratto.TabIndex = oIdxTabTmp

        '================================
        oIdxTabTmp = oIdxTabTmp + 1
        ' The support-group step continues at 26, with its two options and selector at 27 to 29;
        ' the flag step then takes 30 and 31.
        Panel07_SelezioneGruppoSupporto.TabIndex = oIdxTabTmp
        oIdxTabTmp = oIdxTabTmp + 1
        RadioButtonSupportoInternoUsaGruppoSupportoPredefinitoOggetto.TabIndex = oIdxTabTmp
        oIdxTabTmp = oIdxTabTmp + 1
        RadioButtonSupportoInternoSpecificaUnGruppoSupporto.TabIndex = oIdxTabTmp
        oIdxTabTmp = oIdxTabTmp + 1
        ControlloSelezioneGruppoSupporto.TabIndex = oIdxTabTmp

        '================================
        oIdxTabTmp = oIdxTabTmp + 1
        Panel08_Flag.TabIndex = oIdxTabTmp
        oIdxTabTmp = oIdxTabTmp + 1
        ControlloSelezioneFlag.TabIndex = oIdxTabTmp


        '===============================================================================
        '===============================================================================
        '===============================================================================
        'Inserimento dei documenti allegati
        LabelDescrizioneListaDocumentiAllegati.BackColor = System.Drawing.Color.Transparent
        oIdxTabTmp = oIdxTabTmp + 1
        ' The attachments step takes 32 to 35, with the grid before its add and remove buttons so
        ' that tabbing reaches the list first.
        Panel09_InserimentoAllegati.TabIndex = oIdxTabTmp
        oIdxTabTmp = oIdxTabTmp + 1
        GrigliaDocumentiAllegati.TabIndex = oIdxTabTmp
        oIdxTabTmp = oIdxTabTmp + 1
        ButtonAggiungiDocumentoAChiamata.TabIndex = oIdxTabTmp
        oIdxTabTmp = oIdxTabTmp + 1
        ButtonRimuoviDocumentoDaChiamata.TabIndex = oIdxTabTmp

        '===============================================================================
        'Inserimento delle condivisioni
        LabelDescrizioneListaDirittiDiLettura.BackColor = System.Drawing.Color.Transparent
        oIdxTabTmp = oIdxTabTmp + 1
        ' The permissions step closes the sequence: panel, grid and its two buttons take 36 to 39,
        ' ending with ButtonRimuoviCondivisioneDaChiamata.
        Panel10_InserimentoAutorizzazioni.TabIndex = oIdxTabTmp
        oIdxTabTmp = oIdxTabTmp + 1
        GrigliaAutorizzazioniChiamata.TabIndex = oIdxTabTmp
        oIdxTabTmp = oIdxTabTmp + 1
        ButtonAggiungiCondivisioneAChiamata.TabIndex = oIdxTabTmp
        oIdxTabTmp = oIdxTabTmp + 1
        ButtonRimuoviCondivisioneDaChiamata.TabIndex = oIdxTabTmp

        ' The loading flag is cleared only after every panel, label, text field and tab index
        ' above has been set.
        SwControlloInCaricamento_internal = False
    End Sub

End Class
