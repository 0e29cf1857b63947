' Connects the connector-properties control to the update service over .NET Remoting TCP, checks
' that the service answers, and fills the form's settings controls from what the service returns.
' TestaConnessioneConsole keeps one shared proxy in OggettoRemoto and probes it with a trivial
' call. On the first successful contact after that proxy is created, it reads the update, logging
' and advanced settings, then calls CaricaOrganizzazioni to fill the organization combo from SQL
' Server and reconcile the organization limit. The button handler works in the opposite direction:
' it copies the form state back into the same shared variables and sends them to the service to
' start a full update. Both directions choose between an older and a newer remote method by
' comparing the connector version with 3.0.7.
Imports LanleRix.Registry
Imports LanleRix.ModuliComuni
Imports LanleRixCon.MetodiRemoti
Imports DormeNix.RemoteMethods
Imports DormeNix.Metadata
Imports LanleRixCon.MetodiRemoti.CostantiAggiornamento
Imports LanleRix.StoredProcedures
Imports System.ServiceProcess
Imports LanleRix.ModuliStampa
Imports LanleRix.IconeHardware
Imports LanleRix.ImageControls
Imports System.Data.SqlClient
Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Channels
Imports System.Runtime.Remoting.Channels.Tcp


Partial Public Class ProprietàConnettoreLanleRixCon
    Inherits System.Windows.Forms.UserControl

#Region "Dichiarazioni"
#Region "Variabili Private"

    'Gestione Aggiornamento


#End Region

#Region "Variabili Friend"

#End Region
#End Region

#Region "Funzioni"
    ''' <summary>
    ''' Returns True only when the remote Somma(1,1) call answers 2. Any failure leaves the result
    ''' False and clears OggettoRemoto, so the next call builds a fresh proxy. It also retunes
    ''' TimerTestConsole: 10 seconds after a failed probe and 1 second after a successful one.
    ''' </summary>
    Function TestaConnessioneConsole() As Boolean
        Dim Risposta As Integer
        Dim Ora As DateTime
        Dim Ritorno As Boolean
        Dim MessaggioErrore As String
        Dim ConnectionString As String
        Dim PrimoCollegamento As Boolean


        MessaggioErrore = ""
        Application.DoEvents()

        PrimoCollegamento = False
        If OggettoRemoto Is Nothing Then
            OggettoRemoto = New Metodi
            ' Marks that settings must be loaded into the form once this proxy answers. Because a
            ' failed probe clears OggettoRemoto, a later reconnection reloads them and overwrites
            ' whatever the form currently shows.
            PrimoCollegamento = True
            ConnectionString = "tcp://" & NomeServerConnettore & ":" & PortaTCP & "/Metodi"
            Try
                OggettoRemoto = DirectCast(Activator.GetObject(OggettoRemoto.GetType, ConnectionString), Metodi)

            Catch ex As Exception
                OggettoRemoto = Nothing
                MessaggioErrore = ex.Message

            End Try
        End If
        Application.DoEvents()
        ' Only proxy-creation errors reach this message; a probe that throws below just makes the
        ' function return False without a message box.
        If OggettoRemoto Is Nothing Then
            Ritorno = False
            MsgBox(My.Resources.Impossibile_effettuare_il_collegamento_al_servizio_Il_sistema_ha_risposto_con_il_messaggio & ": " & MessaggioErrore & ".", MsgBoxStyle.Critical, My.Resources.Attenzione)
        Else
            ' Creating the proxy does not touch the network, so this call is the real reachability
            ' test. If it throws, Risposta keeps its default 0 and the success branch below is
            ' skipped.
            Try
                Risposta = OggettoRemoto.Somma(1, 1)

            Catch ex As Exception
                OggettoRemoto = Nothing
                MessaggioErrore = ex.Message
                Ritorno = False
                TimerTestConsole.Interval = 10000
            End Try

            If Risposta = 2 Then
                TimerTestConsole.Interval = 1000
                Ritorno = True
                VersioneConnettore = OggettoRemoto.LeggiVersioneTalleEldedexDaRegistry()
                If VersioneConnettore.Major <> 0 Then
                    If VersioneConnettore.Revision <= 0 Then
                        LabelVersioneConnettore.Text = My.Resources.LanleRix_Connector & " " & VersioneConnettore.Major & "." & VersioneConnettore.Minor & "." & VersioneConnettore.Build
                    Else
                        LabelVersioneConnettore.Text = My.Resources.LanleRix_Connector & " " & VersioneConnettore.Major & "." & VersioneConnettore.Minor & "." & VersioneConnettore.Build + 1 & " Beta " & VersioneConnettore.Revision
                    End If
                Else
                    LabelVersioneConnettore.Text = My.Resources.NON_DISPONIBILE
                End If


                If PrimoCollegamento Then

                    ' Connectors up to 3.0.7 have no flag for system components, so the older read
                    ' is used and the checkbox is cleared and locked. Version(3, 0, 7) has an
                    ' undefined revision, so a four-part 3.0.7.x read from the service compares
                    ' greater and takes the newer branch.
                    If OggettoRemoto.LeggiVersioneTalleEldedexDaRegistry() <= New Version(3, 0, 7) Then
                        OggettoRemoto.LeggiTipoAggiornamento(TipoAggiornamento, SIDOrganizzazioneLimite, SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite, SwGeneraScriptPerFloppy, SwUploadFileDatiXML)
                        CheckBoxCaricaAncheSystemComponent.Checked = False
                        CheckBoxCaricaAncheSystemComponent.Enabled = False
                    Else
                        OggettoRemoto.LeggiTipoAggiornamento308(TipoAggiornamento, SIDOrganizzazioneLimite, SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite, SwGeneraScriptPerFloppy, SwUploadFileDatiXML, SwCaricaAncheApplicazioniDiSistema)
                        CheckBoxCaricaAncheSystemComponent.Checked = SwCaricaAncheApplicazioniDiSistema
                        CheckBoxCaricaAncheSystemComponent.Enabled = True
                    End If

                    OggettoRemoto.LeggiTipoLogging(TipoLogging, GiorniCancellazioneLog)
                    OggettoRemoto.LeggiPercorsoKiXtart(PercorsoKiXtart)
                    ' When the advanced information cannot be read, the connection timeout falls
                    ' back to CONNECTION_TIME_OUT_MINIMO instead of keeping its previous value.
                    If OggettoRemoto.LeggiInformazioniAvanzate(ConnectionTimeOutConnettore) = LanleRixCon.MetodiRemoti.ReturnGestioneInformazioniAvanzate.LETTURA_INFORMAZIONI_ESEGUITA Then
                    Else
                        ConnectionTimeOutConnettore = CONNECTION_TIME_OUT_MINIMO
                    End If

                    ' From database version 3.5.0 onward, the update type is forced to NetBIOS and
                    ' both radio buttons are locked, so the update button then sends NetBIOS.
                    ' Below that version, the radio buttons only reflect the choice stored by the
                    ' service.
                    If VersioneDataBase < New Version(3, 5, 0) Then
                        Select Case TipoAggiornamento
                            Case LanleRixCon.MetodiRemoti.TipoAggiornamento.AGGIORNA_NET_BIOS
                                Me.RadioButtonAggiornaNetBIOS.Checked = True
                            Case LanleRixCon.MetodiRemoti.TipoAggiornamento.AGGIORNA_MAC_ADDRESS
                                Me.RadioButtonAggiornaMAC.Checked = True
                        End Select
                    Else
                        TipoAggiornamento = LanleRixCon.MetodiRemoti.TipoAggiornamento.AGGIORNA_NET_BIOS
                        Me.RadioButtonAggiornaNetBIOS.Checked = True
                        Me.RadioButtonAggiornaNetBIOS.Enabled = False
                        Me.RadioButtonAggiornaMAC.Enabled = False
                    End If
                    ' The logging level picks the radio button (critical, critical plus warning,
                    ' or those plus info), while the suffix picks the checkboxes. SQL ticks both
                    ' boxes, SYSTEM ticks only the application log, and SQL_SYSTEM ticks only SQL
                    ' Server. An unlisted value leaves all these controls as they were.
                    Select Case TipoLogging
                        Case LanleRixCon.MetodiRemoti.TipoLogging.TIPO_CRITICAL_SQL
                            RadioButtonTipoLogCritici.Checked = True
                            CheckBoxRegistraSQLServer.Checked = True
                            CheckBoxRegistraApplicationLog.Checked = True
                        Case LanleRixCon.MetodiRemoti.TipoLogging.TIPO_CRITICAL_SYSTEM
                            RadioButtonTipoLogCritici.Checked = True
                            CheckBoxRegistraSQLServer.Checked = False
                            CheckBoxRegistraApplicationLog.Checked = True
                        Case LanleRixCon.MetodiRemoti.TipoLogging.TIPO_CRITICAL_SQL_SYSTEM
                            RadioButtonTipoLogCritici.Checked = True
                            CheckBoxRegistraSQLServer.Checked = True
                            CheckBoxRegistraApplicationLog.Checked = False
                        Case LanleRixCon.MetodiRemoti.TipoLogging.TIPO_WARNING_CRITICAL_SQL
                            RadioButtonTipoLogCriticiWarning.Checked = True
                            CheckBoxRegistraSQLServer.Checked = True
                            CheckBoxRegistraApplicationLog.Checked = True
                        Case LanleRixCon.MetodiRemoti.TipoLogging.TIPO_WARNING_CRITICAL_SYSTEM
                            RadioButtonTipoLogCriticiWarning.Checked = True
                            CheckBoxRegistraSQLServer.Checked = False
                            CheckBoxRegistraApplicationLog.Checked = True
                        Case LanleRixCon.MetodiRemoti.TipoLogging.TIPO_WARNING_CRITICAL_SQL_SYSTEM
                            RadioButtonTipoLogCriticiWarning.Checked = True
                            CheckBoxRegistraSQLServer.Checked = True
                            CheckBoxRegistraApplicationLog.Checked = False
                        Case LanleRixCon.MetodiRemoti.TipoLogging.TIPO_INFO_WARNING_CRITICAL_SQL
                            RadioButtonTipoLogCriticiWarningInfo.Checked = True
                            CheckBoxRegistraSQLServer.Checked = True
                            CheckBoxRegistraApplicationLog.Checked = True
                        Case LanleRixCon.MetodiRemoti.TipoLogging.TIPO_INFO_WARNING_CRITICAL_SYSTEM
                            RadioButtonTipoLogCriticiWarningInfo.Checked = True
                            CheckBoxRegistraSQLServer.Checked = False
                            CheckBoxRegistraApplicationLog.Checked = True
                        Case LanleRixCon.MetodiRemoti.TipoLogging.TIPO_INFO_WARNING_CRITICAL_SQL_SYSTEM
                            RadioButtonTipoLogCriticiWarningInfo.Checked = True
                            CheckBoxRegistraSQLServer.Checked = True
                            CheckBoxRegistraApplicationLog.Checked = False
                    End Select
                    TextBoxPercorsoKixtart.Text = PercorsoKiXtart
                    CheckBoxCaricaAncheSystemComponent.Checked = SwCaricaAncheApplicazioniDiSistema
                    CheckBoxGeneraScriptPerFloppy.Checked = SwGeneraScriptPerFloppy
                    CheckBoxUploadFileXML.Checked = SwUploadFileDatiXML

                    ' An empty domain limit leaves the checkbox as it was rather than clearing it.
                    If DominioWorkGroupLimite <> "" Then
                        CheckBoxLimitaContestoDominioWorkGroup.Checked = True
                    End If
                    TextBoxDominioWorkGroup.Text = DominioWorkGroupLimite

                    ' GUIDs are compared through their string form, and GUID_NULLO means no
                    ' organization limit is set.
                    If SIDOrganizzazioneLimite.ToString <> GUID_NULLO.ToString Then
                        CheckBoxLimitaContestoOrganizzazione.Checked = True
                    End If
                    ' This call must follow the read that fills SIDOrganizzazioneLimite and
                    ' precede the block below, because CaricaOrganizzazioni may reset that limit
                    ' and clear SwCreaMacchineNuoveInCarico. A False result means the stored
                    ' organization was not found, so SwCreaMacchineNuoveInCarico is switched off
                    ' as well.
                    If CaricaOrganizzazioni() = False Then
                        MsgBox(My.Resources.Il_connettore_è_configurato_per_restringere_la_ricerca_ad_una_specifica_organizzazione_che_non_è_stata_trovata, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        SwCreaMacchineNuoveInCarico = False

                    End If
                    ' With the flag off, the limit control is disabled and set to 0, matching the
                    ' 0 that the update button sends in that case.
                    If SwCreaMacchineNuoveInCarico = True Then
                        CheckBoxInserisciInCarico.Checked = True
                        UpDownLimitePostazioneCarico.Enabled = True
                        UpDownLimitePostazioneCarico.Value = LimiteMacchineNuoveInCarico
                    Else
                        CheckBoxInserisciInCarico.Checked = False
                        UpDownLimitePostazioneCarico.Enabled = False
                        UpDownLimitePostazioneCarico.Value = 0

                    End If

                End If
                ' Unlike the settings above, the last run time is refreshed on every successful
                ' probe. A value equal to DATA_DUMMY is shown as never, and a failed read is shown
                ' as not available.
                If OggettoRemoto.LeggiUltimaEsecuzioneProcesso(Ora) = ReturnGestionePianificazione.LETTURA_ULTIMA_ESECUZIONE_ESEGUITA Then
                    If Ora <> DATA_DUMMY Then
                        LabelUltimaEsecuzioneProcesso.Text = Format(Ora, FormatoDataOraLunga)
                    Else
                        LabelUltimaEsecuzioneProcesso.Text = My.Resources.Mai.ToUpper
                    End If

                Else
                    LabelUltimaEsecuzioneProcesso.Text = My.Resources.NON_DISPONIBILE
                End If

            End If
        End If

        Return Ritorno
    End Function
    ''' <summary>
    ''' Fills ImageComboOrganizzazioni from the Organizzazioni table and checks whether
    ''' SIDOrganizzazioneLimite is among the rows. It only does this work while the combo is empty;
    ''' once filled, later calls return True without querying again. It returns False only when a
    ''' non-null limit is set but no loaded row matches it, and in that case it resets the limit to
    ''' GUID_NULLO.
    ''' </summary>
    Function CaricaOrganizzazioni() As Boolean
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim DataReader As SqlDataReader
        Dim ErroreApertoConnessione As Boolean
        Dim ErroreSQLComando As Boolean
        Dim stringaconnessione As String
        Dim SIDOrganizzazione As Guid
        Dim DescrizioneOrganizzazione As String
        Dim SQLOrganizzazioni As String
        Dim ImageItem As ImageControlItem
        Dim Icone As New Icone
        Dim Contatore As Integer
        Dim Item As String
        ' SP is constructed with ConnectionTimeOut and builds the connection string from
        ' NomeServerSQL and NomeDataBase.
        Dim SP As New SP(ConnectionTimeOut)
        Dim Trovata As Boolean = False

        If ImageComboOrganizzazioni.Items.Count = 0 Then

            ImageComboOrganizzazioni.Enabled = True

            stringaconnessione = SP.StringaConnessione(NomeServerSQL, NomeDataBase)

            Connessione = New SqlConnection(stringaconnessione)
            ' The outer Try lets the Finally dispose the connection on every path, including when
            ' opening or querying fails.
            Try
            Try
                Connessione.Open()

            Catch ex As Exception
                ErroreApertoConnessione = True
                Item = ex.Message

            End Try

            If ErroreApertoConnessione = False Then

                ' Rows come back in description order and are added to an empty combo one by one,
                ' so each row's index in the combo equals Contatore.
                SQLOrganizzazioni = "Select SIDOrganizzazione, DescrizioneOrganizzazione"
                SQLOrganizzazioni += " from Organizzazioni"
                SQLOrganizzazioni += " order by DescrizioneOrganizzazione"

                Comando = New SqlCommand(SQLOrganizzazioni, Connessione)
                Try
                    DataReader = Comando.ExecuteReader()

                Catch ex As Exception
                    ErroreSQLComando = True
                    Item = ex.Message
                End Try

                If ErroreSQLComando = False Then
                    With DataReader
                        If .HasRows = True Then
                            Contatore = 0
                            While .Read
                                SIDOrganizzazione = .GetGuid(0)
                                DescrizioneOrganizzazione = Trim(.GetString(1))

                                ImageItem = New ImageControlItem
                                ImageItem.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_ORGANIZZAZIONE)
                                ImageItem.Text = DescrizioneOrganizzazione
                                ImageItem.Tag = SIDOrganizzazione
                                ImageComboOrganizzazioni.AddItem(ImageItem)
                                ' Matching uses the string form of the GUID. For example, if the
                                ' limit is the third row, Contatore is 2 when that row is added,
                                ' and index 2 is selected.
                                If SIDOrganizzazione.ToString = SIDOrganizzazioneLimite.ToString Then
                                    Trovata = True
                                    ImageComboOrganizzazioni.SelectedIndex = Contatore
                                End If
                                Contatore = Contatore + 1
                            End While
                        End If
                        .Close()
                    End With
                Else
                    ' If the query fails, the combo gets one access-denied placeholder tagged with
                    ' GUID_NULLO and is disabled, both related checkboxes are cleared, and Trovata
                    ' stays False.
                    ImageItem = New ImageControlItem
                    ImageItem.Image = Icone.ImageListDinamica.Images(Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_ORGANIZZAZIONE_VIETATA))
                    ImageItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageItem.Tag = GUID_NULLO


                    ImageComboOrganizzazioni.AddItem(ImageItem)
                    ImageComboOrganizzazioni.SelectedIndex = 0

                    ImageComboOrganizzazioni.Enabled = False
                    CheckBoxLimitaContestoOrganizzazione.Checked = False
                    CheckBoxInserisciInCarico.Checked = False
                End If
            Else
                ' The same placeholder is used when the connection itself cannot be opened.
                ImageItem = New ImageControlItem
                ImageItem.Image = Icone.ImageListDinamica.Images(Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_ORGANIZZAZIONE_VIETATA))
                ImageItem.Text = My.Resources.ACCESSO_NEGATO
                ImageItem.Tag = GUID_NULLO


                ImageComboOrganizzazioni.AddItem(ImageItem)
                ImageComboOrganizzazioni.SelectedIndex = 0

                ImageComboOrganizzazioni.Enabled = False
                CheckBoxLimitaContestoOrganizzazione.Checked = False
                CheckBoxInserisciInCarico.Checked = False

            End If
            Finally
                Connessione.Dispose()
            End Try
            ' A null limit counts as found, since no organization is required. The combo is
            ' disabled, its selection is cleared (so any placeholder selected above also ends up
            ' unselected) and SwCreaMacchineNuoveInCarico is turned off.
            If SIDOrganizzazioneLimite.ToString = GUID_NULLO.ToString Then
                Trovata = True
                ImageComboOrganizzazioni.Enabled = False
                CheckBoxLimitaContestoOrganizzazione.Checked = False
                ImageComboOrganizzazioni.SelectedIndex = -1
                SwCreaMacchineNuoveInCarico = False
                CheckBoxLimitaContestoOrganizzazione.Checked = False
                CheckBoxInserisciInCarico.Checked = False


            Else
                If Trovata Then
                    ImageComboOrganizzazioni.Enabled = True
                    CheckBoxLimitaContestoOrganizzazione.Checked = True

                Else
                    ' A limit is set but no row matched, which includes every loading failure. The
                    ' limit is cleared to GUID_NULLO so later updates are sent without it, and the
                    ' False result makes the caller warn the user.
                    ImageComboOrganizzazioni.Enabled = False
                    CheckBoxLimitaContestoOrganizzazione.Checked = False
                    ImageComboOrganizzazioni.SelectedIndex = -1
                    SwCreaMacchineNuoveInCarico = False
                    SIDOrganizzazioneLimite = GUID_NULLO
                    CheckBoxLimitaContestoOrganizzazione.Checked = False
                    CheckBoxInserisciInCarico.Checked = False
                End If
            End If
        Else
            ' The combo is already loaded, so the result counts as found without rechecking the
            ' limit against its items.
            Trovata = True
        End If

        Return Trovata
    End Function

#End Region

#Region "Eventi"
    ''' <summary>
    ''' Copies the form's settings into the shared variables and asks the service to start a full
    ''' update. Both buttons are disabled first, and DoEvents lets that state paint before the
    ''' remote call; this handler does not re-enable them. Nothing is sent unless SwConsoleOnLine is
    ''' set and a proxy exists.
    ''' </summary>
    Private Sub ButtonEseguiAggiornamentoCompleto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEseguiAggiornamentoCompleto.Click
        'Metto Pulsanti disabilitati

        ButtonEseguiAggiornamentoCompleto.Enabled = False
        ButtonPianificaAggiornamentoCompleto.Enabled = False
        Application.DoEvents()
        'Effettuo test di raggiungibilità della Console
        If SwConsoleOnLine = True Then
            Me.Cursor = Cursors.WaitCursor
            'Tutto Ok Procedo

            'Aggiornamento della configurazione automatica
            If OggettoRemoto IsNot Nothing Then
                ' The organization limit is taken from the Tag of the selected combo item, which
                ' holds the organization GUID. Without the checkbox, the limit, the creation flag
                ' and the machine limit are all reset, so a nonzero machine limit is sent only
                ' when both checkboxes are ticked.
                If CheckBoxLimitaContestoOrganizzazione.Checked Then
                    SIDOrganizzazioneLimite = ImageComboOrganizzazioni.SelectedItem.Tag
                    SwCreaMacchineNuoveInCarico = CheckBoxInserisciInCarico.Checked
                    If SwCreaMacchineNuoveInCarico = True Then
                        LimiteMacchineNuoveInCarico = Convert.ToInt32(UpDownLimitePostazioneCarico.Value)
                    Else
                        LimiteMacchineNuoveInCarico = 0
                    End If
                Else
                    SIDOrganizzazioneLimite = GUID_NULLO
                    SwCreaMacchineNuoveInCarico = False
                    LimiteMacchineNuoveInCarico = 0
                End If

                ' The domain or workgroup text is trimmed. An unticked checkbox sends an empty
                ' string, which the read path treats as no limit.
                If CheckBoxLimitaContestoDominioWorkGroup.Checked Then
                    DominioWorkGroupLimite = Trim(TextBoxDominioWorkGroup.Text)

                Else
                    DominioWorkGroupLimite = ""

                End If


                ' This uses the same 3.0.7 split as TestaConnessioneConsole: older connectors get
                ' the call without the system-components flag, and only newer ones have the
                ' checkbox copied into SwCaricaAncheApplicazioniDiSistema. TipoAggiornamento and
                ' SwUploadFileDatiXML are sent with their current values; this handler does not
                ' read them from the form.
                If OggettoRemoto.LeggiVersioneTalleEldedexDaRegistry() <= New Version(3, 0, 7) Then
                    OggettoRemoto.EseguiAggiornamentoOneWay(TipoAggiornamento, SIDOrganizzazioneLimite, SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite, SwUploadFileDatiXML, DATA_DUMMY)
                Else
                    SwCaricaAncheApplicazioniDiSistema = CheckBoxCaricaAncheSystemComponent.Checked
                    OggettoRemoto.EseguiAggiornamentoOneWay308(TipoAggiornamento, SIDOrganizzazioneLimite, SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite, SwUploadFileDatiXML, SwCaricaAncheApplicazioniDiSistema, DATA_DUMMY)
                End If


            Else
                MsgBox(My.Resources.Problemi_di_comunicazione_con_il_servizio_di_aggiornamento_Il_comando_di_esecuzione_del_servizio_non_è_stato_inviato, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            ' The wait cursor is restored whether or not a command was sent.
            Me.Cursor = Cursors.Default

        Else
            MsgBox(My.Resources.La_console_del_servizio_non_è_raggiungibile_Controllare_le_impostazioni_della_porta_ed_eventualmente_riavviare_il_servizio, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

    End Sub

#End Region

End Class
