' Sets up the hardware-creation user control when it loads, and reads a workstation's cost centres
' from the database. On Load it raises FinestraInCaricamento and localizes the captions through
' GlobalizzaControlli. It then reorders the tab pages when a flag is set, makes the labels
' transparent, bounds the object-count spinner from registry settings, assigns a linear tab order,
' and blanks the inputs and sets the inheritance defaults. Outside the designer it loads owner and
' cost centres for SIDPostazione and calls RefreshHardware before clearing the flag.
' OLD_CaricaCentriCostoPostazione reads one workstation's three cost-centre keys from the
' Postazioni table into class fields, and uses ModuloFunzioni GUID constants when the connection
' or query fails.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlClient.SqlConnection
Imports System.Drawing
Imports System.Drawing.Bitmap
Imports System.Windows.Forms
Imports System.Text.UTF8Encoding
Imports LanleRix.StoredProcedures.DatiClientiServerMgr
Imports LanleRix.Forms.ModuloFunzioni
Imports LanleRix.StoredProcedures.LogXServerMgr
Imports LanleRix.StoredProcedures.AssistenzaTicketMgr
Imports LanleRix.StoredProcedures.VulnarabilityMgr
Imports LanleRix.StoredProcedures.AlarmMgr
Imports LanleRix.StoredProcedures.KnowledgeMgr
Imports LanleRix.StoredProcedures

Partial Class CreaHardwareMultiplo302
    Inherits UserControl


    ''' <summary>
    ''' The order of steps matters: captions are localized first, layout and defaults follow, and
    ''' only then, outside the designer, is data loaded. This way the loaders and RefreshHardware
    ''' start from the cleared inputs and default check states rather than from designer leftovers.
    ''' </summary>
    Private Sub ModificaHardware_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Held True through the whole body and reset only on its last line, so code that reads
        ' FinestraInCaricamento while the setup below raises control events can tell the control
        ' is still initializing.
        FinestraInCaricamento = True
        GlobalizzaControlli()

        CalendarioPersonalizzatoDataBIOS.Format = DateTimePickerFormat.Short
        CalendarioPersonalizzatoDataBIOS.CustomFormat = FormatoDataBreve_internal

        CalendarioPersonalizzatoDataBolla.Format = DateTimePickerFormat.Short
        CalendarioPersonalizzatoDataBolla.CustomFormat = FormatoDataBreve_internal

        CalendarioPersonalizzatoDataDecorrenzaGaranzia.Format = DateTimePickerFormat.Short
        CalendarioPersonalizzatoDataDecorrenzaGaranzia.CustomFormat = FormatoDataBreve_internal

        ' Only when CaricamentoDatiEseguito is True are the nine tab pages written back by index
        ' into a fixed order, from TabGenerale at 0 to TabDocumenti at 8. The TabPages indexer
        ' replaces the page at an existing position, so the control must already hold at least
        ' nine pages or the assignment throws ArgumentOutOfRangeException.
        If CaricamentoDatiEseguito = True Then
            TabControlHardware.TabPages(0) = TabGenerale
            TabControlHardware.TabPages(1) = TabModello
            TabControlHardware.TabPages(2) = TabDatiTecnici
            TabControlHardware.TabPages(3) = TabFonia
            TabControlHardware.TabPages(4) = TabContabilità
            TabControlHardware.TabPages(5) = TabAssistenza
            TabControlHardware.TabPages(6) = TabSLA
            TabControlHardware.TabPages(7) = TabFlag
            TabControlHardware.TabPages(8) = TabDocumenti
        End If

        ' Transparent backgrounds let these labels and check boxes show their container's
        ' background instead of a solid control colour.
        LabelDescrizioneHardware.BackColor = Color.Transparent
        LabelNumeroOggettiDaCreare.BackColor = Color.Transparent
        LabelTipiHardware.BackColor = Color.Transparent
        LabelPartNumber.BackColor = Color.Transparent
        LabelNoteModello.BackColor = Color.Transparent
        LabelDocumentiModello.BackColor = Color.Transparent
        CheckBoxAttivaAggiornamentoAutomatico.BackColor = Color.Transparent
        LabelDominioWorkgroup.BackColor = Color.Transparent
        LabelNomeNetBIOS.BackColor = Color.Transparent
        LabelIndirizzoMAC.BackColor = Color.Transparent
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
        ' Before RefreshHardware runs below, the warranty label is put in its starting state: the
        ' localized not-present text in black. Unlike the labels around it, only its text and
        ' colour are set, not its background.
        LabelGaranzia.Text = My.Resources.Garanzia_non_presente 'Garanzia non presente"
        LabelGaranzia.ForeColor = Color.Black
        LabelContratti.BackColor = Color.Transparent
        LabelTipiPriorità.BackColor = Color.Transparent
        LabelTipiCopertura.BackColor = Color.Transparent
        LabelMinutiResponse2.BackColor = Color.Transparent
        LabelMinutiFix2.BackColor = Color.Transparent
        LabelFlag1Hardware.BackColor = Color.Transparent
        LabelFlag2Hardware.BackColor = Color.Transparent
        LabelFlag3Hardware.BackColor = Color.Transparent
        LabelNote.BackColor = Color.Transparent

        'Vanno qui perchè se vengono inseriti nel designer vengono resettati!!!
        '==============================================================================
        UpDownNumeroOggettiDaCreare.Minimum = ChiaviRegistro_internal.NumeroMassimoOggettiCreabiliContemporaneamente_MinValue
        ' Minimum is set before Maximum, and Value last, because NumericUpDown rejects a Value
        ' outside the current range with ArgumentOutOfRangeException. The count starts at the
        ' minimum; for example, a minimum of 1 and a maximum of 50 opens the spinner at 1 and
        ' accepts 1 to 50.
        UpDownNumeroOggettiDaCreare.Maximum = ChiaviRegistro_internal.NumeroMassimoOggettiCreabiliContemporaneamente
        UpDownNumeroOggettiDaCreare.Value = ChiaviRegistro_internal.NumeroMassimoOggettiCreabiliContemporaneamente_MinValue
        '==============================================================================

        Dim newTabIndex As Integer

        ' Tab order is assigned by counting up from 0 in the sequence of these statements, 59
        ' controls in all: TextBoxDescrizioneHardware gets 0, UpDownNumeroOggettiDaCreare 1,
        ' TabControlHardware 2 and TextBoxNote 58. To move or add a control, change its place in
        ' this sequence and the later indices shift by themselves. TabIndex is compared only among
        ' controls with the same parent, so the counter fixes relative order within each tab page
        ' or group box.
        newTabIndex = 0
        TextBoxDescrizioneHardware.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        UpDownNumeroOggettiDaCreare.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        TabControlHardware.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        CheckBoxAttivaAggiornamentoAutomatico.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        TextBoxDominioWorkgroup.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        TextBoxNomeNetBIOS.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        TextBoxIndirizzoMAC.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        ImageComboTipiHardware.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        ImageComboProduttoriHardware.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        ImageComboModelliHardware.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        TextBoxPartNumber.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        TextBoxNoteModello.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        ElencoDocumentiModelloHardware.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        TextBoxIndirizzoIPv4.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        TextBoxIndirizzoIPv6.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        TextBoxVersioneBIOS.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        CalendarioPersonalizzatoDataBIOS.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        TextBoxPasswordBIOS.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        TextBoxRAM.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        TextBoxNumeroCPU.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        TextBoxNumeroCore.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        TextBoxNumeroVCPU.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        TextBoxTipoCPU.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        TextBoxVelocitàCPU.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        TextBoxNomeSistemaOperativo.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        TextBoxVersioneSistemaOperativo.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        TextBoxServicePackSistemaOperativo.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        TextBoxLinguaSistemaOperativo.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        TextBoxIMEI.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        TextBoxMSISDN.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        TextBoxPUK.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        TextBoxNumeroBolla.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        CalendarioPersonalizzatoDataBolla.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        ImageComboFornitori.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        GroupBoxProprietario.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        CheckBoxEreditaProprietarioDaPostazione.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        ImageComboProprietario.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        ButtonSfogliaPostazioneProprietario.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        CheckBoxEreditaCentriCostoDaProprietario.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        ImageComboCentriCosto.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        ImageComboCentriSubCosto.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        ImageComboCentriSubSubCosto.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        CheckBoxAttivaAssistenzaHardware.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        ImageComboGruppiSupporto.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        TextBoxDurataGaranziaMesi.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        CalendarioPersonalizzatoDataDecorrenzaGaranzia.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        TextBoxMatricola.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        TextBoxSerialNumber.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        TextBoxUUID.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        ImageComboContratti.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        ImageComboTipiPriorità.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        ImageComboTipiCopertura.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        ImageComboTipiFlag1Hardware.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        TextBoxNoteFlag1Hardware.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        ImageComboTipiFlag2Hardware.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        TextBoxNoteFlag2Hardware.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        ImageComboTipiFlag3Hardware.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        TextBoxNoteFlag3Hardware.TabIndex = newTabIndex
        newTabIndex = newTabIndex + 1
        TextBoxNote.TabIndex = newTabIndex
        '==============================================================================

        '==============================================================================
        TextBoxDescrizioneHardware.Text = ""
        ' Together with the line above, the text inputs are emptied so the control opens with
        ' blank fields, whatever text the designer left in them.
        TextBoxPartNumber.Text = ""
        TextBoxNoteModello.Text = ""
        TextBoxDominioWorkgroup.Text = ""
        TextBoxNomeNetBIOS.Text = ""
        TextBoxIndirizzoMAC.Text = ""
        TextBoxIndirizzoIPv4.Text = ""
        TextBoxIndirizzoIPv6.Text = ""
        TextBoxVersioneBIOS.Text = ""
        TextBoxPasswordBIOS.Text = ""
        TextBoxRAM.Text = ""
        TextBoxNumeroCPU.Text = ""
        TextBoxNumeroCore.Text = ""
        TextBoxNumeroVCPU.Text = ""
        TextBoxTipoCPU.Text = ""
        TextBoxVelocitàCPU.Text = ""
        TextBoxNomeSistemaOperativo.Text = ""
        TextBoxVersioneSistemaOperativo.Text = ""
        TextBoxServicePackSistemaOperativo.Text = ""
        TextBoxLinguaSistemaOperativo.Text = ""
        TextBoxIMEI.Text = ""
        TextBoxMSISDN.Text = ""
        TextBoxPUK.Text = ""
        TextBoxNumeroBolla.Text = ""
        ' Default inheritance: the owner follows the workstation and the cost centres follow the
        ' owner. The browse button and the three cost-centre combos therefore start disabled to
        ' match the two checked boxes, so keep each check box and the controls it disables
        ' consistent if a default changes.
        CheckBoxEreditaProprietarioDaPostazione.Checked = True
        ButtonSfogliaPostazioneProprietario.Enabled = False
        CheckBoxEreditaCentriCostoDaProprietario.Checked = True
        ImageComboCentriCosto.Enabled = False
        ImageComboCentriSubCosto.Enabled = False
        ImageComboCentriSubSubCosto.Enabled = False
        CheckBoxAttivaAssistenzaHardware.Checked = True
        TextBoxDurataGaranziaMesi.Text = ""
        TextBoxMatricola.Text = ""
        TextBoxSerialNumber.Text = ""
        TextBoxUUID.Text = ""
        TextBoxNoteFlag1Hardware.Text = ""
        TextBoxNoteFlag2Hardware.Text = ""
        TextBoxNoteFlag3Hardware.Text = ""
        TextBoxNote.Text = ""
        '==============================================================================

        If Me.DesignMode = False Then
            'Carica le combo e popola la Property con tutti gli elementi utili.
            '==============================================================================
            CaricaProprietarioOggetto(SIDPostazione)

            ' Cost centres are loaded after the owner for the same SIDPostazione. This block,
            ' RefreshHardware included, runs only when DesignMode is False, so opening the control
            ' in the designer does not start these loaders.
            CaricaCentriDiCostoDaPostazione(SIDPostazione)
            '==============================================================================

            RefreshHardware()
        End If

        ' Cleared only after RefreshHardware, so the flag covers the data load as well as the
        ' layout work.
        FinestraInCaricamento = False
    End Sub

    ''' <summary>
    ''' Assigns each caption and picture from My.Resources, so the texts follow the resource culture
    ''' in effect when it runs. It is Public and sets only Text and Image properties, so calling it
    ''' again re-applies the captions without touching entered values or layout.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        LabelDescrizioneHardware.Text = My.Resources.Descrizione_oggetto
        LabelNumeroOggettiDaCreare.Text = My.Resources.Oggetti_da_creare
        '==================================================================
        TabGenerale.Text = My.Resources.Generale
        TabModello.Text = My.Resources.Modello
        TabDatiTecnici.Text = My.Resources.Dati_tecnici
        TabFonia.Text = My.Resources.Dati_telefonici
        TabContabilità.Text = My.Resources.Contabilità
        TabAssistenza.Text = My.Resources.Assistenza
        TabSLA.Text = My.Resources.SLA
        TabFlag.Text = My.Resources.Flag
        TabDocumenti.Text = My.Resources.Documenti
        '==================================================================
        CheckBoxAttivaAggiornamentoAutomatico.Text = My.Resources.Abilita_rilevazione_automatica
        GroupBoxAggiornamentoNetBIOS.Text = My.Resources.Identificazione_per_nome_NetBIOS
        LabelDominioWorkgroup.Text = My.Resources.Dominio
        LabelNomeNetBIOS.Text = My.Resources.Nome_NetBIOS
        '==================================================================
        GroupBoxAggiornamentoMACAddress.Text = My.Resources.Identificazione_per_MAC_address
        LabelIndirizzoMAC.Text = My.Resources.Indirizzo_MAC
        '==================================================================
        LabelTipiHardware.Text = My.Resources.Tipo_oggetto
        LabelPartNumber.Text = My.Resources.Part_number
        LabelNoteModello.Text = My.Resources.Note_modello
        LabelDocumentiModello.Text = My.Resources.Documenti
        LabelIndirizzoIPv4.Text = My.Resources.Indirizzo_IPv4
        LabelIndirizzoIPv6.Text = My.Resources.Indirizzo_IPv6
        LabelVersioneBIOS.Text = My.Resources.Versione_BIOS
        LabelDataBIOS.Text = My.Resources.Data_BIOS
        LabelPasswordBIOS.Text = My.Resources.Password_BIOS
        LabelRAM.Text = My.Resources.RAM  '"Memoria fisica totale (RAM)"
        LabelNumeroCPU.Text = My.Resources.CPU_CORE_VCPU
        LabelTipoCPU.Text = My.Resources.Tipo_CPU
        ' The speed label is built from two resources with the unit lower-cased; for example,
        ' resources "Speed" and "MHz" give "Speed (mhz)".
        LabelVelocitàCPU.Text = My.Resources.Velocità + " (" + My.Resources.Mhz.ToLower() + ")" 'Velocità (Mhz)"
        LabelNomeSistemaOperativo.Text = My.Resources.Sistema_operativo
        LabelVersioneSistemaOperativo.Text = My.Resources.Versione
        LabelServicePackSistemaOperativo.Text = My.Resources.Service_pack
        LabelLinguaSistemaOperativo.Text = My.Resources.Lingua
        '==================================================================
        GroupBoxTelefono.Text = My.Resources.Telefono
        LabelIMEI.Text = My.Resources.IMEI
        GroupBoxSIM.Text = My.Resources.SIM
        LabelMSISDN.Text = My.Resources.MSISDN
        LabelPUK.Text = My.Resources.PUK
        '==================================================================
        LabelNumeroBolla.Text = My.Resources.Numero_documento ' "Numero bolla"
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
        LabelDurataGaranziaMesi.Text = My.Resources.Mesi ' "Durata (mesi)"
        LabelDataDecorrenzaGaranzia.Text = My.Resources.Decorrenza_garanzia
        LabelMatricola.Text = My.Resources.Asset_tag
        LabelSerialNumber.Text = My.Resources.Serial_number
        LabelUUID.Text = My.Resources.UUID
        LabelContratti.Text = My.Resources.Contratto
        LabelTipiPriorità.Text = My.Resources.Priorità
        LabelTipiCopertura.Text = My.Resources.Copertura
        LabelMinutiResponse2.Text = My.Resources.Risposta  '"Minuti di Response"
        LabelMinutiFix2.Text = My.Resources.Fix  '"Minuti di Fix"

        '==================================================================
        PictureBoxGrafico.Image = My.Resources.IMG_CALENDARIO
        ' The visible calendar picture and one hidden copy share the same calendar image, while
        ' the other hidden box holds the forbidden-calendar variant.
        PictureBoxGraficoNascosto.Image = My.Resources.IMG_CALENDARIO
        PictureBoxGraficoNascostoVietato.Image = My.Resources.IMG_CALENDARIO_VIETATO
        '==================================================================
        LabelFlag1Hardware.Text = My.Resources.Flag1 ' "Flag 1"
        LabelFlag2Hardware.Text = My.Resources.Flag2  '"Flag 2"
        LabelFlag3Hardware.Text = My.Resources.Flag3  '"Flag 3"
        LabelNote.Text = My.Resources.Note
    End Sub

    ''' <summary>
    ''' Reads the cost-centre, sub-cost and sub-sub-cost keys of workstation SIDPostazionePadre
    ''' within SIDOrganizzazione from Postazioni into SIDCentroCostoPostazione,
    ''' SIDCentroSubCostoPostazione and SIDCentroSubSubCostoPostazione. It returns nothing; results
    ''' arrive only through those fields. When the connection or the query fails, the fields receive
    ''' ModuloFunzioni GUID constants, and when the query succeeds with no rows they keep their
    ''' previous values.
    ''' </summary>
    Public Sub OLD_CaricaCentriCostoPostazione(ByVal SIDPostazionePadre As Guid)
        ' Recorded before any database work, so the parent workstation is stored even when the
        ' lookup below fails.
        SIDPostazioneProprietario = SIDPostazionePadre

        ' The connection string comes from LogiXSP_internal, built from the server and database
        ' names held by the class.
        Dim Connessione As New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Dim Comando As SqlCommand
        Dim ErroreConnessione As Boolean
        Dim Rs As SqlDataReader

        ' A failed Open is caught and only flagged in ErroreConnessione, so the method falls back
        ' to the constant GUIDs below instead of throwing to the caller.
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            Dim DEBUGex As String = ex.Message
        End Try

        If ErroreConnessione = False Then

            Dim ErroreLettura As Exception

            Dim rdr As SqlDataReader

            ' StringaSQL is not declared locally, so this overwrites whatever text it held. Both
            ' keys are bound as parameters rather than concatenated into the SQL: the organization
            ' key goes in its string form, the workstation key as a Guid.
            StringaSQL = "Select SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto"
            StringaSQL += " from Postazioni"
            StringaSQL += " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL += "   and SIDPostazione = @SIDPostazione"

            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
            Comando.Parameters.AddWithValue("@SIDPostazione", SIDPostazionePadre)

            Try
                ' A failure here reuses ErroreConnessione, so the Else branch below applies the
                ' fallback values and also closes the connection that did open.
                Rs = Comando.ExecuteReader
            Catch ex As Exception
                ErroreLettura = ex
                ErroreConnessione = True
                Dim DEBUGex As String = ex.Message
            End Try

            If ErroreConnessione = False Then

                rdr = Rs

                Try
                    ' Each row overwrites all three fields, so if more than one row matches, the
                    ' last row read wins. GetGuid throws on a NULL column; because this Try has
                    ' only a Finally, that exception reaches the caller after the reader and
                    ' connection are closed.
                    If rdr.HasRows = True Then
                        While rdr.Read
                            SIDCentroCostoPostazione = rdr.GetGuid(0)
                            SIDCentroSubCostoPostazione = rdr.GetGuid(1)
                            SIDCentroSubSubCostoPostazione = rdr.GetGuid(2)
                        End While
                    End If
                Finally
                    ' The reader is closed before the connection, and both are closed whether or
                    ' not reading succeeded.
                    rdr.Close()
                    rdr = Nothing
                    Connessione.Close()
                End Try

            Else
                ' Query failed after a successful Open: cost and sub-sub-cost get GUID_SISTEMA,
                ' sub-cost gets GUID_NULLO, and the still-open connection is closed here.
                SIDCentroCostoPostazione = ModuloFunzioni.GUID_SISTEMA
                SIDCentroSubCostoPostazione = ModuloFunzioni.GUID_NULLO
                SIDCentroSubSubCostoPostazione = ModuloFunzioni.GUID_SISTEMA
                Connessione.Close()
            End If

        Else
            ' Open failed: the same fallback values are applied, and there is no open connection
            ' to close.
            SIDCentroCostoPostazione = ModuloFunzioni.GUID_SISTEMA
            SIDCentroSubCostoPostazione = ModuloFunzioni.GUID_NULLO
            SIDCentroSubSubCostoPostazione = ModuloFunzioni.GUID_SISTEMA
        End If
    End Sub

End Class
