''' <summary>
''' A modal dialog that gathers the settings for a batch of new hardware objects at one location in
''' a tree and passes them on to FormCreaOggettoHardwareMultiploLog250. ShowDialogConDati sets up
''' connection and date-format state once per instance, reads the location identifiers from the
''' selected node's Tag, loads the embedded editor control OggettoCreaHardwareMultiplo250 with them,
''' and then shows this form. On OK, the values entered in that control are copied into private
''' fields and handed, with the requested object count and the caller's progress bar, to the log
''' dialog, after which this form closes. The Help button reuses the timeout stored at
''' initialization.
''' </summary>
Public Class FormCreaOggettoHardwareMultiplo250

    Private CONTRATTO_SENZA_SCADENZA As String = "I"
    Private CONTRATTO_A_SCADENZA As String = "S"
    Private CONTRATTO_A_CONSUMO As String = "C"

    Private NodoPadre As TreeNode
    Private FinestraInCaricamento As Boolean

    ''' <summary>
    ''' Guard so that InizializzaControllo runs only on the first ShowDialogConDati call for this
    ''' instance; later calls keep the first server, database and timeout in the stored fields, even
    ''' when different ones are passed.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False

    Private FormatoDataOraLunga_internal As String
    Private FormatoDataLunga_internal As String
    Private FormatoDataOraBreve_internal As String
    Private FormatoDataBreve_internal As String

    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Int16

    Private VersioneDataBase_internal As Version

    Private ConfigurazioneLanleRix_internal As New LanleRix.StoredProcedures.ConfigurazioneLanleRix

    Private ChiaviRegistro_internal As LanleRix.Registry.ChiaviRegistro
    Private LogiXSP_internal As LanleRix.StoredProcedures.SP

    Private ConnessioneSQL As SqlClient.SqlConnection
    Private ComandoSQL As SqlClient.SqlCommand
    Private TabellaSQL As SqlClient.SqlDataReader = Nothing

    Private ErroreConnessioneSQL As Boolean
    Private ErroreComandoSQL As Boolean
    Private ErroreTabellaSQL As Boolean
    Private DescrizioneErroreSQL As String

    Private StringaSQL As String

    ''' <summary>
    ''' Location identifiers copied from the selected node's Tag; the same values feed both the
    ''' editor control and the log dialog.
    ''' </summary>
    Private SIDOrganizzazione As Guid
    Private SIDArea As Guid
    Private SIDSito As Guid
    Private SIDBuilding As Guid
    Private SIDPiano As Guid
    Private SIDRoom As Guid
    Private SIDPostazione As Guid
    Private SIDHardware As Guid

    Private DescrizioneHardware As String
    Private NomeNetBIOS As String
    Private AttivaAggiornamentoAutomatico As Boolean = False
    Private DataUltimoAggiornamentoAutomatico As Date

    Private SIDTipoHardware As Guid
    Private DescrizioneTipoHardware As String
    Private TipoIcona As Byte

    Private SIDProduttoreHardware As Guid
    Private DescrizioneProduttore As String
    Private SIDModelloHardware As Guid
    Private DescrizioneModello As String

    Private DominioWorkgroup As String
    Private NomeSistemaOperativo As String
    Private VersioneSistemaOperativo As String
    Private ServicePackSistemaOperativo As String
    Private LinguaSistemaOperativo As String

    Private VersioneBIOS As String
    Private DataBIOS As Date
    Private PasswordBIOS As String

    Private IndirizzoMAC As String
    Private IndirizzoIP As String

    Private RAM As Long
    Private NumeroCPU As Byte
    Private TipoCPU As String
    Private VelocitàCPU As Integer

    Private DataUltimaLogin As Date
    Private LoginUtente As String
    Private NomeUtente As String

    Private NumeroBolla As String
    ''' <summary>
    ''' Kept as text and converted with CDate only when OK is pressed, so an empty or unparsable
    ''' value makes CDate throw InvalidCastException at that point.
    ''' </summary>
    Private DataBolla As String
    Private Matricola As String
    Private SerialNumber As String
    Private DurataGaranziaMesi As Byte
    Private DataDecorrenzaGaranzia As Date

    Private AttivaAssistenzaHardware As Boolean = True
    Private DataModifica As Date
    Private DescrizioneOperatoreModifica As String

    Private SIDFornitore As Guid
    Private DescrizioneFornitore As String

    Private SIDCentroCosto As Guid
    Private DescrizioneCentroCosto As String
    Private SIDCentroSubCosto As Guid
    Private DescrizioneCentroSubCosto As String
    Private SIDCentroSubSubCosto As Guid
    Private DescrizioneCentroSubSubCosto As String

    Private SIDGruppoSupporto As Guid
    Private DescrizioneGruppoSupporto As String

    Private Note As String

    Private SIDContratto As Guid
    Private DescrizioneContratto As String
    Private TipoContratto As Byte
    Private DataScadenzaContratto As Date
    Private NumeroTicketMax As Long
    Private NumeroTicketUsati As Long
    Private SIDPriorità As Guid
    Private DescrizionePriorità As String
    Private MinutiResponse As Integer
    Private MinutiFix As Integer
    Private SIDCopertura As Guid
    Private DescrizioneCopertura As String

    'DialogResult di ritorno
    Private ValoreRitorno As DialogResult = Windows.Forms.DialogResult.Cancel
    ''' <summary>
    ''' Decides what ButtonAnnulla_Click records: OK when True, Cancel otherwise.
    ''' </summary>
    Private SwPremutoApplicaAlmenoUnaVolta As Boolean = False

    ''' <summary>
    ''' Progress bar supplied by the caller and forwarded unchanged to the log dialog.
    ''' </summary>
    Private ProgressBarCaricamentoDati As ProgressBar

    ''' <summary>
    ''' Node whose Tag is read late-bound, so a Tag of Nothing or one lacking the expected SID
    ''' members fails at run time when ShowDialogConDati reads it.
    ''' </summary>
    Private NodoSelezionato As TreeNode

    ''' <summary>
    ''' Stores the connection parameters, creates the registry and stored-procedure helpers, asks
    ''' the database for its version and loads the four default date formats. It is public, but
    ''' calling it directly does not set the guard flag, so ShowDialogConDati would still run it
    ''' again on its first call.
    ''' </summary>
    Public Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16)
        ChiaviRegistro_internal = New LanleRix.Registry.ChiaviRegistro
        LogiXSP_internal = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)

        NomeServer_internal = NomeServer
        NomeDataBase_internal = NomeDatabase
        ConnectionTimeOut_internal = ConnectionTimeOut

        ' Needs the helper and the stored server and database from the lines above; any failure
        ' here propagates to the caller.
        VersioneDataBase_internal = LogiXSP_internal.VersioneRidottaDatabase(NomeServer_internal, NomeDataBase_internal)

        FormatoDataOraLunga_internal = ChiaviRegistro_internal.Default_FormatoDataOraLunga
        FormatoDataLunga_internal = ChiaviRegistro_internal.Default_FormatoDataLunga
        FormatoDataOraBreve_internal = ChiaviRegistro_internal.Default_FormatoDataOraBreve
        FormatoDataBreve_internal = ChiaviRegistro_internal.Default_FormatoDataBreve
    End Sub

    ''' <summary>
    ''' Order matters: initialize, read the node, load the editor control, then show. ShowDialog
    ''' blocks until the form closes, so the caller resumes only after OK or closing. Nodo must not
    ''' be Nothing.
    ''' </summary>
    Public Sub ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Int16, ByVal Nodo As System.Windows.Forms.TreeNode, ByRef ProgressBarCaricamento As ProgressBar)
        ' The flag is set before the call, so if InizializzaControllo throws, later calls will not
        ' retry it.
        If SwControlloInizializzato_internal = False Then
            SwControlloInizializzato_internal = True
            InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)
        End If

        NodoSelezionato = Nodo
        SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
        SIDArea = NodoSelezionato.Tag.SIDArea
        SIDSito = NodoSelezionato.Tag.SIDSito
        SIDBuilding = NodoSelezionato.Tag.SIDBuilding
        SIDPiano = NodoSelezionato.Tag.SIDPiano
        SIDRoom = NodoSelezionato.Tag.SIDRoom
        SIDPostazione = NodoSelezionato.Tag.SIDPostazione

        ProgressBarCaricamentoDati = ProgressBarCaricamento

        ' Receives this call's parameters rather than the stored ones, so the editor loads from
        ' the server given now even when the stored fields still hold those of an earlier call.
        OggettoCreaHardwareMultiplo250.CaricaDati(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione)

        Me.ShowDialog()
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        ' Created before the values are copied; it is shown only after every field below has been
        ' filled.
        Dim FodialogCreaHardwareMultiploLog250 As New FormCreaOggettoHardwareMultiploLog250

        'Assegna i valori alle variabili

        'Rentador

        DescrizioneHardware = OggettoCreaHardwareMultiplo250.DescrizioneHardware
        ' Each assignment snapshots the editor control's current value; the fields are then passed
        ' positionally, so their order in the call below must match the log dialog's parameter
        ' list.
        NomeNetBIOS = OggettoCreaHardwareMultiplo250.NomeNetBIOS
        AttivaAggiornamentoAutomatico = OggettoCreaHardwareMultiplo250.AttivaAggiornamentoAutomatico


        DominioWorkgroup = OggettoCreaHardwareMultiplo250.DominioWorkGroup
        NomeSistemaOperativo = OggettoCreaHardwareMultiplo250.NomeSistemaOperativo
        VersioneSistemaOperativo = OggettoCreaHardwareMultiplo250.VersioneSistemaOperativo
        ServicePackSistemaOperativo = OggettoCreaHardwareMultiplo250.ServicePackSistemaOperativo
        LinguaSistemaOperativo = OggettoCreaHardwareMultiplo250.LinguaSistemaOperativo

        VersioneBIOS = OggettoCreaHardwareMultiplo250.VersioneBIOS
        DataBIOS = OggettoCreaHardwareMultiplo250.DataBIOS
        PasswordBIOS = OggettoCreaHardwareMultiplo250.PasswordBIOS

        IndirizzoMAC = OggettoCreaHardwareMultiplo250.IndirizzoMAC
        IndirizzoIP = OggettoCreaHardwareMultiplo250.IndirizzoIP

        RAM = OggettoCreaHardwareMultiplo250.RAM
        NumeroCPU = OggettoCreaHardwareMultiplo250.NumeroCPU
        TipoCPU = OggettoCreaHardwareMultiplo250.TipoCPU
        VelocitàCPU = OggettoCreaHardwareMultiplo250.VelocitàCPU


        'TAB Garanzia/Assistenza

        NumeroBolla = OggettoCreaHardwareMultiplo250.NumeroBolla
        DataBolla = OggettoCreaHardwareMultiplo250.DataBolla
        Matricola = OggettoCreaHardwareMultiplo250.Matricola
        SerialNumber = OggettoCreaHardwareMultiplo250.SerialNumber
        DurataGaranziaMesi = OggettoCreaHardwareMultiplo250.DurataGaranziaMesi
        DataDecorrenzaGaranzia = OggettoCreaHardwareMultiplo250.DataDecorrenzaGaranzia
        AttivaAssistenzaHardware = OggettoCreaHardwareMultiplo250.AttivaAssistenzaHardware


        SIDFornitore = OggettoCreaHardwareMultiplo250.SIDFornitore
        SIDGruppoSupporto = OggettoCreaHardwareMultiplo250.SIDGruppoSupporto

        'TAB Classificazione

        SIDTipoHardware = OggettoCreaHardwareMultiplo250.SIDTipoHardware
        SIDProduttoreHardware = OggettoCreaHardwareMultiplo250.SIDProduttoreHardware
        SIDModelloHardware = OggettoCreaHardwareMultiplo250.SIDModelloHardware


        'TAB contabilità
        SIDCentroCosto = OggettoCreaHardwareMultiplo250.SIDCentroCosto
        SIDCentroSubCosto = OggettoCreaHardwareMultiplo250.SIDCentroSubCosto
        SIDCentroSubSubCosto = OggettoCreaHardwareMultiplo250.SIDCentroSubSubCosto

        'TAB Contratto
        SIDContratto = OggettoCreaHardwareMultiplo250.SIDContratto
        SIDPriorità = OggettoCreaHardwareMultiplo250.SIDPriorità
        SIDCopertura = OggettoCreaHardwareMultiplo250.SIDCopertura


        Note = OggettoCreaHardwareMultiplo250.Note

        ' The count comes from the up-down Value, a Decimal, via CShort: values outside the Int16
        ' range throw OverflowException and halves round to even, so 2.5 becomes 2 and 3.5 becomes
        ' 4.
        FodialogCreaHardwareMultiploLog250.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                                                             CShort(OggettoCreaHardwareMultiplo250.UpDownNumeroOggettiDaCreare.Value), _
                                                             SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, SIDTipoHardware, _
                                                             SIDProduttoreHardware, SIDModelloHardware, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto, _
                                                             SIDContratto, SIDPriorità, SIDCopertura, SIDGruppoSupporto, SIDFornitore, NumeroBolla, CDate(DataBolla), _
                                                             DataDecorrenzaGaranzia, DurataGaranziaMesi, DescrizioneHardware, AttivaAssistenzaHardware, AttivaAggiornamentoAutomatico, _
                                                             NomeNetBIOS, LoginUtente, NomeUtente, DominioWorkgroup, NomeSistemaOperativo, VersioneSistemaOperativo, _
                                                             ServicePackSistemaOperativo, LinguaSistemaOperativo, RAM, TipoCPU, NumeroCPU, VelocitàCPU, IndirizzoMAC, _
                                                             IndirizzoIP, SerialNumber, VersioneBIOS, DataBIOS, PasswordBIOS, Matricola, Note, ProgressBarCaricamentoDati)

        ' Runs only after the log dialog call returns.
        Me.Close()

    End Sub

    ''' <summary>
    ''' Applies the localized texts first, then numbers the tab stops in sequence: Help 0, OK 1,
    ''' Annulla 2.
    ''' </summary>
    Private Sub FormProprietàHardware_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()

        'Definisce l'ordine della tabulazione.
        Dim IndiceTabulazione As Integer = 0

        Me.ButtonHelp.TabIndex = IndiceTabulazione
        IndiceTabulazione += 1

        Me.ButtonOK.TabIndex = IndiceTabulazione
        IndiceTabulazione += 1

        Me.ButtonAnnulla.TabIndex = IndiceTabulazione

    End Sub

    ''' <summary>
    ''' Sets the window title and button captions from the resource strings; the Help caption is not
    ''' touched here.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Creazione_nuovi_oggetti_hardware
        Me.ButtonOK.Text = My.Resources.Crea_oggetti
        Me.ButtonAnnulla.Text = My.Resources.Annulla

    End Sub

    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        ' The help file and topic both come from Help35; the timeout is the one stored at
        ' initialization, so help before the first ShowDialogConDati gets a zero timeout.
        Dim Help As New LanleRix.StoredProcedures.Help35
        Dim VisualizzaHelp As New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)
        ' CStr on the HelpNavigator enum yields its numeric value as text, not the member name.
        VisualizzaHelp.ShowHelp(Me, Help.HelpFile, CStr(HelpNavigator.Topic), Help.TPAssetSchedeHardwareCreazione)
    End Sub

    ''' <summary>
    ''' Only records a result in ValoreRitorno; nothing in this handler closes the form or hands the
    ''' value back to the caller.
    ''' </summary>
    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click

        ' OK is recorded only if the flag was set, so cancelling after an earlier successful apply
        ' still reports success.
        If SwPremutoApplicaAlmenoUnaVolta = True Then
            'HO CLICCATO ALMENO UNA VOLTA IL TASTO OK, 
            ValoreRitorno = System.Windows.Forms.DialogResult.OK
        Else
            'NON HO PREMUTO MAI OK
            ValoreRitorno = System.Windows.Forms.DialogResult.Cancel

        End If

    End Sub
End Class
