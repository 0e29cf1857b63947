' Collects the data for creating several hardware objects at one position in a location tree, then
' hands it to a second dialog that does the creation and logs it. ShowDialogConDati is the entry
' point: it initializes the connection settings once, reads the position identifiers from the
' selected tree node's Tag, has the embedded OggettoCreaHardwareMultiplo302 control load its
' lookup data, and shows this form modally. ButtonOK copies every value the user entered from that
' control into this form's fields and passes them, with the position identifiers and the requested
' count, to FormCreaOggettoHardwareMultiploLog302. The form closes only when that second dialog
' reports success.
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures

Public Class FormCreaOggettoHardwareMultiplo302
    ''' <summary>
    ''' Single-character contract-type codes, one for each kind of contract named by the three
    ''' fields.
    ''' </summary>
    Private CONTRATTO_SENZA_SCADENZA As String = "I"
    Private CONTRATTO_A_SCADENZA As String = "S"
    Private CONTRATTO_A_CONSUMO As String = "C"

    '------------------------------------------------------------------------
    'Variabili Proprietà delle PUBLIC PROPERTIES del MODULO (Internal)
    '------------------------------------------------------------------------
#Region "Dichiarazioni Property Internal"
    '------------------------------------------------------------------------
    'Proprietà SwControlloInizializzato
    '------------------------------------------------------------------------
    Private SwControlloInizializzato_internal As Boolean = False
    '------------------------------------------------------------------------
    Private FormatoDataOraLunga_internal As String
    ''' <summary>
    ''' The four date and time formats are filled once, from the registry defaults, in
    ''' InizializzaControllo.
    ''' </summary>
    Private FormatoDataLunga_internal As String
    Private FormatoDataOraBreve_internal As String
    Private FormatoDataBreve_internal As String
    ''' <summary>
    ''' Server, database and timeout are kept here because ButtonOK passes these stored values, not
    ''' the ones given to the latest ShowDialogConDati call, on to the log dialog.
    ''' </summary>
    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Short
    ''' <summary>
    ''' Holds the reduced database version returned by the stored-procedure helper during
    ''' initialization.
    ''' </summary>
    Private VersioneDataBase_internal As Version
#End Region

    Private NodoPadre As TreeNode
    Private FinestraInCaricamento As Boolean
    '------------------------------------------------------------------------
    'VARIABILI NECESSARIE AL FUNZIONAMENTO DEL MODULO
    '------------------------------------------------------------------------
    'Il modulo ha bisogno di connettersi al database per poter funzionare, 
    'le informazioni riguardanti il database sono gestite tramite le 
    'variabili che seguono
    '------------------------------------------------------------------------
#Region "Dichiarazioni Variabili"
    ''' <summary>
    ''' Created when the form is constructed, unlike the registry and stored-procedure helpers,
    ''' which are created in InizializzaControllo.
    ''' </summary>
    Private ConfigurazioneLanleRix_internal As New ConfigurazioneLanleRix
    Private ChiaviRegistro_internal As LanleRix.Registry.ChiaviRegistro
    ''' <summary>
    ''' Built with the connection timeout passed to InizializzaControllo; it stays Nothing until
    ''' that method runs.
    ''' </summary>
    Private LogiXSP_internal As LanleRix.StoredProcedures.SP
    '------------------------------------------------------------------------

    '------------------------------------------------------------------------
    'Variabili necessarie alla comunicazione con il db
    '------------------------------------------------------------------------
    Private ConnessioneSQL As SqlClient.SqlConnection
    Private ComandoSQL As SqlClient.SqlCommand
    Private TabellaSQL As SqlClient.SqlDataReader = Nothing
    Private ErroreConnessioneSQL As Boolean
    Private ErroreComandoSQL As Boolean
    Private ErroreTabellaSQL As Boolean
    Private DescrizioneErroreSQL As String = ""
    Private StringaSQL As String = ""
    ''' <summary>
    ''' These seven position identifiers come from the selected node's Tag and are passed unchanged
    ''' both to CaricaDati and to the log dialog.
    ''' </summary>
    Private SIDOrganizzazione As Guid
    Private SIDArea As Guid
    Private SIDSito As Guid
    Private SIDBuilding As Guid
    Private SIDPiano As Guid
    Private SIDRoom As Guid
    Private SIDPostazione As Guid
    ''' <summary>
    ''' Most fields from here down are overwritten in ButtonOK_Click with the current values of the
    ''' embedded control, so their initial values matter only for fields that handler does not copy.
    ''' </summary>
    Private SIDHardware As Guid
    Private DescrizioneHardware As String = ""
    Private NomeNetBIOS As String = ""
    Private AttivaAggiornamentoAutomatico As Boolean = False
    Private DataUltimoAggiornamentoAutomatico As Date
    Private SIDTipoHardware As Guid
    Private DescrizioneTipoHardware As String = ""
    Private TipoIcona As Byte
    Private SIDProduttoreHardware As Guid
    Private DescrizioneProduttore As String = ""
    Private SIDModelloHardware As Guid
    Private DescrizioneModello As String = ""
    Private DominioWorkgroup As String = ""
    Private NomeSistemaOperativo As String = ""
    Private VersioneSistemaOperativo As String = ""
    Private ServicePackSistemaOperativo As String = ""
    Private LinguaSistemaOperativo As String = ""
    Private VersioneBIOS As String = ""
    Private DataBIOS As Date
    Private PasswordBIOS As String = ""
    Private IndirizzoMAC As String = ""
    Private IndirizzoIPv4 As String = ""
    Private IndirizzoIPv6 As String = ""
    Private RAM As Long
    Private NumeroCPU As Short
    Private NumeroCore As Short
    Private NumeroVCPU As Short
    Private TipoCPU As String = ""
    Private VelocitàCPU As Integer
    Private DataUltimaLogin As Date
    Private LoginUtente As String = ""
    Private NomeUtente As String = ""
    Private NumeroBolla As String = ""
    Private DataBolla As String = ""
    Private Matricola As String = ""
    Private SerialNumber As String = ""
    Private UUID As Guid
    Private DurataGaranziaMesi As Byte
    Private DataDecorrenzaGaranzia As Date
    ''' <summary>
    ''' Defaults to True, but ButtonOK_Click always replaces it with the control's value before it
    ''' is used.
    ''' </summary>
    Private AttivaAssistenzaHardware As Boolean = True
    Private DataModifica As Date
    Private DescrizioneOperatoreModifica As String = ""
    Private SIDFornitore As Guid
    Private DescrizioneFornitore As String = ""
    Private SIDCentroCosto As Guid
    Private DescrizioneCentroCosto As String = ""
    Private SIDCentroSubCosto As Guid
    Private DescrizioneCentroSubCosto As String = ""
    Private SIDCentroSubSubCosto As Guid
    Private DescrizioneCentroSubSubCosto As String = ""
    Private SIDGruppoSupporto As Guid
    Private DescrizioneGruppoSupporto As String = ""
    Private Note As String = ""
    Private SIDFlag1Hardware As Guid
    Private NoteFlag1Hardware As String = ""
    Private SIDFlag2Hardware As Guid
    Private NoteFlag2Hardware As String = ""
    Private SIDFlag3Hardware As Guid
    Private NoteFlag3Hardware As String = ""
    Private IMEI As String = ""
    Private MSISDN As String = ""
    Private PUK As String = ""

    ''' <summary>
    ''' Inheritance switches and the owning workstation, copied from the control and forwarded
    ''' together so the log dialog can decide where owner and cost centres come from.
    ''' </summary>
    Private EreditaProprietarioDaPostazione As Boolean
    Private EreditaCentriCostoDaProprietario As Boolean
    Private SIDPostazioneProprietario As Guid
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
    ''' Result meant for the caller; Cancel by default, and set by ButtonAnnulla_Click according to
    ''' SwPremutoApplicaAlmenoUnaVolta.
    ''' </summary>
    Private ValoreRitorno As DialogResult = DialogResult.Cancel
    ''' <summary>
    ''' When True, cancelling is reported as OK, because changes were already written and the caller
    ''' must treat the dialog as a close rather than an abort.
    ''' </summary>
    Private SwPremutoApplicaAlmenoUnaVolta As Boolean = False
    ''' <summary>
    ''' Reference to the caller's progress bar, stored so ButtonOK can hand the same bar to the log
    ''' dialog for its loading progress.
    ''' </summary>
    Private ProgressBarCaricamentoDati As ProgressBar
    ''' <summary>
    ''' The tree node the dialog was opened for; its Tag supplies the position identifiers.
    ''' </summary>
    Private NodoSelezionato As TreeNode
#End Region

    '------------------------------------------------------------------------
    'METODI PUBBLICI DEL MODULO
    '------------------------------------------------------------------------
#Region "Metodi Pubblici"
    ''' <summary>
    ''' Sets up the registry and stored-procedure helpers and stores the connection settings. It
    ''' must run before the stored-procedure helper is used, because that helper is created only
    ''' here.
    ''' </summary>
    Public Sub InizializzaControllo(ByVal NomeServer As String,
                                    ByVal NomeDatabase As String,
                                    ByVal ConnectionTimeOut As Short)
        ChiaviRegistro_internal = New LanleRix.Registry.ChiaviRegistro
        LogiXSP_internal = New SP(ConnectionTimeOut)
        NomeServer_internal = NomeServer
        NomeDataBase_internal = NomeDatabase
        ConnectionTimeOut_internal = ConnectionTimeOut
        ' Queries the database at once, so a server or database that cannot be reached surfaces
        ' here, during initialization.
        VersioneDataBase_internal = LogiXSP_internal.VersioneRidottaDatabase(NomeServer_internal, NomeDataBase_internal)
        ' Date formats are taken from the registry's default values, not from the database.
        FormatoDataOraLunga_internal = ChiaviRegistro_internal.Default_FormatoDataOraLunga
        FormatoDataLunga_internal = ChiaviRegistro_internal.Default_FormatoDataLunga
        FormatoDataOraBreve_internal = ChiaviRegistro_internal.Default_FormatoDataOraBreve
        FormatoDataBreve_internal = ChiaviRegistro_internal.Default_FormatoDataBreve
    End Sub

#End Region

    ''' <summary>
    ''' Opens the dialog for one tree node. Initialization happens only on the first call; every
    ''' call re-reads the node's identifiers and reloads the embedded control before the modal
    ''' display.
    ''' </summary>
    Public Sub ShowDialogConDati(ByVal NomeServer As String,
                                 ByVal NomeDataBase As String,
                                 ByVal ConnectionTimeOut As Short,
                                 ByVal Nodo As TreeNode,
                                 ByRef ProgressBarCaricamento As ProgressBar)

        'ogni oggetto del framework è costuito in questo modo
        If SwControlloInizializzato_internal = False Then
            'Carica controllo
            SwControlloInizializzato_internal = True
            ' The flag is set before this call, so later calls skip initialization and keep the
            ' server, database and timeout from the first call in the internal fields, even though
            ' CaricaDati below receives the new arguments.
            InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)
        End If

        ' Tag is read with late binding, so it must be an object exposing all seven SID members; a
        ' Nothing node or Tag, or a missing member, throws at run time here.
        NodoSelezionato = Nodo
        'Inizializzazione delle variabili in ingresso sondate dalle procedure
        SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
        SIDArea = NodoSelezionato.Tag.SIDArea
        SIDSito = NodoSelezionato.Tag.SIDSito
        SIDBuilding = NodoSelezionato.Tag.SIDBuilding
        SIDPiano = NodoSelezionato.Tag.SIDPiano
        SIDRoom = NodoSelezionato.Tag.SIDRoom
        SIDPostazione = NodoSelezionato.Tag.SIDPostazione

        'Passo le variabili al modulo principale
        ProgressBarCaricamentoDati = ProgressBarCaricamento

        ' Lets the embedded control load its lists and defaults for this exact position before the
        ' user sees the form.
        OggettoCreaHardwareMultiplo302.CaricaDati(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione)
        ' Blocks until the form closes; the dialog result is not read here.
        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' Takes a snapshot of everything the user entered and runs the creation dialog. If that dialog
    ''' does not return True, this form stays open so the user can adjust the values and try again.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ' A new log dialog is created on each click, so no state is carried between attempts.
        Dim oForm As FormCreaOggettoHardwareMultiploLog302 = New FormCreaOggettoHardwareMultiploLog302

        ' All values are copied into fields before the call below, so the log dialog receives one
        ' consistent set even if the control changes afterward.
        DescrizioneHardware = OggettoCreaHardwareMultiplo302.DescrizioneHardware
        NomeNetBIOS = OggettoCreaHardwareMultiplo302.NomeNetBIOS
        AttivaAggiornamentoAutomatico = OggettoCreaHardwareMultiplo302.AttivaAggiornamentoAutomatico
        DominioWorkgroup = OggettoCreaHardwareMultiplo302.DominioWorkGroup
        NomeSistemaOperativo = OggettoCreaHardwareMultiplo302.NomeSistemaOperativo
        VersioneSistemaOperativo = OggettoCreaHardwareMultiplo302.VersioneSistemaOperativo
        ServicePackSistemaOperativo = OggettoCreaHardwareMultiplo302.ServicePackSistemaOperativo
        LinguaSistemaOperativo = OggettoCreaHardwareMultiplo302.LinguaSistemaOperativo
        VersioneBIOS = OggettoCreaHardwareMultiplo302.VersioneBIOS
        DataBIOS = OggettoCreaHardwareMultiplo302.DataBIOS
        PasswordBIOS = OggettoCreaHardwareMultiplo302.PasswordBIOS
        IndirizzoMAC = OggettoCreaHardwareMultiplo302.IndirizzoMAC
        IndirizzoIPv4 = OggettoCreaHardwareMultiplo302.IndirizzoIPv4
        IndirizzoIPv6 = OggettoCreaHardwareMultiplo302.IndirizzoIPv6
        RAM = OggettoCreaHardwareMultiplo302.RAM
        NumeroCPU = OggettoCreaHardwareMultiplo302.NumeroCPU
        NumeroCore = OggettoCreaHardwareMultiplo302.NumeroCore
        NumeroVCPU = OggettoCreaHardwareMultiplo302.NumeroVCPU
        TipoCPU = OggettoCreaHardwareMultiplo302.TipoCPU
        VelocitàCPU = OggettoCreaHardwareMultiplo302.VelocitàCPU
        NumeroBolla = OggettoCreaHardwareMultiplo302.NumeroBolla
        DataBolla = OggettoCreaHardwareMultiplo302.DataBolla
        Matricola = OggettoCreaHardwareMultiplo302.Matricola
        SerialNumber = OggettoCreaHardwareMultiplo302.SerialNumber
        DurataGaranziaMesi = OggettoCreaHardwareMultiplo302.DurataGaranziaMesi
        DataDecorrenzaGaranzia = OggettoCreaHardwareMultiplo302.DataDecorrenzaGaranzia
        AttivaAssistenzaHardware = OggettoCreaHardwareMultiplo302.AttivaAssistenzaHardware
        SIDFornitore = OggettoCreaHardwareMultiplo302.SIDFornitore
        SIDGruppoSupporto = OggettoCreaHardwareMultiplo302.SIDGruppoSupporto

        ' Type, producer and model are grouped because they identify the kind of hardware being
        ' created.
        SIDTipoHardware = OggettoCreaHardwareMultiplo302.SIDTipoHardware
        SIDProduttoreHardware = OggettoCreaHardwareMultiplo302.SIDProduttoreHardware
        SIDModelloHardware = OggettoCreaHardwareMultiplo302.SIDModelloHardware

        SIDCentroCosto = OggettoCreaHardwareMultiplo302.SIDCentroCosto
        SIDCentroSubCosto = OggettoCreaHardwareMultiplo302.SIDCentroSubCosto
        SIDCentroSubSubCosto = OggettoCreaHardwareMultiplo302.SIDCentroSubSubCosto
        SIDContratto = OggettoCreaHardwareMultiplo302.SIDContratto
        SIDPriorità = OggettoCreaHardwareMultiplo302.SIDPriorità
        SIDCopertura = OggettoCreaHardwareMultiplo302.SIDCopertura
        Note = OggettoCreaHardwareMultiplo302.Note
        UUID = OggettoCreaHardwareMultiplo302.UUID

        SIDFlag1Hardware = OggettoCreaHardwareMultiplo302.SIDFlag1Hardware
        NoteFlag1Hardware = OggettoCreaHardwareMultiplo302.NoteFlag1Hardware
        SIDFlag2Hardware = OggettoCreaHardwareMultiplo302.SIDFlag2Hardware
        NoteFlag2Hardware = OggettoCreaHardwareMultiplo302.NoteFlag2Hardware
        SIDFlag3Hardware = OggettoCreaHardwareMultiplo302.SIDFlag3Hardware
        NoteFlag3Hardware = OggettoCreaHardwareMultiplo302.NoteFlag3Hardware

        IMEI = OggettoCreaHardwareMultiplo302.IMEI
        MSISDN = OggettoCreaHardwareMultiplo302.MSISDN
        PUK = OggettoCreaHardwareMultiplo302.PUK

        ' The inheritance flags must be read together with SIDPostazioneProprietario, since the
        ' log dialog receives all three side by side.
        EreditaProprietarioDaPostazione = OggettoCreaHardwareMultiplo302.EreditaProprietarioDaPostazione
        EreditaCentriCostoDaProprietario = OggettoCreaHardwareMultiplo302.EreditaCentriCostoDaProprietario
        SIDPostazioneProprietario = OggettoCreaHardwareMultiplo302.SIDPostazioneProprietario

        ' The object count comes from the up-down control; its Decimal value is converted with
        ' Convert.ToInt16, which rounds to the nearest even number on a tie (2.5 becomes 2) and
        ' throws OverflowException above 32767. Arguments are positional, so their order must
        ' match the log dialog's signature exactly.
        If oForm.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal,
                                   Convert.ToInt16(OggettoCreaHardwareMultiplo302.UpDownNumeroOggettiDaCreare.Value),
                                   SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione,
                                   SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware,
                                   EreditaProprietarioDaPostazione, EreditaCentriCostoDaProprietario,
                                   SIDPostazioneProprietario, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto,
                                   SIDContratto, SIDPriorità, SIDCopertura, SIDGruppoSupporto, SIDFornitore, NumeroBolla,
                                   DataBolla, DataDecorrenzaGaranzia, DurataGaranziaMesi,
                                   DescrizioneHardware, AttivaAssistenzaHardware, AttivaAggiornamentoAutomatico, NomeNetBIOS,
                                   LoginUtente, NomeUtente,
                                   DominioWorkgroup, NomeSistemaOperativo, VersioneSistemaOperativo, ServicePackSistemaOperativo,
                                   LinguaSistemaOperativo, RAM, TipoCPU, NumeroCPU, NumeroCore, NumeroVCPU, VelocitàCPU, IndirizzoMAC,
                                   IndirizzoIPv4, IndirizzoIPv6, SerialNumber, UUID, VersioneBIOS, DataBIOS, PasswordBIOS, Matricola, Note,
                                   IMEI, MSISDN, PUK,
                                   SIDFlag1Hardware, NoteFlag1Hardware, SIDFlag2Hardware, NoteFlag2Hardware, SIDFlag3Hardware,
                                   NoteFlag3Hardware, ProgressBarCaricamentoDati) = True Then
            ' Closes only after a True result, meaning the objects were created.
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Applies the localized texts first, then fixes the keyboard order of the three buttons.
    ''' </summary>
    Private Sub FormProprietàHardware_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Indice As Integer


        ' Runs on every load, so the captions always follow the current language resources.
        GlobalizzaControlli()

        ' Help gets 0, OK gets 1 and Annulla gets 2; the counter is not incremented after the last
        ' button because nothing follows it.
        Indice = 0
        ButtonHelp.TabIndex = Indice : Indice += 1
        ButtonOK.TabIndex = Indice : Indice += 1
        ButtonAnnulla.TabIndex = Indice
    End Sub

    ''' <summary>
    ''' Public, so a caller can re-apply the localized captions after a language change; Load also
    ''' calls it.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        '------------------------------------------------------------------------
        'Documentazione
        '------------------------------------------------------------------------
        'Questo metodo serve per globalizzare i controlli presenti sulla form.
        'Grazie a questa procedura i controlli saranno disegnati con simboli as-
        'sociati alle impostazioni di lingua correnti.
        '------------------------------------------------------------------------

        '------------------------------------------------------------------------
        Me.Text = My.Resources.Creazione_nuovi_oggetti_hardware

        ' The OK button is relabelled as the create action, because pressing it starts the
        ' creation dialog.
        ButtonOK.Text = My.Resources.Crea_oggetti
        ButtonAnnulla.Text = My.Resources.Annulla
        '------------------------------------------------------------------------
    End Sub

    ''' <summary>
    ''' Opens the help topic for hardware creation in the help file given by Help35.
    ''' </summary>
    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        Dim Help30 As New Help35
        Dim ModuliCondivisi As New LanleRix.ModuliComuni.ModuliComuni(30)

        ' HelpNavigator.Topic makes the viewer open directly at the topic given by
        ' TPAssetSchedeHardwareCreazione instead of at the table of contents.
        ModuliCondivisi.ShowHelp(Me, Help30.HelpFile, HelpNavigator.Topic, Help30.TPAssetSchedeHardwareCreazione)
    End Sub

    ''' <summary>
    ''' Only sets ValoreRitorno; closing the form is left to the button's dialog behaviour.
    ''' </summary>
    Private Sub ButtonAnnulla_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        ' Once Applica has been pressed at least once, changes are already stored, so the result
        ' must be OK for the caller to refresh its data.
        If SwPremutoApplicaAlmenoUnaVolta = True Then
            'Dato che ho premuto Applica il comando annulla deve diventare "Chiudi", se no rischio dei database corrotti
            ValoreRitorno = DialogResult.OK
            Exit Sub
        End If
        ' Reached only when nothing was applied, so Cancel truthfully means nothing changed.
        ValoreRitorno = DialogResult.Cancel
    End Sub
End Class
