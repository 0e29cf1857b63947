' Collects the settings for a batch of new hardware objects through an embedded creation control
' and passes them, with a requested count, to a separate log form. ShowDialogConDati is the entry
' point: it sets up connection data once, reads the location identifiers from the chosen tree
' node, has the embedded control load its lists, and then shows this form modally. When OK is
' pressed, the control's current values are copied into this form's fields and forwarded to the
' log form together with the progress bar received at entry. The form is then closed.
Imports System.Data.SqlClient

Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports LanleRix.ModuliComuni

Imports DormeNix.RemoteMethods

Public Class FormCreaHardwareMultiplo300

    'costanti
    Private CONTRATTO_SENZA_SCADENZA As String = "I"
    Private CONTRATTO_A_SCADENZA As String = "S"
    Private CONTRATTO_A_CONSUMO As String = "C"
    Private DATA_DUMMY As Date = #1/1/1800#
    'variabili private
    Private NodoPadre As TreeNode
    Private FinestraInCaricamento As Boolean

    Private SwControlloInizializzato_internal As Boolean = False
    Private FormatoDataOraLunga_internal As String
    Private FormatoDataLunga_internal As String
    Private FormatoDataOraBreve_internal As String
    Private FormatoDataBreve_internal As String

    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Short
    Private VersioneDataBase_internal As Version
    Private ConfigurazioneLanleRix_internal As New ConfigurazioneLanleRix
    Private ChiaviRegistro_internal As ChiaviRegistro
    Private LogiXSP_internal As SP

    Private ConnessioneSQL As SqlConnection
    Private ComandoSQL As SqlCommand
    Private TabellaSQL As SqlDataReader
    Private ErroreConnessioneSQL As Boolean
    Private ErroreComandoSQL As Boolean
    Private ErroreTabellaSQL As Boolean
    Private DescrizioneErroreSQL As String
    Private StringaSQL As String

    ''' <summary>
    ''' Location path of the selected tree node, from organization down to workstation. It is filled
    ''' in ShowDialogConDati and reused unchanged both for loading the control and for the creation
    ''' call.
    ''' </summary>
    Private SIDOrganizzazione As System.Guid
    Private SIDArea As System.Guid
    Private SIDSito As System.Guid
    Private SIDBuilding As System.Guid
    Private SIDPiano As System.Guid
    Private SIDRoom As System.Guid
    Private SIDPostazione As System.Guid

    Private SIDHardware As System.Guid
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
    Private IndirizzoIPv4 As String
    Private IndirizzoIPv6 As String
    Private RAM As Long
    Private NumeroCPU As Byte
    Private TipoCPU As String
    Private VelocitàCPU As Integer
    Private DataUltimaLogin As Date
    Private LoginUtente As String
    Private NomeUtente As String
    Private NumeroBolla As String
    Private DataBolla As String
    Private Matricola As String
    Private SerialNumber As String
    Private UUID As Guid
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

    ''' <summary>
    ''' Starts as Cancel. ButtonAnnulla_Click switches it to OK only when
    ''' SwPremutoApplicaAlmenoUnaVolta is True.
    ''' </summary>
    Private ValoreRitorno As System.Windows.Forms.DialogResult = System.Windows.Forms.DialogResult.Cancel

    Private SwPremutoApplicaAlmenoUnaVolta As Boolean = False

    ''' <summary>
    ''' Kept from ShowDialogConDati so that ButtonOK_Click can hand the same bar to the log form.
    ''' </summary>
    Private ProgressBarCaricamentoDati As ProgressBar
    Private NodoSelezionato As TreeNode

    ''' <summary>
    ''' Guarded by SwControlloInizializzato_internal, so only the first call stores the server,
    ''' database and timeout. Later calls with different arguments are silently ignored, and the
    ''' database version and date formats from that first call stay in effect.
    ''' </summary>
    Public Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)

        If SwControlloInizializzato_internal = False Then

            SwControlloInizializzato_internal = True

            ChiaviRegistro_internal = New ChiaviRegistro
            ' The SP helper is built with the timeout before the version query on the next lines,
            ' because that query goes through it.
            LogiXSP_internal = New SP(ConnectionTimeOut)

            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut
            VersioneDataBase_internal = LogiXSP_internal.VersioneRidottaDatabase(NomeServer_internal, NomeDataBase_internal)

            FormatoDataOraLunga_internal = ChiaviRegistro_internal.Default_FormatoDataOraLunga
            FormatoDataLunga_internal = ChiaviRegistro_internal.Default_FormatoDataLunga
            FormatoDataOraBreve_internal = ChiaviRegistro_internal.Default_FormatoDataOraBreve
            FormatoDataBreve_internal = ChiaviRegistro_internal.Default_FormatoDataBreve
        End If
    End Sub

    ''' <summary>
    ''' Initialization must come first, because the NomeServer_internal/ConnectionTimeOut_internal
    ''' fields are what ButtonOK_Click later forwards. Nodo.Tag is accessed late-bound, so its
    ''' object must expose every SID property read below, or a member-access error is raised at run
    ''' time.
    ''' </summary>
    Public Sub ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, _
        ByVal Nodo As TreeNode, ByRef ProgressBarCaricamento As ProgressBar)

        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

        NodoSelezionato = Nodo

        ' If() returns the Tag value unless it is Nothing, in which case the empty Guid is used. A
        ' node for a site, for example, that has no building or room then yields all-zero
        ' identifiers for those lower levels.
        SIDOrganizzazione = If(NodoSelezionato.Tag.SIDOrganizzazione, New System.Guid)
        SIDArea = If(NodoSelezionato.Tag.SIDArea, New System.Guid)
        SIDSito = If(NodoSelezionato.Tag.SIDSito, New System.Guid)
        SIDBuilding = If(NodoSelezionato.Tag.SIDBuilding, New System.Guid)
        SIDPiano = If(NodoSelezionato.Tag.SIDPiano, New System.Guid)
        SIDRoom = If(NodoSelezionato.Tag.SIDRoom, New System.Guid)
        SIDPostazione = If(NodoSelezionato.Tag.SIDPostazione, New System.Guid)

        ProgressBarCaricamentoDati = ProgressBarCaricamento

        ' The control is loaded with the location path before ShowDialog, so its lists are filled
        ' by the time the form becomes visible.
        OggettoCreaHardwareMultiplo300.CaricaDati(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione)

        ' Modal call. Control returns here only after the form closes, which happens in
        ' ButtonOK_Click or through the cancel button.
        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' The control's values are read only at the moment OK is pressed, so any edits made up to that
    ''' point are included. The log form is constructed before the copies are made and is used only
    ''' at the end.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Dim CreaHardwareMultiploLog As New FormCreaOggettoHardwareMultiploLog300

        'dati primari
        DescrizioneHardware = OggettoCreaHardwareMultiplo300.DescrizioneHardware
        NomeNetBIOS = OggettoCreaHardwareMultiplo300.NomeNetBIOS
        AttivaAggiornamentoAutomatico = OggettoCreaHardwareMultiplo300.AttivaAggiornamentoAutomatico

        'dati secondari
        DominioWorkgroup = OggettoCreaHardwareMultiplo300.DominioWorkGroup
        NomeSistemaOperativo = OggettoCreaHardwareMultiplo300.NomeSistemaOperativo
        VersioneSistemaOperativo = OggettoCreaHardwareMultiplo300.VersioneSistemaOperativo
        ServicePackSistemaOperativo = OggettoCreaHardwareMultiplo300.ServicePackSistemaOperativo
        LinguaSistemaOperativo = OggettoCreaHardwareMultiplo300.LinguaSistemaOperativo
        VersioneBIOS = OggettoCreaHardwareMultiplo300.VersioneBIOS
        DataBIOS = OggettoCreaHardwareMultiplo300.DataBIOS
        PasswordBIOS = OggettoCreaHardwareMultiplo300.PasswordBIOS

        'rete e cpu
        IndirizzoMAC = OggettoCreaHardwareMultiplo300.IndirizzoMAC
        IndirizzoIPv4 = OggettoCreaHardwareMultiplo300.IndirizzoIPv4
        IndirizzoIPv6 = OggettoCreaHardwareMultiplo300.IndirizzoIPv6
        RAM = OggettoCreaHardwareMultiplo300.RAM
        NumeroCPU = OggettoCreaHardwareMultiplo300.NumeroCPU
        TipoCPU = OggettoCreaHardwareMultiplo300.TipoCPU
        VelocitàCPU = OggettoCreaHardwareMultiplo300.VelocitàCPU

        'garanzia
        NumeroBolla = OggettoCreaHardwareMultiplo300.NumeroBolla
        DataBolla = OggettoCreaHardwareMultiplo300.DataBolla
        Matricola = OggettoCreaHardwareMultiplo300.Matricola
        SerialNumber = OggettoCreaHardwareMultiplo300.SerialNumber
        DurataGaranziaMesi = OggettoCreaHardwareMultiplo300.DurataGaranziaMesi
        DataDecorrenzaGaranzia = OggettoCreaHardwareMultiplo300.DataDecorrenzaGaranzia
        AttivaAssistenzaHardware = OggettoCreaHardwareMultiplo300.AttivaAssistenzaHardware

        'gestione - contratto
        SIDFornitore = OggettoCreaHardwareMultiplo300.SIDFornitore
        SIDGruppoSupporto = OggettoCreaHardwareMultiplo300.SIDGruppoSupporto

        SIDTipoHardware = OggettoCreaHardwareMultiplo300.SIDTipoHardware
        SIDProduttoreHardware = OggettoCreaHardwareMultiplo300.SIDProduttoreHardware
        SIDModelloHardware = OggettoCreaHardwareMultiplo300.SIDModelloHardware

        SIDCentroCosto = OggettoCreaHardwareMultiplo300.SIDCentroCosto
        SIDCentroSubCosto = OggettoCreaHardwareMultiplo300.SIDCentroSubCosto
        SIDCentroSubSubCosto = OggettoCreaHardwareMultiplo300.SIDCentroSubSubCosto

        SIDContratto = OggettoCreaHardwareMultiplo300.SIDContratto
        SIDPriorità = OggettoCreaHardwareMultiplo300.SIDPriorità
        SIDCopertura = OggettoCreaHardwareMultiplo300.SIDCopertura

        Note = OggettoCreaHardwareMultiplo300.Note
        UUID = OggettoCreaHardwareMultiplo300.UUID

        'apre la form di log
        CreaHardwareMultiploLog.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, CType(OggettoCreaHardwareMultiplo300.UpDownNumeroOggettiDaCreare.Value, Short), SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto, SIDContratto, SIDPriorità, SIDCopertura, SIDGruppoSupporto, SIDFornitore, NumeroBolla, DataBolla, DataDecorrenzaGaranzia, DurataGaranziaMesi, DescrizioneHardware, AttivaAssistenzaHardware, AttivaAggiornamentoAutomatico, NomeNetBIOS, LoginUtente, NomeUtente, DominioWorkgroup, NomeSistemaOperativo, VersioneSistemaOperativo, ServicePackSistemaOperativo, LinguaSistemaOperativo, RAM, TipoCPU, NumeroCPU, VelocitàCPU, IndirizzoMAC, IndirizzoIPv4, IndirizzoIPv6, SerialNumber, UUID, VersioneBIOS, DataBIOS, PasswordBIOS, Matricola, Note, ProgressBarCaricamentoDati)
        'esce
        Me.Close()
    End Sub

    ''' <summary>
    ''' Localizes captions first and then fixes the tab sequence Help (0), OK (1), Annulla (2). The
    ''' counter keeps the order easy to extend with more controls.
    ''' </summary>
    Private Sub FormProprietàHardware_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'globalizza i controlli
        GlobalizzaControlli()

        Dim TabIndex As Integer = 0

        'sequence del tabulatore
        ButtonHelp.TabIndex = TabIndex
        TabIndex += 1
        ButtonOK.TabIndex = TabIndex
        TabIndex += 1
        ButtonAnnulla.TabIndex = TabIndex
    End Sub

    ''' <summary>
    ''' Replaces the designer captions with resource strings, so the texts follow the UI culture of
    ''' the resources.
    ''' </summary>
    Sub GlobalizzaControlli()
        Me.Text = My.Resources.Creazione_nuovi_oggetti_hardware

        ButtonOK.Text = My.Resources.Crea_oggetti
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        ' A new Help35 object supplies both the help file and the topic id for hardware creation,
        ' so the help page opened depends only on that class.
        Dim LogiXHE As New StoredProcedures.Help35
        Dim LogiXML As New ModuliComuni.ModuliComuni(30)

        LogiXML.ShowHelp(Me, LogiXHE.HelpFile, HelpNavigator.Topic, LogiXHE.TPAssetSchedeHardwareCreazione)
    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        ' Reports OK instead of Cancel if the apply flag was ever set, so a caller reading
        ' ValoreRitorno would know that something had already been saved. The handler does not
        ' close the form itself.
        If SwPremutoApplicaAlmenoUnaVolta = True Then
            ValoreRitorno = Windows.Forms.DialogResult.OK
        Else
            ValoreRitorno = Windows.Forms.DialogResult.Cancel
        End If
    End Sub
End Class
