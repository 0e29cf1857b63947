' Shows and edits the connection properties of one database node: server and database names,
' connection error text, database version, maximum attachment size, assembly permission set and
' the emulated application configuration. ShowDialogConDati is the entry point. It copies its
' arguments into fields, builds the SP and Icone helpers, checks the database's TRUSTWORTHY
' attribute and offers to set it, then picks the state icon from the parent node and opens the
' form modally. The Load handler then reads every database value through that same SP instance, so
' the form must be opened through ShowDialogConDati and not through a bare ShowDialog. The Apply
' button and the child dialogs reuse the stored server, database and timeout.
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports LanleRix.ModuliComuni

Public Class FormProprietàConnessione350

    ''' <summary>
    ''' Set only by ShowDialogConDati; Load, every button handler and the child dialogs all pass
    ''' these same three values on.
    ''' </summary>
    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Short

    ''' <summary>
    ''' Holds megabytes; 0 means unlimited (see VisualizzaDimensioneMassimaAllegato).
    ''' </summary>
    Private DimensioneMassimaAllegato_internal As Short = 0

    ''' <summary>
    ''' Value returned by ShowDialogConDati; set True once Apply sends a configuration with a valid
    ''' combo index, and never reset inside the form.
    ''' </summary>
    Private SwModificaDemoImpostata_internal As Boolean = False
    Private TipoNodo_internal As TipoNodoAlberoStruttura
    Private NodoPadreCorrente_internal As TreeNode
    Private StringaVersione_internal As String
    Private StringaLicenza_internal As String = ""
    Private NumeroOggettiAggiornabili_internal As Integer = 0
    ''' <summary>
    ''' True while Load fills and selects the combo, so the SelectedIndexChanged raised by that code
    ''' does not enable the Apply button.
    ''' </summary>
    Private SwFormInCaricamento_internal As Boolean = False

    ''' <summary>
    ''' Passed unchanged to the licence dialog.
    ''' </summary>
    Private FormatoDataInterno_internal As String

    ''' <summary>
    ''' Created in ShowDialogConDati with the caller's timeout; ErroreProcedura and
    ''' DescrizioneErrore are read from it right after a call, so they describe the latest call made
    ''' through it.
    ''' </summary>
    Private LogiXSP_internal As SP
    Private Icone_internal As Icone

    ''' <summary>
    ''' If the user cancels the TRUSTWORTHY prompt or setting the attribute fails, the form is never
    ''' shown and the method returns False, the field's initial value. NodoPadre is only read here,
    ''' and its Tag must expose TipoNodo.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal StringaErroreConnessione As String, ByRef NodoPadre As TreeNode, ByVal FormatoData As String) As Boolean
        Dim RispostaMessageBox As System.Windows.Forms.DialogResult = DialogResult.OK
        Dim StringaErroreLetta As String = ""
        Dim NomeAssembly As String = ""

        NomeServer_internal = NomeServer
        NomeDataBase_internal = NomeDataBase
        ConnectionTimeOut_internal = ConnectionTimeOut
        FormatoDataInterno_internal = FormatoData

        ' Must be built before the TRUSTWORTHY check and before ShowDialog, because both that
        ' check and the Load handler call through it.
        LogiXSP_internal = New SP(ConnectionTimeOut_internal)
        Icone_internal = New Icone

        'Verifica attributo TRUSTWORTHY
        If Not LogiXSP_internal.IsDatabaseTrustworthy(NomeServer_internal, NomeDataBase_internal) Then
            RispostaMessageBox = MsgBox(My.Resources.Il_database_ha_la_proprietà_Trustworthy_impostata_su_FALSE & ". " & My.Resources.Premi_OK_per_modificare_automaticamente_il_valore & ".", vbOKCancel Or MsgBoxStyle.Question, My.Resources.Attenzione)
            If RispostaMessageBox = DialogResult.OK Then
                If LogiXSP_internal.SetDatabaseTrustworthy(NomeServer_internal, NomeDataBase_internal) Then
                    MsgBox(My.Resources.La_proprietà_Trustworthy_del_database_è_stata_impostata_su_TRUE & ". " & My.Resources.È_consigliabile_riavviare_LanleRix_Console_per_avere_pieno_accesso_alle_funzioni_del_database & ".", vbExclamation, My.Resources.Attenzione)
                    ' Forces OK after a successful change so the form opens; if
                    ' SetDatabaseTrustworthy fails, Cancel keeps it closed.
                    RispostaMessageBox = DialogResult.OK
                Else
                    'Non è stato possibile impostare l'attributo TRUSTWORTHY
                    RispostaMessageBox = DialogResult.Cancel
                End If
            End If
        Else
            RispostaMessageBox = DialogResult.OK
        End If

        If RispostaMessageBox = DialogResult.OK Then
            StringaErroreLetta = StringaErroreConnessione

            NodoPadreCorrente_internal = NodoPadre
            ' Tag is read late bound; a node whose Tag is Nothing makes this line throw.
            TipoNodo_internal = NodoPadreCorrente_internal.Tag.TipoNodo
            ' Chooses which state icon is visible. For a disconnected database or an unavailable
            ' server the configuration controls are disabled, so no configuration can be applied;
            ' any other node type shows no icon.
            Select Case TipoNodo_internal
                Case TipoNodoAlberoStruttura.TNAS_DataBaseConnesso
                    Me.PictureBoxServer.Visible = True
                Case TipoNodoAlberoStruttura.TNAS_DataBaseNonTrustworthy
                    Me.PictureBoxServerWarning.Visible = True
                Case TipoNodoAlberoStruttura.TNAS_DataBaseDisconesso
                    Me.PictureBoxServerCritical.Visible = True
                    Me.ComboBoxVersioneApplicazione.Enabled = False
                    Me.ButtonImpostaVersione.Enabled = False
                Case TipoNodoAlberoStruttura.TNAS_ServerNonDisponibile
                    Me.PictureBoxServerVietato.Visible = True
                    Me.ComboBoxVersioneApplicazione.Enabled = False
                    Me.ButtonImpostaVersione.Enabled = False
            End Select

            LabelNomeServer.Text = NomeServer_internal
            LabelNomeDataBase.Text = NomeDataBase_internal

            TextBoxStringaErrore.Text = StringaErroreLetta

            ' NomeAssembly is passed empty, the same way ButtonModificaPermissionSet_Click passes
            ' it when it refreshes this label.
            LabelPermissionSetDesc.Text = LogiXSP_internal.LeggiAssemblyPermissionSetDesc(NomeServer, NomeDataBase, NomeAssembly)

            ' Load runs inside this call, after every field above has been set.
            Me.ShowDialog()
        End If

        Return SwModificaDemoImpostata_internal
    End Function

    Private Sub FormProprietàConnessione_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Versione As System.Version
        Dim NumeroServicePack As Integer

        ' Runs before the version label is built, so resource texts are in place first.
        GlobalizzaControlli()

        SwFormInCaricamento_internal = True

        ' Image indexes 0 to 3 of the large image list map to the normal, forbidden, warning and
        ' critical server pictures.
        PictureBoxServer.Image = Icone_internal.ImageListImmaginiGrandi.Images(0)
        PictureBoxServerVietato.Image = Icone_internal.ImageListImmaginiGrandi.Images(1)
        PictureBoxServerWarning.Image = Icone_internal.ImageListImmaginiGrandi.Images(2)
        PictureBoxServerCritical.Image = Icone_internal.ImageListImmaginiGrandi.Images(3)

        LabelDescrizioneConfigurazione.BackColor = Color.Transparent
        LabelDescrizioneNomeServer.BackColor = Color.Transparent
        LabelDescrizioneNomeDataBase.BackColor = Color.Transparent
        LabelDescrizioneDimensioneMassimaAllegato.BackColor = Color.Transparent
        LabelDescrizioneVersioneDatabase.BackColor = Color.Transparent
        LabelDescrizionePermissionSet.BackColor = Color.Transparent

        Dim CounterTabIndex As Integer = 0

        ComboBoxVersioneApplicazione.TabIndex = CounterTabIndex
        CounterTabIndex += 1
        ButtonImpostaVersione.TabIndex = CounterTabIndex
        CounterTabIndex += 1
        ButtonImpostaDimensioneMassimaAllegato.TabIndex = CounterTabIndex
        CounterTabIndex += 1
        ButtonDettaglioLicenza.TabIndex = CounterTabIndex
        CounterTabIndex += 1
        ButtonHelp.TabIndex = CounterTabIndex
        CounterTabIndex += 1
        ButtonChiudi.TabIndex = CounterTabIndex
        CounterTabIndex += 1
        TextBoxStringaErrore.TabIndex = CounterTabIndex

        ' Item order must match the index mapping in Load and in ButtonImpostaVersione_Click: 0
        ' Small Business, 1 Standard, 2 Enterprise.
        ComboBoxVersioneApplicazione.Items.Add("LanleRix Small Business")
        ComboBoxVersioneApplicazione.Items.Add("LanleRix Standard")
        ComboBoxVersioneApplicazione.Items.Add("LanleRix Enterprise")

        ' Stays disabled until the user changes the selection after loading.
        ButtonImpostaVersione.Enabled = False

        'Versione database
        Versione = LogiXSP_internal.VersioneCompletaDatabase(NomeServer_internal, NomeDataBase_internal)
        StringaLicenza_internal = LogiXSP_internal.LX002_StringaLicenza(NomeServer_internal, NomeDataBase_internal)
        NumeroOggettiAggiornabili_internal = LogiXSP_internal.LX002_NumeroOggettiAggiornabili(NomeServer_internal, NomeDataBase_internal)

        'Dimensione massima file allegato
        DimensioneMassimaAllegato_internal = LogiXSP_internal.LeggiDimensioneMassimaAllegato(NomeServer_internal, NomeDataBase_internal)
        VisualizzaDimensioneMassimaAllegato()

        'Configurazione
        Dim ConfigurazioneApplicazione As ConfigurazioneLanleRix

        ' Any value other than the three known configurations leaves the combo with no selection
        ' (index -1).
        ConfigurazioneApplicazione = LogiXSP_internal.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer_internal, NomeDataBase_internal)
        Select Case ConfigurazioneApplicazione
            Case ConfigurazioneLanleRix.SMALLBUSINESS
                ComboBoxVersioneApplicazione.SelectedIndex = 0
            Case ConfigurazioneLanleRix.STANDARD
                ComboBoxVersioneApplicazione.SelectedIndex = 1
            Case ConfigurazioneLanleRix.ENTERPRISE
                ComboBoxVersioneApplicazione.SelectedIndex = 2
            Case Else
                ComboBoxVersioneApplicazione.SelectedIndex = -1
        End Select

        ' The Build field encodes the release kind. Negative means beta: Build -3 gives "2.1 beta
        ' 3". Zero gives major.minor plus the revision: "2.1 (build 7)". Positive means service
        ' pack: Build 2 with revision 5 gives "2.1 service pack 2 (build 5)". A Version created
        ' with only major and minor has Build -1, so it shows as beta 1.
        NumeroServicePack = Versione.Build
        If NumeroServicePack < 0 Then
            ' Major and Minor are integers converted implicitly to text.
            LabelVersioneDatabase.Text = Versione.Major
            LabelVersioneDatabase.Text &= "." & Versione.Minor
            'Versione beta, aggiunge il numero della beta
            LabelVersioneDatabase.Text &= " beta " & CType(-Versione.Build, String)
        ElseIf NumeroServicePack = 0 Then
            LabelVersioneDatabase.Text = Versione.Major
            LabelVersioneDatabase.Text &= "." & Versione.Minor
            'Addenda del programma, aggiunge il numero della revisione
            LabelVersioneDatabase.Text &= " (build " & CType(Versione.MinorRevision, String) & ")"
        ElseIf NumeroServicePack > 0 Then
            LabelVersioneDatabase.Text = Versione.Major
            LabelVersioneDatabase.Text &= "." & Versione.Minor
            'Service pack, aggiunge il numero del service pack compreso il numero della revisione (generalmente 0)
            LabelVersioneDatabase.Text &= " service pack " & CType(Versione.Build, String)
            LabelVersioneDatabase.Text &= " (build " & CType(Versione.MinorRevision, String) & ")"
        End If

        ' From here on, a user change in the combo enables Apply.
        SwFormInCaricamento_internal = False
    End Sub

    ''' <summary>
    ''' Public, so the localized texts can also be reapplied from outside the form.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Proprietà_connessione
        LabelDescrizioneConfigurazione.Text = My.Resources.Configurazione
        ButtonImpostaVersione.Text = My.Resources.Applica

        LabelDescrizioneNomeServer.Text = My.Resources.Nome_server
        LabelDescrizioneNomeDataBase.Text = My.Resources.Nome_database
        LabelDescrizioneDimensioneMassimaAllegato.Text = My.Resources.Dimensione_massima_file_allegato
        LabelDescrizioneVersioneDatabase.Text = My.Resources.Versione_database
        ButtonImpostaDimensioneMassimaAllegato.Text = My.Resources.Imposta
        ButtonDettaglioLicenza.Text = My.Resources.Visualizza_licenza
        LabelDescrizionePermissionSet.Text = My.Resources.Set_di_permessi_dell_assembly
        ButtonModificaPermissionSet.Text = My.Resources.Modifica

        ButtonChiudi.Text = My.Resources.Chiudi
    End Sub

    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        Dim HelpLink As Help35
        Dim ModuliComuni_ As ModuliComuni.ModuliComuni

        HelpLink = New Help35
        ModuliComuni_ = New ModuliComuni.ModuliComuni(30)
        ' Opens the connections topic of the help file held by Help35.
        ModuliComuni_.ShowHelp(Me, HelpLink.HelpFile, CStr(HelpNavigator.Topic), HelpLink.TPConsoleConnessioni)
    End Sub

    Private Sub ComboBoxVersioneApplicazione_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxVersioneApplicazione.SelectedIndexChanged
        If SwFormInCaricamento_internal = False Then
            ButtonImpostaVersione.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The combo index selects the configuration sent to LX008_ImpostaEmulazioneDemo. An index of
    ''' -1 only shows the invalid-selection message.
    ''' </summary>
    Private Sub ButtonImpostaVersione_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonImpostaVersione.Click

        Select Case ComboBoxVersioneApplicazione.SelectedIndex
            Case 0
                LogiXSP_internal.LX008_ImpostaEmulazioneDemo(NomeServer_internal, NomeDataBase_internal, ConfigurazioneLanleRix.SMALLBUSINESS)
                SwModificaDemoImpostata_internal = True
            Case 1
                LogiXSP_internal.LX008_ImpostaEmulazioneDemo(NomeServer_internal, NomeDataBase_internal, ConfigurazioneLanleRix.STANDARD)
                SwModificaDemoImpostata_internal = True
            Case 2
                LogiXSP_internal.LX008_ImpostaEmulazioneDemo(NomeServer_internal, NomeDataBase_internal, ConfigurazioneLanleRix.ENTERPRISE)
                SwModificaDemoImpostata_internal = True
            Case Else
                MsgBox(My.Resources.La_selezione_non_è_valida, vbCritical, My.Resources.Attenzione)
        End Select

        ' Apply is disabled only on success, so after an error reported by SP the user can retry
        ' with the same selection.
        If SwModificaDemoImpostata_internal Then
            If Not LogiXSP_internal.ErroreProcedura Then
                MsgBox(My.Resources.Versione_demo_modificata_correttamente, vbInformation, My.Resources.Attenzione)
                ButtonImpostaVersione.Enabled = False
            Else
                MsgBox(LogiXSP_internal.DescrizioneErrore, vbCritical, My.Resources.Attenzione)
            End If
        End If
    End Sub

    Private Sub ButtonDettaglioLicenza_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDettaglioLicenza.Click
        Dim FormProprietàLicenza As FormProprietàConnessioneLicenza
        FormProprietàLicenza = New FormProprietàConnessioneLicenza
        FormProprietàLicenza.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, FormatoDataInterno_internal)
    End Sub

    Private Sub ButtonChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonChiudi.Click

    End Sub

    Private Sub ButtonImpostaDimensioneMassimaAllegato_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonImpostaDimensioneMassimaAllegato.Click
        Dim FormImpostaDimensione As FormImpostaDimensioneMassimaAllegato

        FormImpostaDimensione = New FormImpostaDimensioneMassimaAllegato
        ' The label is refreshed only when the child dialog returns True, and it shows whatever
        ' DimensioneMassimaAllegato_internal holds at that point.
        If FormImpostaDimensione.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, DimensioneMassimaAllegato_internal) Then
            VisualizzaDimensioneMassimaAllegato()
        End If
        ' A form shown with ShowDialog is not disposed when it closes, so it is released here.
        FormImpostaDimensione.Dispose()
    End Sub

    ''' <summary>
    ''' Formats megabytes for display. 0 gives "0 (unlimited)" and exactly 1024 gives "1 GB". Any
    ''' other value stays in MB, so 500 gives "500 MB" and 2048 gives "2048 MB".
    ''' </summary>
    Private Sub VisualizzaDimensioneMassimaAllegato()

        If DimensioneMassimaAllegato_internal = 0 Then
            LabelDimensioneMassimaAllegato.Text = "0 (" & My.Resources.ILLIMITATO & ")"
        ElseIf DimensioneMassimaAllegato_internal = 1024 Then
            LabelDimensioneMassimaAllegato.Text = "1 GB"
        Else
            LabelDimensioneMassimaAllegato.Text = CType(DimensioneMassimaAllegato_internal, String) & " MB"
        End If

    End Sub

    Private Sub ButtonModificaPermissionSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonModificaPermissionSet.Click
        Dim Form As FormImpostaAssemblyPermissionSet
        Dim NomeAssembly As String = ""

        Form = New FormImpostaAssemblyPermissionSet
        ' The dialog's result is not checked, so the description below is re-read from the
        ' database after every close.
        Form.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)
        Form.Dispose()

        'Aggiorna la descrizione
        LabelPermissionSetDesc.Text = LogiXSP_internal.LeggiAssemblyPermissionSetDesc(NomeServer_internal, NomeDataBase_internal, NomeAssembly)
    End Sub
End Class
