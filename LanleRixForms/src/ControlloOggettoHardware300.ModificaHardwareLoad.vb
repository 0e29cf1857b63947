' Manages a hardware-object editing control: it exposes the object's network identity, prints its
' hardware sheet, shows its change log, and prepares the form when it loads. The identity
' properties read the internal domain, NetBIOS name and MAC fields and normalise them on each
' read. Printing runs in a fixed order: StampaSchedaHardware stores the template chosen by the
' user in SIDModuloStampaHardwareSelezionato, and RecuperaDatiModuloStampa then reads that field
' to load the page count and page size before the preview opens. On load, captions are localised
' first, then tab pages, transparency and tab order are set, and the data is refreshed last, with
' FinestraInCaricamento set to True for that whole span.
Imports System.Net.Dns
Imports LanleRix.ModuliComuni.FunzioniModuli
Imports LanleRix.ModuliStampa.Moduli
Imports LanleRix.Registro.ClasseRegistro
Imports LanleRix.StoredProcedures.SP
Imports DormeNix.RemoteMethods

Partial Public Class ControlloOggettoHardware300
    Inherits UserControl

#Region "Proprietà"

#Region "TAB Generale"
    ''' <summary>
    ''' Restituisce il dominio o il workgroup del PC scelto dal DropDown dei dati rilevati
    ''' </summary>
    Public ReadOnly Property DominioWorkGroup As String
        Get
            ' The internal value goes through ConvertiADominioNetBIOS and the result is then
            ' trimmed; nothing is cached, so every read works from the current internal field.
            DominioWorkGroup = Trim(ConvertiADominioNetBIOS(DominioWorkgroupInterno))
        End Get
    End Property
    ''' <summary>
    ''' Restituisce il nome NetBIOS del PC scelto dal DropDown dei dati rilevati
    ''' </summary>
    Public ReadOnly Property NomeNetBIOS As String
        Get
            ' The value is uppercased and then trimmed on every read, so " pc01 " comes back as
            ' "PC01".
            NomeNetBIOS = Trim(UCase(NomeNetBIOSInterno))
        End Get
    End Property
    ''' <summary>
    ''' Restituice l'indirizzo MAC del PC scelto dal DropDown dei dati rilevati
    ''' </summary>
    Public ReadOnly Property IndirizzoMAC As String
        Get
            ' The same normalisation applies as for the NetBIOS name: "aa-bb-cc " is returned as
            ' "AA-BB-CC".
            IndirizzoMAC = Trim(UCase(IndirizzoMACInterno))
        End Get
    End Property
#End Region

#End Region

#Region "Metodi"

#Region "Documenti di stampa"
    ''' <summary>
    ''' Asks the user for a print template for the hardware type, loads that template's page data,
    ''' and opens the preview only if the template has at least one page; every failure ends with a
    ''' message box or silently, never with an exception.
    ''' </summary>
    Public Sub StampaSchedaHardware()
        Dim FormStampaModuliPiccoli As FormSceltaModuloStampa250
        Dim SIDRecuperatoDiFormSceltaModuloStampa As String
        Dim SIDOrganizzazioneBidimensionale As Integer
        Dim SIDLinguaBidimensionale As Integer

        'Form di scelta modulo
        FormStampaModuliPiccoli = New FormSceltaModuloStampa250
        ' These three values are reset before every call to ShowDialogConDati and passed to it as
        ' its last three arguments; SIDRecuperatoDiFormSceltaModuloStampa is later passed on to
        ' the preview form.
        SIDRecuperatoDiFormSceltaModuloStampa = ""
        SIDOrganizzazioneBidimensionale = 0
        SIDLinguaBidimensionale = 0
        ' The result goes into the class-level field rather than a local because
        ' RecuperaDatiModuloStampa reads SIDModuloStampaHardwareSelezionato directly, so this
        ' assignment must come before that call.
        SIDModuloStampaHardwareSelezionato = FormStampaModuliPiccoli.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, ModuliStampa.TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE, SIDRecuperatoDiFormSceltaModuloStampa, SIDOrganizzazioneBidimensionale, SIDLinguaBidimensionale)
        'Se il modulo è selezionato, recupero e visualizzo il report
        If SIDModuloStampaHardwareSelezionato.ToString <> GUID_NULLO.ToString Then
            ' On False, RecuperaDatiModuloStampa has already shown its own error, so this method
            ' adds nothing more.
            If RecuperaDatiModuloStampa() = True Then
                'Verifica che ci sia almeno una pagina
                If NumeroPagineNelModulo > 0 Then
                    Dim FormAnteprimaModuloStampaPiccolaPerHardware As New ModuliStampa.FormAnteprimaDiStampa
                    ' Visualizzo il Form di anteprima
                    SwPrimaEsecuzioneStampa_internal = True
                    ' GUID_NULLO fills the fifth argument, followed by the chosen template, the
                    ' value returned by the selection form, and the organisation and hardware
                    ' identifiers.
                    FormAnteprimaModuloStampaPiccolaPerHardware.ShowDialogConDatiPerModuloHardware(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, GUID_NULLO, SIDModuloStampaHardwareSelezionato, SIDRecuperatoDiFormSceltaModuloStampa, SIDOrganizzazione, SIDHardware)
                Else
                    MsgBox(My.Resources.Impossibile_visualizzare_l_anteprima_Il_modulo_selezionato_non_ha_pagine_associate, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Sets NumeroPagineNelModulo, PaginaWidth and PaginaHeight for
    ''' SIDModuloStampaHardwareSelezionato. Returns False when opening the connection or running
    ''' either query throws, or when no template row is found; the message has already been shown
    ''' by then. PaginaWidth and PaginaHeight then keep their previous values.
    ''' </summary>
    Public Function RecuperaDatiModuloStampa() As Boolean
        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim Reader As SqlClient.SqlDataReader = Nothing
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim TestoComando As String = ""

        ' The connection string is built from the server and database names only;
        ' ConnectionTimeOut_internal is not passed here.
        Connessione = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        ' An open failure is not rethrown: it is stored in SwErrore and MessaggioErrore, and the
        ' outer Else shows it at the end.
        Try
            Connessione.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try
        If SwErrore = False Then
            ' The first query counts the template's pages; the parameter holds the GUID as a
            ' string, so the database must convert it for the comparison.
            TestoComando = "Select count(*) as NumeroRecord"
            TestoComando = TestoComando & " from ModuliStampaPagine"
            TestoComando = TestoComando & " where SIDModuloStampa = @SIDModuloStampa"
            Comando = New SqlClient.SqlCommand(TestoComando, Connessione)
            ' AddWithValue infers the parameter type from the string value; the same pattern is
            ' repeated for the second query.
            Comando.Parameters.AddWithValue("@SIDModuloStampa", SIDModuloStampaHardwareSelezionato.ToString)
            Try
                Reader = Comando.ExecuteReader
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try
            ' If this query fails, NumeroPagineNelModulo keeps its previous value as well as the
            ' page size, and the caller receives False.
            If SwErrore = False Then
                With Reader
                    ' A COUNT(*) without GROUP BY always returns exactly one row, so this branch
                    ' runs and sets NumeroPagineNelModulo, to 0 when no pages exist.
                    If .HasRows = True Then
                        .Read()
                        NumeroPagineNelModulo = .GetInt32(0)
                    End If
                    ' The reader is closed before the second command runs because, without MARS, a
                    ' SqlConnection allows only one open reader at a time.
                    .Close()
                End With
                ' Only ordinals 2 and 3 are read; GetInt32 requires PaginaWidth and PaginaHeight
                ' to be int columns, and reordering this column list would change which values
                ' these ordinals pick up.
                TestoComando = "Select DescrizioneModuloStampa, TipoModulo, PaginaWidth, PaginaHeight"
                TestoComando = TestoComando & " from ModuliStampa"
                TestoComando = TestoComando & " where SIDModuloStampa = @SIDModuloStampa"
                Comando = New SqlClient.SqlCommand(TestoComando, Connessione)
                Comando.Parameters.AddWithValue("@SIDModuloStampa", SIDModuloStampaHardwareSelezionato.ToString)
                Try
                    Reader = Comando.ExecuteReader
                Catch ex As Exception
                    SwErrore = True
                    MessaggioErrore = ex.Message
                End Try
                If SwErrore = False Then
                    With Reader
                        ' If more than one row matches, only the first is read.
                        If .HasRows = True Then
                            .Read()
                            PaginaWidth = .GetInt32(2)
                            PaginaHeight = .GetInt32(3)
                        Else
                            SwErrore = True
                            MsgBox(My.Resources.Il_modulo_specificato_non_è_stato_trovato_nel_database, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                        .Close()
                    End With
                Else
                    MsgBox(MessaggioErrore, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
            Else
                ' This reports a failure of the first query; the second query is skipped in that
                ' case.
                MsgBox(MessaggioErrore, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            ' The connection is closed on every path that reached this point, whether or not the
            ' queries succeeded; when Open failed there is nothing to close.
            Connessione.Close()
        Else
            MsgBox(MessaggioErrore, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
        ' The result is True only when the connection, both queries and the row lookup all
        ' succeeded.
        RecuperaDatiModuloStampa = Not SwErrore
    End Function
#End Region

    ''' <summary>
    ''' Visualizza l'elenco e lo storico delle modifiche avvenute nell'hardware selezionato
    ''' </summary>
    Public Sub MostraElencoModifiche()
        ' Opens the change-log dialog for this hardware, limited to the current organisation and
        ' SIDHardware, using the same connection settings as the rest of the control.
        Dim FormModifiche As FormLogModifiche

        FormModifiche = New FormLogModifiche
        FormModifiche.ShowDialogConDatiModificheHardware(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDHardware)
    End Sub


#End Region

#Region "Gestione eventi"
    Private Sub ModificaHardware_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Dim n As Int32

        ' The flag is raised before any control is touched and cleared only after RefreshHardware,
        ' so it covers every change made while the form is loading.
        FinestraInCaricamento = True
        ' Captions are set first so that the tab pages reassigned below already carry their
        ' localised text.
        GlobalizzaControlli()

        ' The three date pickers use the short date format of the current culture.
        CalendarioPersonalizzatoDataBIOS.Format = DateTimePickerFormat.[Short]
        CalendarioPersonalizzatoDataBolla.Format = DateTimePickerFormat.[Short]
        CalendarioPersonalizzatoDataDecorrenzaGaranzia.Format = DateTimePickerFormat.[Short]

        ' The eight pages are assigned by index in a fixed order; this needs the TabPages
        ' collection to already hold at least eight entries, because the indexer cannot add new
        ' ones.
        If CaricamentoDatiEseguito = True Then
            'Definizione delle pagine del TAB
            TabControlHardware.TabPages(0) = TabGenerale
            TabControlHardware.TabPages(1) = TabControlloRemoto
            TabControlHardware.TabPages(2) = TabModello
            TabControlHardware.TabPages(3) = TabDatiTecnici
            TabControlHardware.TabPages(4) = TabContabilità
            TabControlHardware.TabPages(5) = TabAssistenza
            TabControlHardware.TabPages(6) = TabSLA
            TabControlHardware.TabPages(7) = TabDocumenti
        End If

        'Colore di sfondo trasparente delle label
        LabelDescrizioneHardware.BackColor = Color.Transparent
        CheckBoxAttivaAggiornamentoAutomatico.BackColor = Color.Transparent
        LabelDataUltimoAggiornamentoAutomatico2.BackColor = Color.Transparent
        LabelDominioWorkgroup.BackColor = Color.Transparent
        LabelNomeNetBIOS.BackColor = Color.Transparent
        LabelIndirizzoMAC.BackColor = Color.Transparent
        LabelTipiHardware.BackColor = Color.Transparent
        LabelPartNumber.BackColor = Color.Transparent
        LabelNoteModello.BackColor = Color.Transparent
        LabelDocumentiModello.BackColor = Color.Transparent

        LabelIndirizzoIPv4.BackColor = Color.Transparent
        LabelIndirizzoIPv6.BackColor = Color.Transparent
        LabelVersioneBIOS.BackColor = Color.Transparent
        LabelDataBIOS.BackColor = Color.Transparent
        LabelPasswordBIOS.BackColor = Color.Transparent
        LabelRAM.BackColor = Color.Transparent
        LabelNumeroCPU.BackColor = Color.Transparent
        LabelTipoCPU.BackColor = Color.Transparent
        LabelVelocitàCPU.BackColor = Color.Transparent
        LabelNomeSistemaOperativo.BackColor = Color.Transparent
        LabelVersioneSistemaOperativo.BackColor = Color.Transparent
        LabelServicePackSistemaOperativo.BackColor = Color.Transparent
        LabelLinguaSistemaOperativo.BackColor = Color.Transparent
        LabelDataUltimaLogin.BackColor = Color.Transparent
        LabelLoginUtente.BackColor = Color.Transparent
        LabelNomeUtente.BackColor = Color.Transparent

        LabelNumeroBolla.BackColor = Color.Transparent
        LabelDataBolla.BackColor = Color.Transparent
        LabelFornitori.BackColor = Color.Transparent
        LabelCentriCosto.BackColor = Color.Transparent
        LabelCentriSubCosto.BackColor = Color.Transparent
        LabelCentriSubSubCosto.BackColor = Color.Transparent

        CheckBoxAttivaAssistenzaHardware.BackColor = Color.Transparent
        LabelGruppiSupporto.BackColor = Color.Transparent
        LabelDurataGaranziaMesi.BackColor = Color.Transparent
        LabelDataDecorrenzaGaranzia.BackColor = Color.Transparent
        LabelMatricola.BackColor = Color.Transparent
        LabelSerialNumber.BackColor = Color.Transparent
        LabelUUID.BackColor = Color.Transparent
        LabelMatricolaRilevata.BackColor = Color.Transparent
        LabelSerialNumberRilevato.BackColor = Color.Transparent
        LabelUUIDRilevato.BackColor = Color.Transparent
        LabelContratti.BackColor = Color.Transparent
        LabelTipiPriorità.BackColor = Color.Transparent
        LabelTipiCopertura.BackColor = Color.Transparent
        LabelMinutiResponse2.BackColor = Color.Transparent
        LabelMinutiFix2.BackColor = Color.Transparent
        LabelNote.BackColor = Color.Transparent
        LabelUltimaModifica.BackColor = Color.Transparent
        LabelCreazione.BackColor = Color.Transparent

        'Ordine di tabulazione
        n = 0
        TextBoxDescrizioneHardware.TabIndex = n
        n = n + 1
        TabControlHardware.TabIndex = n
        n = n + 1
        CheckBoxAttivaAggiornamentoAutomatico.TabIndex = n
        n = n + 1
        GroupBoxAggiornamentoNetBIOS.TabIndex = n
        n = n + 1
        TextBoxDominioWorkgroup.TabIndex = n
        n = n + 1
        TextBoxNomeNetBIOS.TabIndex = n
        n = n + 1
        GroupBoxAggiornamentoMACAddress.TabIndex = n
        n = n + 1
        TextBoxIndirizzoMAC.TabIndex = n
        n = n + 1
        ControlloControlliRemoti.TabIndex = n
        n = n + 1
        ImageComboTipiHardware.TabIndex = n
        n = n + 1
        ImageComboProduttoriHardware.TabIndex = n
        n = n + 1
        ImageComboModelliHardware.TabIndex = n
        n = n + 1
        TextBoxPartNumber.TabIndex = n
        n = n + 1
        ButtonDatiRilevati.TabIndex = n
        n = n + 1
        ButtonAccessori.TabIndex = n
        n = n + 1
        TextBoxNoteModello.TabIndex = n
        n = n + 1
        ElencoDocumentiModelloHardware.TabIndex = n
        n = n + 1
        TextBoxIndirizzoIPv4.TabIndex = n
        n = n + 1
        TextBoxIndirizzoIPv6.TabIndex = n
        n = n + 1
        TextBoxVersioneBIOS.TabIndex = n
        n = n + 1
        CalendarioPersonalizzatoDataBIOS.TabIndex = n
        n = n + 1
        TextBoxPasswordBIOS.TabIndex = n
        n = n + 1
        TextBoxRAM.TabIndex = n
        n = n + 1
        TextBoxNumeroCPU.TabIndex = n
        n = n + 1
        TextBoxTipoCPU.TabIndex = n
        n = n + 1
        TextBoxVelocitàCPU.TabIndex = n
        n = n + 1
        TextBoxNomeSistemaOperativo.TabIndex = n
        n = n + 1
        TextBoxVersioneSistemaOperativo.TabIndex = n
        n = n + 1
        TextBoxServicePackSistemaOperativo.TabIndex = n
        n = n + 1
        TextBoxLinguaSistemaOperativo.TabIndex = n
        n = n + 1
        TextBoxDataUltimaLogin.TabIndex = n
        n = n + 1
        TextBoxLoginUtente.TabIndex = n
        n = n + 1
        TextBoxNomeUtente.TabIndex = n
        n = n + 1
        TextBoxNumeroBolla.TabIndex = n
        n = n + 1
        CalendarioPersonalizzatoDataBolla.TabIndex = n
        n = n + 1
        ImageComboFornitori.TabIndex = n
        n = n + 1
        ImageComboCentriCosto.TabIndex = n
        n = n + 1
        ImageComboCentriSubCosto.TabIndex = n
        n = n + 1
        ImageComboCentriSubSubCosto.TabIndex = n
        n = n + 1
        CheckBoxAttivaAssistenzaHardware.TabIndex = n
        n = n + 1
        ImageComboGruppiSupporto.TabIndex = n
        n = n + 1
        GroupBoxGaranzia.TabIndex = n
        n = n + 1
        TextBoxDurataGaranziaMesi.TabIndex = n
        n = n + 1
        CalendarioPersonalizzatoDataDecorrenzaGaranzia.TabIndex = n
        n = n + 1
        TextBoxMatricola.TabIndex = n
        n = n + 1
        TextBoxSerialNumber.TabIndex = n
        n = n + 1
        TextBoxUUID.TabIndex = n
        n = n + 1
        TextBoxMatricolaRilevata.TabIndex = n
        n = n + 1
        TextBoxSerialNumberRilevato.TabIndex = n
        n = n + 1
        TextBoxUUIDRilevato.TabIndex = n
        n = n + 1
        ButtonCopiaMatricola.TabIndex = n
        n = n + 1
        ButtonCopiaSerialNumber.TabIndex = n
        n = n + 1
        ButtonCopiaUUID.TabIndex = n
        n = n + 1
        ImageComboContratti.TabIndex = n
        n = n + 1
        ImageComboTipiPriorità.TabIndex = n
        n = n + 1
        ImageComboTipiCopertura.TabIndex = n
        n = n + 1
        TextBoxNote.TabIndex = n
        n = n + 1
        ElencoDocumentiHardware.TabIndex = n
        n = n + 1
        ButtonAggiungiDocumentoAHardware.TabIndex = n
        n = n + 1
        ButtonEliminaDocumentoDaHardware.TabIndex = n
        n = n + 1
        TextBoxOperatoreUltimaModifica.TabIndex = n
        n = n + 1
        TextBoxDataModifica.TabIndex = n
        n = n + 1
        TextBoxOperatoreCreazione.TabIndex = n
        n = n + 1
        TextBoxDataCreazione.TabIndex = n
        'Visualizzo i dati
        If DesignMode = False Then
            RefreshHardware()
        End If
        FinestraInCaricamento = False
    End Sub
    ''' <summary>
    ''' Takes every visible caption and image from My.Resources, so the texts follow the UI culture;
    ''' because it is Public it can be called again to refresh the captions after a culture change.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        LabelDescrizioneHardware.Text = My.Resources.Descrizione_oggetto

        'TAB
        TabGenerale.Text = My.Resources.Generale
        TabControlloRemoto.Text = My.Resources.Controllo_remoto
        TabModello.Text = My.Resources.Modello
        TabDatiTecnici.Text = My.Resources.Dati_tecnici
        TabContabilità.Text = My.Resources.Contabilità
        TabAssistenza.Text = My.Resources.Assistenza
        TabSLA.Text = My.Resources.SLA
        TabDocumenti.Text = My.Resources.Documenti

        LabelDataUltimoAggiornamentoAutomatico2.Text = My.Resources.Ultimo_aggiornamento
        CheckBoxAttivaAggiornamentoAutomatico.Text = My.Resources.Abilita_rilevazione_automatica
        GroupBoxAggiornamentoNetBIOS.Text = My.Resources.Identificazione_per_nome_NetBIOS
        LabelDominioWorkgroup.Text = My.Resources.Dominio
        LabelNomeNetBIOS.Text = My.Resources.Nome_NetBIOS
        GroupBoxAggiornamentoMACAddress.Text = My.Resources.Identificazione_per_MAC_address
        LabelIndirizzoMAC.Text = My.Resources.Indirizzo_MAC
        LabelTipiHardware.Text = My.Resources.Tipo_oggetto
        LabelPartNumber.Text = My.Resources.Part_number
        LabelNoteModello.Text = My.Resources.Note_modello
        LabelDocumentiModello.Text = My.Resources.Documenti
        ButtonDatiRilevati.Text = My.Resources.Dati_rilevati
        ButtonAccessori.Text = My.Resources.Accessori
        LabelIndirizzoIPv4.Text = My.Resources.Indirizzo_IPv4
        LabelIndirizzoIPv6.Text = My.Resources.Indirizzo_IPv6
        LabelVersioneBIOS.Text = My.Resources.Versione_BIOS
        LabelDataBIOS.Text = My.Resources.Data_BIOS
        LabelPasswordBIOS.Text = My.Resources.Password_BIOS
        LabelRAM.Text = My.Resources.RAM
        LabelNumeroCPU.Text = My.Resources.CPU
        LabelTipoCPU.Text = My.Resources.Tipo_CPU
        ' The caption is built from two resources, with the unit lowercased and in brackets; for
        ' example "Velocità" and "MHz" give "Velocità (mhz)".
        LabelVelocitàCPU.Text = My.Resources.Velocità & " (" & My.Resources.Mhz.ToLower & ")"
        LabelNomeSistemaOperativo.Text = My.Resources.Sistema_operativo
        LabelVersioneSistemaOperativo.Text = My.Resources.Versione
        LabelServicePackSistemaOperativo.Text = My.Resources.Service_pack
        LabelLinguaSistemaOperativo.Text = My.Resources.Lingua
        LabelDataUltimaLogin.Text = My.Resources.Ultima_login
        LabelLoginUtente.Text = My.Resources.Login_utente
        LabelNomeUtente.Text = My.Resources.Nome_utente
        LabelNumeroBolla.Text = My.Resources.Numero_documento
        LabelDataBolla.Text = My.Resources.Data_documento
        LabelFornitori.Text = My.Resources.Fornitore
        LabelCentriCosto.Text = My.Resources.Centro_di_costo
        LabelCentriSubCosto.Text = My.Resources.Centro_di_sub_costo
        LabelCentriSubSubCosto.Text = My.Resources.Centro_di_sub_sub_costo
        LabelGruppiSupporto.Text = My.Resources.Gruppo_supporto
        CheckBoxAttivaAssistenzaHardware.Text = My.Resources.Attiva_assistenza
        GroupBoxGaranzia.Text = My.Resources.Garanzia
        LabelDurataGaranziaMesi.Text = My.Resources.Mesi
        LabelDataDecorrenzaGaranzia.Text = My.Resources.Decorrenza_garanzia
        LabelMatricola.Text = My.Resources.Asset_tag
        LabelMatricolaRilevata.Text = My.Resources.Asset_tag_rilevato
        LabelSerialNumber.Text = My.Resources.Serial_number
        LabelSerialNumberRilevato.Text = My.Resources.Serial_number_rilevato
        LabelUUID.Text = My.Resources.UUID
        LabelUUIDRilevato.Text = My.Resources.UUID_rilevato
        ' All three copy buttons get the same caption, so they are told apart only by their
        ' position next to their own field.
        ButtonCopiaMatricola.Text = My.Resources.Allinea_valori
        ButtonCopiaSerialNumber.Text = My.Resources.Allinea_valori
        ButtonCopiaUUID.Text = My.Resources.Allinea_valori
        LabelContratti.Text = My.Resources.Contratto
        LabelTipiPriorità.Text = My.Resources.Priorità
        LabelTipiCopertura.Text = My.Resources.Copertura
        LabelMinutiResponse2.Text = My.Resources.Risposta
        LabelMinutiFix2.Text = My.Resources.Fix

        ' Two picture boxes get the same calendar image, and the third gets the
        ' IMG_CALENDARIO_VIETATO variant.
        PictureBoxGrafico.Image = My.Resources.IMG_CALENDARIO
        PictureBoxGraficoNascosto.Image = My.Resources.IMG_CALENDARIO
        PictureBoxGraficoNascostoVietato.Image = My.Resources.IMG_CALENDARIO_VIETATO

        LabelNote.Text = My.Resources.Documenti
        LabelUltimaModifica.Text = My.Resources.Ultima_modifica
        LabelCreazione.Text = My.Resources.Data_creazione

    End Sub
#End Region

End Class
