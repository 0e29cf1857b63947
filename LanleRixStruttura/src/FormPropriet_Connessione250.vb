' Shows a modal properties dialog for one database connection and lets the user switch the
' database's emulated configuration. ShowDialogConDati is the entry point. It checks the database
' Trustworthy property and, with the user's consent, sets it. It then stores server, database,
' timeout and date format in fields and opens the form only if that step ended in OK. The Load
' handler reads those fields, so they must be set before ShowDialog runs. Load fills the
' configuration combo box from the database and formats the version label, and the apply button
' sends the chosen configuration and raises the flag that ShowDialogConDati returns.
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports System.Windows

Public Class FormProprietàConnessione250

#Region " Variabili e costanti "

    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Short
    Private VersioneCompletaDataBase_internal As Version
    ''' <summary>
    ''' Becomes True when the apply button sends a configuration; nothing in the form resets it, and
    ''' ShowDialogConDati returns it to the caller.
    ''' </summary>
    Private SwModificaDemoImpostata_internal As Boolean = False
    ''' <summary>
    ''' Taken from the Tag of the tree node passed to ShowDialogConDati; it decides which status
    ''' icon is shown and whether the configuration can be changed.
    ''' </summary>
    Private TipoNodo_internal As LanleRix.StoredProcedures.TipoNodoAlberoStruttura
    Private NodoPadreCorrente_internal As TreeNode
    Private StringaVersione_internal As String
    Private StringaLicenza_internal As String = ""
    Private NumeroOggettiAggiornabili_internal As Integer = 0
    ''' <summary>
    ''' True only while Load fills the controls, so that setting SelectedIndex there does not enable
    ''' the apply button through SelectedIndexChanged.
    ''' </summary>
    Private SwFormInCaricamento_internal As Boolean = False
    Private FormatoDataInterno_internal As String

#End Region

#Region " Parte di codice preesistenti - non modificare - tuttora in uso "

    ''' <summary>
    ''' Returns True only if the user applied a configuration while the dialog was open; when the
    ''' Trustworthy prompt is cancelled or setting the property fails, the form is never shown and
    ''' the result is the field's initial False.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal StringaErroreConnessione As String, ByRef NodoPadre As TreeNode, ByVal FormatoData As String) As Boolean

        'Nuova gestione creazione automatica proprietà Trustworthy ON

        Dim Sp As New LanleRix.StoredProcedures.SP(ConnTimeOut)
        Dim RisultatoMsgBox As Windows.Forms.DialogResult = windows.Forms.DialogResult.OK
        Dim StringaErrore As String = ""

        ' Imposta le varibili interne 
        NomeServer_internal = Server
        NomeDataBase_internal = DataBase
        ConnectionTimeOut_internal = ConnTimeOut
        FormatoDataInterno_internal = FormatoData

        ' Three outcomes lead past this block: an already trustworthy database gives OK directly,
        ' a declined prompt keeps Cancel from MsgBox, and an accepted prompt gives OK or Cancel
        ' depending on whether SetDatabaseTrustworthy succeeds.
        If Not Sp.IsDatabaseTrustworthy(NomeServer_internal, NomeDataBase_internal) Then

            RisultatoMsgBox = MsgBox(My.Resources.Il_database_ha_la_proprietà_Trustworthy_impostata_su_FALSE & ". " & My.Resources.Premi_OK_per_modificare_automaticamente_il_valore & ".", MsgBoxStyle.Question Or MsgBoxStyle.OkCancel, My.Resources.Attenzione)

            If RisultatoMsgBox = windows.Forms.DialogResult.OK Then

                ' A failed update turns the result into Cancel, so the form is skipped even though
                ' the user pressed OK.
                If Sp.SetDatabaseTrustworthy(NomeServer_internal, NomeDataBase_internal) Then
                    MsgBox(My.Resources.La_proprietà_Trustworthy_del_database_è_stata_impostata_su_TRUE & ". " & My.Resources.È_consigliabile_riavviare_LanleRix_Console_per_avere_pieno_accesso_alle_funzioni_del_database & ".", MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                    RisultatoMsgBox = windows.Forms.DialogResult.OK
                Else
                    RisultatoMsgBox = windows.Forms.DialogResult.Cancel
                End If

            End If

        Else
            RisultatoMsgBox = windows.Forms.DialogResult.OK
        End If

        ' Esegue il caricamento del form
        If RisultatoMsgBox = windows.Forms.DialogResult.OK Then

            VersioneCompletaDataBase_internal = Sp.VersioneCompletaDatabase(NomeServer_internal, NomeDataBase_internal)
            StringaErrore = StringaErroreConnessione
            NodoPadreCorrente_internal = NodoPadre
            ' Tag is read late-bound, so the node's Tag must expose a TipoNodo member or this line
            ' fails at run time.
            TipoNodo_internal = NodoPadreCorrente_internal.Tag.TipoNodo

            ' imposta il nodo password in base al tipo di nodo padre
            Select Case TipoNodo_internal
                ' For unknown and incompatible databases the combo box and apply button are
                ' disabled here, before Load runs; Load disables the button again but leaves the
                ' combo box untouched, so these two cases stay read-only.
                Case StoredProcedures.TipoNodoAlberoStruttura.NodoDatabase
                    PictureBoxServer.Visible = True
                Case StoredProcedures.TipoNodoAlberoStruttura.NodoDatabaseConVersioneIncompleta
                    PictureBoxServerWarning.Visible = True
                Case StoredProcedures.TipoNodoAlberoStruttura.NodoDatabaseSconosciuto
                    PictureBoxServerCritical.Visible = True
                    ComboBoxVersioneApplicazione.Enabled = False
                    ButtonImpostaVersione.Enabled = False
                Case StoredProcedures.TipoNodoAlberoStruttura.NodoDatabaseIncompatibile
                    PictureBoxServerVietato.Visible = True
                    ComboBoxVersioneApplicazione.Enabled = False
                    ButtonImpostaVersione.Enabled = False
            End Select

            ' carica le proprieta dei database
            LabelNomeServer2.Text = NomeServer_internal
            LabelNomeDataBase2.Text = NomeDataBase_internal
            TextBoxStringaErrore.Text = StringaErrore

            ' ShowDialog raises Load, which relies on the fields set above; it returns only after
            ' the form closes, so the value read next includes any change made in the dialog.
            Me.ShowDialog()

        End If

        ShowDialogConDati = SwModificaDemoImpostata_internal

    End Function

    Private Sub FormProprietàConnessione_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim PosizioneTabStop As Integer
        Dim DlgImmagini As New IconeHardware.Icone
        ' Built from the fields set by ShowDialogConDati, so Load depends on that method having
        ' run first.
        Dim Sp1 As New StoredProcedures.SP(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal)

        GlobalizzaControlli()

        ' Raised before any SelectedIndex assignment below and cleared only at the end of Load.
        SwFormInCaricamento_internal = True

        ' Image indices 0 to 3 of the large image list go to the normal, forbidden, warning and
        ' critical server boxes in that order; ShowDialogConDati has already made visible only the
        ' one matching the node type.
        PictureBoxServer.Image = DlgImmagini.ImageListImmaginiGrandi.Images(0)
        PictureBoxServerVietato.Image = DlgImmagini.ImageListImmaginiGrandi.Images(1)
        PictureBoxServerWarning.Image = DlgImmagini.ImageListImmaginiGrandi.Images(2)
        PictureBoxServerCritical.Image = DlgImmagini.ImageListImmaginiGrandi.Images(3)
        LabelConfigurazione.BackColor = System.Drawing.SystemColors.Control
        LabelNomeServer.BackColor = System.Drawing.SystemColors.Control
        LabelNomeDataBase.BackColor = System.Drawing.SystemColors.Control
        LabelVersione.BackColor = System.Drawing.SystemColors.Control

        ' Setta i relativi tab stop
        PosizioneTabStop = 0
        ' Tab order runs combo box, apply, licence, help, close, then the error text box, indices
        ' 0 to 5.
        ComboBoxVersioneApplicazione.TabIndex = PosizioneTabStop
        PosizioneTabStop = PosizioneTabStop + 1
        ButtonImpostaVersione.TabIndex = PosizioneTabStop
        PosizioneTabStop = PosizioneTabStop + 1
        ButtonDettaglioLicenza.TabIndex = PosizioneTabStop
        PosizioneTabStop = PosizioneTabStop + 1
        ButtonHelp.TabIndex = PosizioneTabStop
        PosizioneTabStop = PosizioneTabStop + 1
        ButtonChiudi.TabIndex = PosizioneTabStop
        PosizioneTabStop = PosizioneTabStop + 1
        TextBoxStringaErrore.TabIndex = PosizioneTabStop

        ' Preparazione combo box versione
        ComboBoxVersioneApplicazione.Items.Add("LanleRix Small Business")
        ComboBoxVersioneApplicazione.Items.Add("LanleRix Standard")
        ComboBoxVersioneApplicazione.Items.Add("LanleRix Enterprise")

        ' Vieta la modifica della versione del database se almeno 1 non lo consente
        ButtonImpostaVersione.Enabled = False

        ' Carica lo stato di attivazione demo della versione del database 
        If VersioneCompletaDataBase_internal < New Version(3, 0, 0, 1) Then
            StringaLicenza_internal = Sp1.LX002_StringaLicenza(NomeServer_internal, NomeDataBase_internal)
            NumeroOggettiAggiornabili_internal = Sp1.LX002_NumeroOggettiAggiornabili(NomeServer_internal, NomeDataBase_internal)
            Select Case Sp1.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer_internal, NomeDataBase_internal)
                Case StoredProcedures.ConfigurazioneLanleRix.SmallBusiness
                    ComboBoxVersioneApplicazione.SelectedIndex = 0
                Case StoredProcedures.ConfigurazioneLanleRix.Standard
                    ComboBoxVersioneApplicazione.SelectedIndex = 1
                Case StoredProcedures.ConfigurazioneLanleRix.Enterprise
                    ComboBoxVersioneApplicazione.SelectedIndex = 2
                Case Else
                    ComboBoxVersioneApplicazione.SelectedIndex = -1
            End Select
        ElseIf VersioneCompletaDataBase_internal <= New Version(3, 0, 0, 1) Then
            StringaLicenza_internal = Sp1.LX002_StringaLicenza(NomeServer_internal, NomeDataBase_internal)
            NumeroOggettiAggiornabili_internal = Sp1.LX002_NumeroOggettiAggiornabili(NomeServer_internal, NomeDataBase_internal)
            Select Case Sp1.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer_internal, NomeDataBase_internal)
                Case StoredProcedures.ConfigurazioneLanleRix.SmallBusiness
                    ComboBoxVersioneApplicazione.SelectedIndex = 0
                Case StoredProcedures.ConfigurazioneLanleRix.Standard
                    ComboBoxVersioneApplicazione.SelectedIndex = 1
                Case StoredProcedures.ConfigurazioneLanleRix.Enterprise
                    ComboBoxVersioneApplicazione.SelectedIndex = 2
                Case Else
                    ComboBoxVersioneApplicazione.SelectedIndex = -1
            End Select
        Else
            StringaLicenza_internal = Sp1.LX002_StringaLicenza(NomeServer_internal, NomeDataBase_internal)
            NumeroOggettiAggiornabili_internal = Sp1.LX002_NumeroOggettiAggiornabili(NomeServer_internal, NomeDataBase_internal)
            Select Case Sp1.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer_internal, NomeDataBase_internal)
                Case StoredProcedures.ConfigurazioneLanleRix.SmallBusiness
                    ComboBoxVersioneApplicazione.SelectedIndex = 0
                Case StoredProcedures.ConfigurazioneLanleRix.Standard
                    ComboBoxVersioneApplicazione.SelectedIndex = 1
                Case StoredProcedures.ConfigurazioneLanleRix.Enterprise
                    ComboBoxVersioneApplicazione.SelectedIndex = 2
                Case Else
                    ComboBoxVersioneApplicazione.SelectedIndex = -1
            End Select
        End If

        ' Build picks the label format: a negative Build is shown with its sign removed after "
        ' beta ". Example: Major 3, Minor 0, Build 0 and MinorRevision 15 show "3.0 (build 15)",
        ' while Build 1 shows "3.0 service pack 1 (build 15)". MinorRevision is the low 16 bits of
        ' Revision.
        Select Case VersioneCompletaDataBase_internal.Build
            Case Is < 0
                LabelVersione2.Text = VersioneCompletaDataBase_internal.Major
                LabelVersione2.Text &= "." & VersioneCompletaDataBase_internal.Minor
                LabelVersione2.Text &= " beta " & -VersioneCompletaDataBase_internal.Build
            Case 0
                LabelVersione2.Text = VersioneCompletaDataBase_internal.Major
                LabelVersione2.Text &= "." & VersioneCompletaDataBase_internal.Minor
                LabelVersione2.Text &= " (build " & VersioneCompletaDataBase_internal.MinorRevision & ")"
            Case Is > 0
                LabelVersione2.Text = VersioneCompletaDataBase_internal.Major
                LabelVersione2.Text &= "." & VersioneCompletaDataBase_internal.Minor
                LabelVersione2.Text &= " service pack " & VersioneCompletaDataBase_internal.Build
                LabelVersione2.Text &= " (build " & VersioneCompletaDataBase_internal.MinorRevision & ")"
        End Select

        ' Cleared last, so from here on any selection change enables the apply button.
        SwFormInCaricamento_internal = False

    End Sub

#End Region

#Region " Codice relativo a funzionalità rentador "

    ' Funzione utilizzabile per tradurre i controlli tradotti in altre lingue
    Public Sub GlobalizzaControlli()
        ' Called from Load before anything else, so every caption is taken from the resources for
        ' the current UI culture.
        Me.Text = My.Resources.Proprietà_connessione
        LabelConfigurazione.Text = My.Resources.Configurazione
        ButtonImpostaVersione.Text = My.Resources.Applica
        LabelNomeServer.Text = My.Resources.Nome_server
        LabelNomeDataBase.Text = My.Resources.Nome_database
        LabelVersione.Text = My.Resources.Versione_database
        ButtonDettaglioLicenza.Text = My.Resources.Visualizza_licenza
        ButtonChiudi.Text = My.Resources.Chiudi
    End Sub

    Private Sub ButtonHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        Dim Help As New StoredProcedures.Help35
        Dim MC As New ModuliComuni.ModuliComuni(30)

        ' HelpNavigator.Topic is passed in its string form together with the help file and topic
        ' supplied by Help35.
        MC.ShowHelp(Me, Help.HelpFile, CStr(HelpNavigator.Topic), Help.TPConsoleConnessioni)

    End Sub

    Private Sub ComboBoxVersioneApplicazione_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxVersioneApplicazione.SelectedIndexChanged

        ' During Load the flag suppresses this, so only user selections enable applying.
        If Not (SwFormInCaricamento_internal) Then
            ButtonImpostaVersione.Enabled = True
        End If

    End Sub


    Private Sub ButtonImpostaVersione_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonImpostaVersione.Click

        Dim Sp1 As New StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)


        ' Esegue l'operazione richiesta di attivazione/disattivazione della modalità dimostrativa
        Select Case ComboBoxVersioneApplicazione.SelectedIndex
            ' Combo index 0, 1 and 2 maps to SmallBusiness, Standard and Enterprise; -1 or any
            ' other index only shows an invalid-selection message and sends nothing.
            Case 0
                Sp1.LX008_ImpostaEmulazioneDemo(NomeServer_internal, NomeDataBase_internal, StoredProcedures.ConfigurazioneLanleRix.SmallBusiness)
                SwModificaDemoImpostata_internal = True
            Case 1
                Sp1.LX008_ImpostaEmulazioneDemo(NomeServer_internal, NomeDataBase_internal, StoredProcedures.ConfigurazioneLanleRix.Standard)
                SwModificaDemoImpostata_internal = True
            Case 2
                Sp1.LX008_ImpostaEmulazioneDemo(NomeServer_internal, NomeDataBase_internal, StoredProcedures.ConfigurazioneLanleRix.Enterprise)
                SwModificaDemoImpostata_internal = True
            Case Else
                MsgBox(My.Resources.La_selezione_non_è_valida, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End Select

        ' Ripristina la versione demo del database
        If SwModificaDemoImpostata_internal Then
            ' The flag is set before ErroreProcedura is checked, so ShowDialogConDati returns True
            ' once any configuration was sent, whatever the outcome. On success the apply button
            ' is disabled until the selection changes again. On error it stays enabled so the user
            ' can retry.
            If Not Sp1.ErroreProcedura Then
                MsgBox(My.Resources.Versione_demo_modificata_correttamente, MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                ButtonImpostaVersione.Enabled = False
            Else
                MsgBox(Sp1.DescrizioneErrore, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            End If
        End If

    End Sub


    Private Sub ButtonDettaglioLicenza_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDettaglioLicenza.Click

        Dim MyDialog As New FormProprietàConnessioneLicenza

        ' The date format received by ShowDialogConDati is handed on unchanged to the licence
        ' dialog.
        MyDialog.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, FormatoDataInterno_internal)

    End Sub

    Private Sub ButtonChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonChiudi.Click

    End Sub

#End Region

End Class
