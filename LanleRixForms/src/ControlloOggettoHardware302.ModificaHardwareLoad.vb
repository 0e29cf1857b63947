' Holds the load-time setup, printing, change-log and display helpers of the control that edits
' one hardware object. On Load the control localizes its captions through GlobalizzaControlli,
' makes its labels transparent, and numbers the tab order. Outside the designer it then fills its
' fields through CaricaControlli, with FinestraInCaricamento kept True for the whole sequence.
' Printing runs in three steps: the user picks a template, RecuperaDatiModuloStampa reads that
' template's page count and page size into the control's own fields, and a preview opens only if
' the template has pages. Every database call here shares the server, database, timeout and
' identifier values whose names end in _internal.
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls
Imports System.Net.NetworkInformation
Imports LanleRix.Registry
Imports System.ServiceProcess
Imports LanleRix.ModuliStampa
Imports System.Data.SqlClient

Partial Public Class ControlloOggettoHardware302
    Inherits UserControl

#Region "Aspetto grafico"
    ''' <summary>
    ''' Shows one of two alternative buttons for a remote-control tool. The active button appears
    ''' only when the tool has a non-blank executable path, is not marked deleted, and at least one
    ''' of the NetBIOS, IPv4 or IPv6 fields holds text. In every other case the disabled button
    ''' appears. Each branch leaves exactly one of the two buttons visible.
    ''' </summary>
    Public Sub ImpostaSingoloBottone(ByRef BottoneAttivo As Button, ByRef BottoneDisattivato As Button, _
                                     ByVal OggettoControlloRemoto As OggettoControlloRemoto)
        ' VB's And evaluates both sides. Title, font and image are copied only in this branch, so
        ' for a tool without an executable path the buttons keep whatever caption they already
        ' had.
        If Trim(OggettoControlloRemoto.PercorsoEseguibile) <> "" And Not OggettoControlloRemoto.OggettoEliminato Then
            BottoneAttivo.Text = " " & OggettoControlloRemoto.TitoloControllo
            ' The bold font is derived from the button's current font, so its family and size are
            ' kept and only the style changes.
            BottoneAttivo.Font = New Font(BottoneAttivo.Font, FontStyle.Bold)
            ' Clone gives the button its own image object instead of the same instance held by the
            ' remote-control object.
            BottoneAttivo.Image = OggettoControlloRemoto.Immagine.Clone
            BottoneDisattivato.Text = " " & OggettoControlloRemoto.TitoloControllo
            ' Both buttons get the same leading-space caption, so switching which one is visible
            ' does not change the visible text.
            BottoneDisattivato.Font = New Font(BottoneDisattivato.Font, FontStyle.Bold)
            '
            If Trim(TextBoxNomeNetBIOS.Text) = "" And Trim(TextBoxIndirizzoIPv4.Text) = "" And Trim(TextBoxIndirizzoIPv6.Text) = "" Then
                BottoneAttivo.Visible = False
                BottoneDisattivato.Visible = True
            Else
                BottoneAttivo.Visible = True
                BottoneDisattivato.Visible = False
            End If
        Else
            BottoneAttivo.Visible = False
            BottoneDisattivato.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Domain or workgroup as returned by ControlloOggettoHardware300.ConvertiADominioNetBIOS for
    ''' the stored internal value, with surrounding spaces removed.
    ''' </summary>
    Public ReadOnly Property DominioWorkGroup() As String
        Get
            Return Trim(ControlloOggettoHardware300.ConvertiADominioNetBIOS(DominioWorkgroupInterno))
        End Get
    End Property

    ''' <summary>
    ''' Returns the stored name trimmed and in upper case, so " pc-01 " comes back as "PC-01".
    ''' </summary>
    Public ReadOnly Property NomeNetBIOS() As String
        Get
            Return Trim(UCase(NomeNetBIOSInterno))
        End Get
    End Property

    ''' <summary>
    ''' Applies the same normalization as NomeNetBIOS, so "00-1a-2b-3c-4d-5e " becomes
    ''' "00-1A-2B-3C-4D-5E". Separators are returned as stored.
    ''' </summary>
    Public ReadOnly Property IndirizzoMAC() As String
        Get
            Return Trim(UCase(IndirizzoMACInterno))
        End Get
    End Property
#End Region

#Region "Gestione Moduli di Stampa"
    ''' <summary>
    ''' Lets the user choose a hardware print template, loads its layout data, then opens the print
    ''' preview for this hardware object. A failed read stops here without a further message,
    ''' because RecuperaDatiModuloStampa has already shown its own.
    ''' </summary>
    Public Sub StampaSchedaHardware()
        Dim FormSceltaModuloStampa As New FormSceltaModuloStampa250
        Dim NomeModulo As String = ""
        ' These locals are separate from the control's PaginaWidth and PaginaHeight members, which
        ' RecuperaDatiModuloStampa fills. The preview call below passes neither.
        Dim PaginaWidth As Integer = 0
        Dim PaginaHeight As Integer = 0
        '
        SIDModuloStampaHardwareSelezionato = FormSceltaModuloStampa.ShowDialogConDati(NomeServer_internal, _
                                                                                      NomeDataBase_internal, _
                                                                                      ConnectionTimeOut_internal, _
                                                                                      SIDOrganizzazione_internal, _
                                                                                      TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE, _
                                                                                      NomeModulo, _
                                                                                      PaginaWidth, _
                                                                                      PaginaHeight)

        ' The chosen SID is kept in a field because RecuperaDatiModuloStampa reads it from there
        ' rather than taking a parameter. GUID_NULLO means no template was returned, and then
        ' nothing else happens.
        If SIDModuloStampaHardwareSelezionato <> GUID_NULLO Then
            If Me.RecuperaDatiModuloStampa Then
                ' count(*) always yields a row. A template with no pages therefore gives 0 and
                ' lands in the warning branch instead of opening an empty preview.
                If Me.NumeroPagineNelModulo > 0 Then
                    Dim FormAnteprimaDiStampa As New FormAnteprimaDiStampa
                    ' The flag is raised immediately before the preview opens. This is the only
                    ' line in this file that sets it.
                    Me.SwPrimaEsecuzioneStampa_internal = True
                    FormAnteprimaDiStampa.ShowDialogConDatiPerModuloHardware(NomeServer_internal, _
                                                                    NomeDataBase_internal, _
                                                                    ConnectionTimeOut_internal, _
                                                                    VersioneDataBase_internal, _
                                                                    GUID_NULLO, _
                                                                    SIDModuloStampaHardwareSelezionato, _
                                                                    NomeModulo, _
                                                                    SIDOrganizzazione_internal, _
                                                                    SIDHardware_internal)
                Else
                    MsgBox(My.Resources.Impossibile_visualizzare_l_anteprima_Il_modulo_selezionato_non_ha_pagine_associate, _
                           MsgBoxStyle.Exclamation, _
                           My.Resources.Attenzione)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads the page count and page size of SIDModuloStampaHardwareSelezionato. Returns False
    ''' if the connection or either query fails, or the template row is missing; each failure is
    ''' shown to the user once.
    ''' </summary>
    Public Function RecuperaDatiModuloStampa() As Boolean
        ' Errore starts False. Each step runs only if every earlier step succeeded, and
        ' DescrizioneErrore keeps the message of the step that failed, to be shown once at the
        ' matching level.
        Dim Errore As Boolean
        Dim DescrizioneErrore As String = ""
        '
        ' Connessione con il database
        '
        Dim Sql As String = ""
        Dim StoredProcedures As New SP(ConnectionTimeOut_internal)
        ' The connection is built from the shared server and database names. The timeout goes to
        ' the SP helper that produces the connection string.
        Dim Connessione As SqlConnection = New SqlConnection(StoredProcedures.StringaConnessione(NomeServer_internal, _
                                                                                                 NomeDataBase_internal))
        Try
            ' If Open fails, both queries are skipped and control jumps to the message in the
            ' outermost Else.
            Connessione.Open()
        Catch ex As Exception
            Errore = True
            DescrizioneErrore = ex.Message
        End Try
        If Not Errore Then
            '
            Sql = "Select count(*) as NumeroRecord"
            Sql &= " from ModuliStampaPagine"
            Sql &= " where SIDModuloStampa = @SIDModuloStampa"
            '
            Dim Comando As New SqlCommand(Sql, Connessione)
            ' The GUID is sent as a parameter, so it never becomes part of the SQL text.
            Comando.Parameters.AddWithValue("@SIDModuloStampa", SIDModuloStampaHardwareSelezionato)
            Dim Dati As SqlDataReader = Nothing
            '
            Try
                Dati = Comando.ExecuteReader
            Catch ex As Exception
                Errore = True
                DescrizioneErrore = ex.Message
            End Try
            '
            If Not Errore Then
                With Dati
                    '
                    If .HasRows Then
                        .Read()
                        ' Column 0 is the count. GetInt32 matches the int that count(*) returns,
                        ' e.g. a template with three pages sets NumeroPagineNelModulo to 3.
                        Me.NumeroPagineNelModulo = .GetInt32(0)
                    End If
                    '
                    .Close()
                End With
                '
                Sql = "Select DescrizioneModuloStampa, TipoModulo, PaginaWidth, PaginaHeight"
                ' The first reader has been closed above before this second command reuses the
                ' same connection. A reader still open on it would make the next ExecuteReader
                ' fail.
                Sql &= " from ModuliStampa"
                Sql &= " where SIDModuloStampa = @SIDModuloStampa"
                '
                Comando = New SqlCommand(Sql, Connessione)
                Comando.Parameters.AddWithValue("@SIDModuloStampa", SIDModuloStampaHardwareSelezionato)
                '
                Try
                    ' A failure here is reported through the Else below. The page count already
                    ' stored stays as read.
                    Dati = Comando.ExecuteReader
                Catch ex As Exception
                    Errore = True
                    DescrizioneErrore = ex.Message
                End Try
                '
                If Not Errore Then
                    With Dati
                        '
                        If .HasRows Then
                            .Read()
                            ' Only ordinals 2 and 3 are read, so the column order of the SELECT
                            ' matters. A row ending in 794 and 1123 sets PaginaWidth 794 and
                            ' PaginaHeight 1123. GetInt32 requires both columns to be integers.
                            Me.PaginaWidth = .GetInt32(2)
                            Me.PaginaHeight = .GetInt32(3)
                        Else
                            ' A template with no ModuliStampa row shows this message and sets
                            ' Errore, so the function returns False.
                            Errore = True
                            MsgBox(My.Resources.Il_modulo_specificato_non_è_stato_trovato_nel_database, _
                                     MsgBoxStyle.Critical, _
                                     My.Resources.Attenzione)
                        End If
                        '
                        .Close()
                    End With
                Else
                    ' Reports a failure of the second query. Errore is already True, so the
                    ' function returns False.
                    MsgBox(DescrizioneErrore, _
                           MsgBoxStyle.Critical, _
                           My.Resources.Attenzione)
                End If
                '
            Else
                ' Reports a failure of the page-count query. In this case the template row is
                ' never read.
                MsgBox(DescrizioneErrore, _
                       MsgBoxStyle.Critical, _
                       My.Resources.Attenzione)
            End If
            ' Reached after every successful Open, whatever the queries did, so the connection
            ' opened above is closed on each of these paths.
            Connessione.Close()
        Else
            ' Reports a connection failure. No query has been attempted.
            MsgBox(DescrizioneErrore, _
                   MsgBoxStyle.Critical, _
                   My.Resources.Attenzione)
        End If
        '
        Return Not Errore
    End Function
#End Region

    ''' <summary>
    ''' Opens the modal change log, scoped to this organization and this hardware object through
    ''' their SIDs.
    ''' </summary>
    Public Sub MostraElencoModifiche()
        Dim FormLogModifiche As New FormLogModifiche
        '
        FormLogModifiche.ShowDialogConDatiModificheHardware(NomeServer_internal, _
                                                            NomeDataBase_internal, _
                                                            ConnectionTimeOut_internal, _
                                                            SIDOrganizzazione_internal, _
                                                            SIDHardware_internal)
    End Sub

    ''' <summary>
    ''' Runs once when the control loads. Captions, transparency and tab order are fixed first, and
    ''' field contents are loaded last.
    ''' </summary>
    Private Sub ModificaHardware_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' FinestraInCaricamento stays True until CaricaControlli has returned, so the whole setup,
        ' data loading included, runs under this flag.
        FinestraInCaricamento = True
        '
        ' Inizializzazione del controllo
        '
        Me.GlobalizzaControlli()
        '
        ProgressBarCaricamentoControlli.Maximum = 13
        '
        CalendarioPersonalizzatoDataBIOS.Format = DateTimePickerFormat.[Short]
        ' The date pickers use the short date format of the current culture, with no time part.
        CalendarioPersonalizzatoDataBolla.Format = DateTimePickerFormat.[Short]
        CalendarioPersonalizzatoDataDecorrenzaGaranzia.Format = DateTimePickerFormat.[Short]
        ' A transparent background lets these labels and check boxes show their container's
        ' background instead of a solid fill.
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
        LabelIMEI.BackColor = Color.Transparent
        LabelMSISDN.BackColor = Color.Transparent
        LabelPUK.BackColor = Color.Transparent
        LabelNumeroBolla.BackColor = Color.Transparent
        LabelDataBolla.BackColor = Color.Transparent
        LabelFornitori.BackColor = Color.Transparent
        LabelProprietario.BackColor = Color.Transparent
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
        LabelFlag1Hardware.BackColor = Color.Transparent
        LabelFlag2Hardware.BackColor = Color.Transparent
        LabelFlag3Hardware.BackColor = Color.Transparent
        LabelNote.BackColor = Color.Transparent
        LabelUltimaModifica.BackColor = Color.Transparent
        LabelCreazione.BackColor = Color.Transparent
        '
        ' L'impostazione del TabIndex andrà fatta in maniera consistente a come previsto
        ' nello schema predisposto per tutti i form di modifica
        '
        Dim TabIndex As Integer = 0
        ' Each control gets the next number and the counter then advances, so the tab order is
        ' exactly the order of these lines: TextBoxDescrizioneHardware gets 0, TabControlHardware
        ' 1, CheckBoxAttivaAggiornamentoAutomatico 2. To add or move a control, put its line where
        ' it should fall in the sequence. The local TabIndex hides the control's own TabIndex
        ' property inside this method, so none of these lines changes the user control's place in
        ' its parent.
        TextBoxDescrizioneHardware.TabIndex = TabIndex : TabIndex += 1
        TabControlHardware.TabIndex = TabIndex : TabIndex += 1
        CheckBoxAttivaAggiornamentoAutomatico.TabIndex = TabIndex : TabIndex += 1
        GroupBoxAggiornamentoNetBIOS.TabIndex = TabIndex : TabIndex += 1
        TextBoxDominioWorkgroup.TabIndex = TabIndex : TabIndex += 1
        TextBoxNomeNetBIOS.TabIndex = TabIndex : TabIndex += 1
        GroupBoxAggiornamentoMACAddress.TabIndex = TabIndex : TabIndex += 1
        TextBoxIndirizzoMAC.TabIndex = TabIndex : TabIndex += 1
        ControlloControlliRemoti.TabIndex = TabIndex : TabIndex += 1
        ImageComboTipiHardware.TabIndex = TabIndex : TabIndex += 1
        ImageComboProduttoriHardware.TabIndex = TabIndex : TabIndex += 1
        ImageComboModelliHardware.TabIndex = TabIndex : TabIndex += 1
        TextBoxPartNumber.TabIndex = TabIndex : TabIndex += 1
        ButtonDatiRilevati.TabIndex = TabIndex : TabIndex += 1
        ButtonAccessori.TabIndex = TabIndex : TabIndex += 1
        TextBoxNoteModello.TabIndex = TabIndex : TabIndex += 1
        ElencoDocumentiModelloHardware.TabIndex = TabIndex : TabIndex += 1
        TextBoxIndirizzoIPv4.TabIndex = TabIndex : TabIndex += 1
        TextBoxIndirizzoIPv6.TabIndex = TabIndex : TabIndex += 1
        TextBoxVersioneBIOS.TabIndex = TabIndex : TabIndex += 1
        CalendarioPersonalizzatoDataBIOS.TabIndex = TabIndex : TabIndex += 1
        TextBoxPasswordBIOS.TabIndex = TabIndex : TabIndex += 1
        TextBoxRAM.TabIndex = TabIndex : TabIndex += 1
        TextBoxNumeroCPU.TabIndex = TabIndex : TabIndex += 1
        TextBoxNumeroCore.TabIndex = TabIndex : TabIndex += 1
        TextBoxNumeroVCPU.TabIndex = TabIndex : TabIndex += 1
        TextBoxTipoCPU.TabIndex = TabIndex : TabIndex += 1
        TextBoxVelocitàCPU.TabIndex = TabIndex : TabIndex += 1
        TextBoxNomeSistemaOperativo.TabIndex = TabIndex : TabIndex += 1
        TextBoxVersioneSistemaOperativo.TabIndex = TabIndex : TabIndex += 1
        TextBoxServicePackSistemaOperativo.TabIndex = TabIndex : TabIndex += 1
        TextBoxLinguaSistemaOperativo.TabIndex = TabIndex : TabIndex += 1
        TextBoxDataUltimaLogin.TabIndex = TabIndex : TabIndex += 1
        TextBoxLoginUtente.TabIndex = TabIndex : TabIndex += 1
        TextBoxNomeUtente.TabIndex = TabIndex : TabIndex += 1
        ' Each group box takes a number in the same running sequence as the fields listed after
        ' it.
        GroupBoxTelefono.TabIndex = TabIndex : TabIndex += 1
        TextBoxIMEI.TabIndex = TabIndex : TabIndex += 1
        GroupBoxSIM.TabIndex = TabIndex : TabIndex += 1
        TextBoxMSISDN.TabIndex = TabIndex : TabIndex += 1
        TextBoxPUK.TabIndex = TabIndex : TabIndex += 1
        TextBoxNumeroBolla.TabIndex = TabIndex : TabIndex += 1
        CalendarioPersonalizzatoDataBolla.TabIndex = TabIndex : TabIndex += 1
        ImageComboFornitori.TabIndex = TabIndex : TabIndex += 1
        GroupBoxProprietario.TabIndex = TabIndex : TabIndex += 1
        CheckBoxEreditaProprietarioDaPostazione.TabIndex = TabIndex : TabIndex += 1
        ImageComboProprietario.TabIndex = TabIndex : TabIndex += 1
        ButtonSfogliaPostazioneProprietario.TabIndex = TabIndex : TabIndex += 1
        ButtonCancellaProprietario.TabIndex = TabIndex : TabIndex += 1
        CheckBoxEreditaCentriCostoDaProprietario.TabIndex = TabIndex : TabIndex += 1
        ImageComboCentriCosto.TabIndex = TabIndex : TabIndex += 1
        ImageComboCentriSubCosto.TabIndex = TabIndex : TabIndex += 1
        ImageComboCentriSubSubCosto.TabIndex = TabIndex : TabIndex += 1
        CheckBoxAttivaAssistenzaHardware.TabIndex = TabIndex : TabIndex += 1
        ImageComboGruppiSupporto.TabIndex = TabIndex : TabIndex += 1
        GroupBoxGaranzia.TabIndex = TabIndex : TabIndex += 1
        TextBoxDurataGaranziaMesi.TabIndex = TabIndex : TabIndex += 1
        CalendarioPersonalizzatoDataDecorrenzaGaranzia.TabIndex = TabIndex : TabIndex += 1
        TextBoxMatricola.TabIndex = TabIndex : TabIndex += 1
        TextBoxSerialNumber.TabIndex = TabIndex : TabIndex += 1
        TextBoxUUID.TabIndex = TabIndex : TabIndex += 1
        TextBoxMatricolaRilevata.TabIndex = TabIndex : TabIndex += 1
        TextBoxSerialNumberRilevato.TabIndex = TabIndex : TabIndex += 1
        TextBoxUUIDRilevato.TabIndex = TabIndex : TabIndex += 1
        ' The three copy buttons follow all six asset-tag, serial and UUID fields, so tabbing
        ' visits the values before the buttons that copy them.
        ButtonCopiaMatricola.TabIndex = TabIndex : TabIndex += 1
        ButtonCopiaSerialNumber.TabIndex = TabIndex : TabIndex += 1
        ButtonCopiaUUID.TabIndex = TabIndex : TabIndex += 1
        ImageComboContratti.TabIndex = TabIndex : TabIndex += 1
        ImageComboTipiPriorità.TabIndex = TabIndex : TabIndex += 1
        ImageComboTipiCopertura.TabIndex = TabIndex : TabIndex += 1
        ImageComboTipiFlag1Hardware.TabIndex = TabIndex : TabIndex += 1
        TextBoxNoteFlag1Hardware.TabIndex = TabIndex : TabIndex += 1
        ImageComboTipiFlag2Hardware.TabIndex = TabIndex : TabIndex += 1
        TextBoxNoteFlag2Hardware.TabIndex = TabIndex : TabIndex += 1
        ImageComboTipiFlag3Hardware.TabIndex = TabIndex : TabIndex += 1
        TextBoxNoteFlag3Hardware.TabIndex = TabIndex : TabIndex += 1
        TextBoxNote.TabIndex = TabIndex : TabIndex += 1
        ElencoDocumentiHardware.TabIndex = TabIndex : TabIndex += 1
        ButtonAggiungiDocumentoAHardware.TabIndex = TabIndex : TabIndex += 1
        ButtonEliminaDocumentoDaHardware.TabIndex = TabIndex : TabIndex += 1
        TextBoxOperatoreUltimaModifica.TabIndex = TabIndex : TabIndex += 1
        TextBoxDataModifica.TabIndex = TabIndex : TabIndex += 1
        TextBoxOperatoreCreazione.TabIndex = TabIndex : TabIndex += 1
        ' This is the last control in the sequence, so the counter is not advanced.
        TextBoxDataCreazione.TabIndex = TabIndex
        '
        If Not Me.DesignMode Then
            ' CaricaControlli runs only at run time, not while the control is hosted in the Visual
            ' Studio designer.
            Me.CaricaControlli()
        End If
        FinestraInCaricamento = False
    End Sub

    ''' <summary>
    ''' Sets every caption and tab title from My.Resources, so the texts follow the resource culture
    ''' in effect when it runs. Load calls it before the tab order is set and before the data is
    ''' loaded.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        '
        ' Testo delle label
        '
        LabelDescrizioneHardware.Text = My.Resources.Descrizione_oggetto
        TabGenerale.Text = My.Resources.Generale
        TabControlloRemoto.Text = My.Resources.Controllo_remoto
        TabModello.Text = My.Resources.Modello
        TabDatiTecnici.Text = My.Resources.Dati_tecnici
        TabFonia.Text = My.Resources.Dati_telefonici
        TabContabilità.Text = My.Resources.Contabilità
        TabAssistenza.Text = My.Resources.Assistenza
        TabSLA.Text = My.Resources.SLA
        TabFlag.Text = My.Resources.Flag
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
        LabelNumeroCPU.Text = My.Resources.CPU_CORE_VCPU
        LabelTipoCPU.Text = My.Resources.Tipo_CPU
        ' The caption is built from two resources, with the second one lower-cased. With values
        ' "Velocità" and "MHz", the label reads "Velocità (mhz)".
        LabelVelocitàCPU.Text = My.Resources.Velocità & " (" & My.Resources.Mhz.ToLower & ")"
        LabelNomeSistemaOperativo.Text = My.Resources.Sistema_operativo
        LabelVersioneSistemaOperativo.Text = My.Resources.Versione
        LabelServicePackSistemaOperativo.Text = My.Resources.Service_pack
        LabelLinguaSistemaOperativo.Text = My.Resources.Lingua
        LabelDataUltimaLogin.Text = My.Resources.Ultima_login
        LabelLoginUtente.Text = My.Resources.Login_utente
        LabelNomeUtente.Text = My.Resources.Nome_utente
        GroupBoxTelefono.Text = My.Resources.Telefono
        LabelIMEI.Text = My.Resources.IMEI
        GroupBoxSIM.Text = My.Resources.SIM
        LabelMSISDN.Text = My.Resources.MSISDN
        LabelPUK.Text = My.Resources.PUK
        LabelNumeroBolla.Text = My.Resources.Numero_documento
        LabelDataBolla.Text = My.Resources.Data_documento
        LabelFornitori.Text = My.Resources.Fornitore
        GroupBoxProprietario.Text = My.Resources.Proprietario
        CheckBoxEreditaProprietarioDaPostazione.Text = My.Resources.Eredita_proprietario_da_postazione
        LabelProprietario.Text = My.Resources.Proprietario
        CheckBoxEreditaCentriCostoDaProprietario.Text = My.Resources.Eredita_centri_di_costo_da_proprietario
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
        ' All three copy buttons share one caption. Each one is distinguished only by the
        ' asset-tag, serial number or UUID fields it sits beside.
        ButtonCopiaMatricola.Text = My.Resources.Allinea_valori
        ButtonCopiaSerialNumber.Text = My.Resources.Allinea_valori
        ButtonCopiaUUID.Text = My.Resources.Allinea_valori
        LabelContratti.Text = My.Resources.Contratto
        LabelTipiPriorità.Text = My.Resources.Priorità
        LabelTipiCopertura.Text = My.Resources.Copertura
        LabelMinutiResponse2.Text = My.Resources.Risposta
        LabelMinutiFix2.Text = My.Resources.Fix
        ' Two picture boxes get the same calendar image, and the third gets its forbidden variant.
        PictureBoxGrafico.Image = My.Resources.IMG_CALENDARIO
        PictureBoxGraficoNascosto.Image = My.Resources.IMG_CALENDARIO
        PictureBoxGraficoNascostoVietato.Image = My.Resources.IMG_CALENDARIO_VIETATO
        ' The three flag labels take their captions from Flag1, Flag2 and Flag3 rather than from
        ' fixed text.
        LabelFlag1Hardware.Text = My.Resources.Flag1
        LabelFlag2Hardware.Text = My.Resources.Flag2
        LabelFlag3Hardware.Text = My.Resources.Flag3
        LabelNote.Text = My.Resources.Note
        LabelUltimaModifica.Text = My.Resources.Ultima_modifica
        ' The creation label uses the Data_creazione resource, while the last-modified label above
        ' uses Ultima_modifica.
        LabelCreazione.Text = My.Resources.Data_creazione
    End Sub
End Class
