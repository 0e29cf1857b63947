' Gathers the shared properties for a batch of new hardware objects and hands them to a log form
' that does the creation. ShowDialogConDati must run first: it initialises connection settings
' once, reads the location identifiers from the selected tree node, and lets the embedded
' OggettoCreaHardwareMultiplo250 control load its data for that location before the form is shown
' modally. When OK is pressed, every value entered in that control is copied into this form's
' fields. Those fields, the location, the number of objects and the progress bar all go to
' FormCreaOggettoHardwareMultiploLog250, and then this form closes.
Option Explicit On

Imports System.Data.SqlClient

Imports LanleRix.IconeHardware
Imports LanleRix.ModuliComuni
Imports LanleRix.Registry
Imports LanleRix.StoredProcedures
Imports System.ServiceProcess

''' <summary>
'''Crea più oggetti Hardware contemporaneamente sul database
''' </summary>
Public Class FormCreaHardwareMultiplo250
    Inherits System.Windows.Forms.Form

    Private ReadOnly CONTRATTO_SENZA_SCADENZA As String = "I"
    Private ReadOnly CONTRATTO_A_SCADENZA As String = "S"
    Private ReadOnly CONTRATTO_A_CONSUMO As String = "C"
    Private ReadOnly DATA_DUMMY As DateTime = #1/1/1800#

    Private NodoPadre As TreeNode
    Private FinestraInCaricamento As Boolean
    ''' <summary>
    ''' Guard flag for InizializzaControllo: once True, later initialisation calls on the same form
    ''' instance do nothing.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False

#Region " Variabili globali "

    'Format letti dal registro
    Private FormatoDataOraLunga_internal As String
    Private FormatoDataLunga_internal As String
    Private FormatoDataOraBreve_internal As String
    Private FormatoDataBreve_internal As String
    ''' <summary>
    ''' Nome del server
    ''' </summary>
    ''' <remarks></remarks>
    Private NomeServer_internal As String
    ''' <summary>
    ''' Nome del database
    ''' </summary>
    ''' <remarks></remarks>
    Private NomeDataBase_internal As String
    ''' <summary>
    '''Contiene il TimeOut dell'ultima connessione a DB
    ''' </summary>
    ''' <remarks></remarks>
    Private ConnectionTimeOut_internal As Short
    ''' <summary>
    ''' Contiene la versione del database
    ''' </summary>
    ''' <remarks></remarks>
    Private VersioneDataBase_internal As Version

    ''' <summary>
    ''' Contiene la configurazione di LanleRix
    ''' </summary>
    Private ConfigurazioneLanleRix_internal As New ConfigurazioneLanleRix

    'Classe per l'accesso al registro
    Private ChiaviRegistro_internal As ChiaviRegistro

    'Stored Procedures
    ''' <summary>
    ''' Stored procedures
    ''' </summary>
    ''' <remarks></remarks>
    Private LogiXSP_internal As SP


    Private ConfigurazioneLanleRix As New ConfigurazioneLanleRix


#End Region

#Region " Connessione SQL "

    'Dichiarazioni ADO per la connessione, i comandi e le tabelle SQL
    Private ConnessioneSQL As SqlClient.SqlConnection
    Private ComandoSQL As SqlClient.SqlCommand
    Private TabellaSQL As SqlClient.SqlDataReader

    'Variabili di debug
    Private ErroreConnessioneSQL As Boolean
    Private ErroreComandoSQL As Boolean
    Private ErroreTabellaSQL As Boolean
    Private DescrizioneErroreSQL As String

    'Testo della stringa SQL
    Private StringaSQL As String

#End Region

#Region " Campi Hardware "

    'Campi visibili a livello di database
    Private SIDOrganizzazione As Guid
    Private SIDArea As Guid
    Private SIDSito As Guid
    Private SIDBuilding As Guid
    Private SIDPiano As Guid
    Private SIDRoom As Guid
    Private SIDPostazione As Guid
    Private SIDHardware As Guid
    ''' <summary>
    ''' The fields from here down are filled only in ButtonOK_Click, copied from the embedded
    ''' control just before they are passed to the log form.
    ''' </summary>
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
    '--------------------------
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
    ''' Starts as Cancel, and ButtonAnnulla_Click sets it again when the user cancels.
    ''' </summary>
    Private ValoreRitorno As DialogResult = DialogResult.Cancel

    ''' <summary>
    ''' Decides whether cancelling reports OK, which happens only when this flag is True.
    ''' </summary>
    Private SwPremutoApplicaAlmenoUnaVolta As Boolean = False
    Private ProgressBarCaricamentoDati As ProgressBar

#End Region

    ''' <summary>
    ''' Node chosen by the caller. Its Tag is read late-bound, so it must expose members named
    ''' SIDOrganizzazione through SIDPostazione.
    ''' </summary>
    Private NodoSelezionato As TreeNode

#Region "Proprietà per la classe di inizializzazione"

    ''' <summary>
    ''' Runs its body only on the first call for each instance, because the flag blocks the rest. If
    ''' a second call passes a different server, database or timeout, it is ignored, and the stored
    ''' _internal values still hold the first call's settings.
    ''' </summary>
    Public Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)
        If SwControlloInizializzato_internal = False Then
            SwControlloInizializzato_internal = True
            ChiaviRegistro_internal = New ChiaviRegistro

            ' The SP helper is built with the timeout given here. The version query below goes
            ' through it, so that database round trip happens during initialisation.
            LogiXSP_internal = New SP(ConnectionTimeOut)

            'Estrae la versione di database
            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut
            ' Server and database must be stored before this line, because the version lookup
            ' reads the _internal fields rather than the parameters.
            VersioneDataBase_internal = LogiXSP_internal.VersioneRidottaDatabase(NomeServer_internal, NomeDataBase_internal)

            ' Date and time formats come from the registry defaults at initialisation and are not
            ' read again for this instance.
            FormatoDataOraLunga_internal = ChiaviRegistro_internal.Default_FormatoDataOraLunga
            FormatoDataLunga_internal = ChiaviRegistro_internal.Default_FormatoDataLunga
            FormatoDataOraBreve_internal = ChiaviRegistro_internal.Default_FormatoDataOraBreve
            FormatoDataBreve_internal = ChiaviRegistro_internal.Default_FormatoDataBreve

        End If
    End Sub

#End Region

    ''' <summary>
    ''' Entry point the caller uses instead of ShowDialog: initialise, bind to the node, load the
    ''' embedded control, then block until the form closes. The progress bar is only stored here and
    ''' passed on unchanged to the log form when OK is pressed.
    ''' </summary>
    Public Sub ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal Nodo As TreeNode, ByRef ProgressBarCaricamento As ProgressBar)

        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

        'Copia il nodo
        NodoSelezionato = Nodo
        'Identifica il nodo e la sua gerarchia

        SIDOrganizzazione = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
        SIDArea = CType(NodoSelezionato.Tag.SIDArea, Guid)
        SIDSito = CType(NodoSelezionato.Tag.SIDSito, Guid)
        SIDBuilding = CType(NodoSelezionato.Tag.SIDBuilding, Guid)
        SIDPiano = CType(NodoSelezionato.Tag.SIDPiano, Guid)
        SIDRoom = CType(NodoSelezionato.Tag.SIDRoom, Guid)
        SIDPostazione = CType(NodoSelezionato.Tag.SIDPostazione, Guid)
        ProgressBarCaricamentoDati = ProgressBarCaricamento

        'Carica i dati
        OggettoCreaHardwareMultiplo250.CaricaDati(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione)

        'Visualizza la Form
        Me.ShowDialog()

    End Sub

    ''' <summary>
    ''' Takes a snapshot of the embedded control's current values into fields and passes them, in a
    ''' fixed positional order, to the log form. LoginUtente and NomeUtente are not assigned here
    ''' and go out with whatever value the fields already hold.
    ''' </summary>
    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        Dim FormCreaHardwareMultiploLog As New FormCreaOggettoHardwareMultiploLog250

        DescrizioneHardware = OggettoCreaHardwareMultiplo250.DescrizioneHardware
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

        NumeroBolla = OggettoCreaHardwareMultiplo250.NumeroBolla
        ' The delivery-note date is converted to text here and reaches the log form as a String.
        DataBolla = CType(OggettoCreaHardwareMultiplo250.DataBolla, String)
        Matricola = OggettoCreaHardwareMultiplo250.Matricola
        SerialNumber = OggettoCreaHardwareMultiplo250.SerialNumber
        DurataGaranziaMesi = OggettoCreaHardwareMultiplo250.DurataGaranziaMesi
        DataDecorrenzaGaranzia = OggettoCreaHardwareMultiplo250.DataDecorrenzaGaranzia
        AttivaAssistenzaHardware = OggettoCreaHardwareMultiplo250.AttivaAssistenzaHardware

        SIDFornitore = OggettoCreaHardwareMultiplo250.SIDFornitore

        SIDGruppoSupporto = OggettoCreaHardwareMultiplo250.SIDGruppoSupporto

        SIDTipoHardware = OggettoCreaHardwareMultiplo250.SIDTipoHardware
        SIDProduttoreHardware = OggettoCreaHardwareMultiplo250.SIDProduttoreHardware
        SIDModelloHardware = OggettoCreaHardwareMultiplo250.SIDModelloHardware

        SIDCentroCosto = OggettoCreaHardwareMultiplo250.SIDCentroCosto
        SIDCentroSubCosto = OggettoCreaHardwareMultiplo250.SIDCentroSubCosto
        SIDCentroSubSubCosto = OggettoCreaHardwareMultiplo250.SIDCentroSubSubCosto

        SIDContratto = OggettoCreaHardwareMultiplo250.SIDContratto
        SIDPriorità = OggettoCreaHardwareMultiplo250.SIDPriorità
        SIDCopertura = OggettoCreaHardwareMultiplo250.SIDCopertura

        Note = OggettoCreaHardwareMultiplo250.Note
        ' The count comes from the up-down control's Decimal Value, converted to Short: 12 becomes
        ' 12, and a value above 32767 would raise OverflowException. Connection settings come from
        ' the values stored at first initialisation.
        FormCreaHardwareMultiploLog.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, CType(OggettoCreaHardwareMultiplo250.UpDownNumeroOggettiDaCreare.Value, Short), SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto, SIDContratto, SIDPriorità, SIDCopertura, SIDGruppoSupporto, SIDFornitore, NumeroBolla, DataBolla, DataDecorrenzaGaranzia, DurataGaranziaMesi, DescrizioneHardware, AttivaAssistenzaHardware, AttivaAggiornamentoAutomatico, NomeNetBIOS, LoginUtente, NomeUtente, DominioWorkgroup, NomeSistemaOperativo, VersioneSistemaOperativo, ServicePackSistemaOperativo, LinguaSistemaOperativo, RAM, TipoCPU, NumeroCPU, VelocitàCPU, IndirizzoMAC, IndirizzoIP, SerialNumber, VersioneBIOS, DataBIOS, PasswordBIOS, Matricola, Note, ProgressBarCaricamentoDati)
        ' Closes this form once the log form's ShowDialogConDati returns, which ends the caller's
        ' ShowDialog in ShowDialogConDati.
        Me.Close()
    End Sub


    ''' <summary>
    ''' Gestisce le azioni quando viene caricata la form
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FormProprietàHardware_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Localised captions are applied before the form is first drawn.
        GlobalizzaControlli()

        ' Tab order counts up from 0: Help gets 0, OK gets 1 and Annulla gets 2, so Help takes
        ' focus first.
        Dim I As Integer = 0
        Me.ButtonHelp.TabIndex = I
        I += 1
        Me.ButtonOK.TabIndex = I
        I += 1
        Me.ButtonAnnulla.TabIndex = I

    End Sub

    ''' <summary>
    ''' Replaces the title and the OK and Annulla captions with resource strings for the current UI
    ''' culture; it is public, so it can be run again after a culture change.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Creazione_nuovi_oggetti_hardware
        Me.ButtonOK.Text = My.Resources.Crea_oggetti
        Me.ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    Private Sub ButtonHelp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonHelp.Click
        Dim Help As New Help35
        Dim CMN As New ModuliComuni.ModuliComuni(30)

        ' Opens the help file at the topic for creating hardware sheets, using this form as the
        ' owner window.
        CMN.ShowHelp(Me, Help.HelpFile, HelpNavigator.Topic, Help.TPAssetSchedeHardwareCreazione)

    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        ' Cancelling reports OK instead of Cancel only if the flag is set; otherwise it reports
        ' Cancel.
        If SwPremutoApplicaAlmenoUnaVolta = True Then
            ValoreRitorno = Windows.Forms.DialogResult.OK
        Else
            ValoreRitorno = Windows.Forms.DialogResult.Cancel
        End If
    End Sub
End Class
