' A modal dialog for viewing and editing the properties of one hardware object chosen in an asset
' tree. The caller uses ShowDialogConDati, which stores the connection settings, the tree control,
' the selected node and the node's identifier Guids, asks the embedded ControlloModificaHardware
' control to load the data, and only then shows the form. That control raises ValoriModificati and
' ValoriSalvati, which set or clear a pending-changes flag and the Apply button. The flag drives
' the confirmation shown on closing. OK and Apply save through the control and refresh the tree
' node, while the other buttons hand printing, the change log, XML export and mailing through
' Outlook to the control or to ModuliComuni.
Imports System.IO
Imports System.Data.SqlClient
Imports System.ServiceProcess
Imports System.Security.Cryptography
Imports System.Deployment.Internal

Imports System.Runtime.InteropServices

Imports LanleRix.Registry
Imports LanleRix.StoredProcedures
Imports lanlerix.ModuliComuni
Imports LanleRix.Forms

Public Class FormProprietàOggettoHardware302
    ''' <summary>
    ''' Single-letter codes for the three contract kinds named by these constants: no expiry, with
    ''' expiry, and consumption-based.
    ''' </summary>
    Private CONTRATTO_SENZA_SCADENZA As String = "I"
    Private CONTRATTO_A_SCADENZA As String = "S"
    Private CONTRATTO_A_CONSUMO As String = "C"
    Private FinestraInCaricamento As Boolean
    ''' <summary>
    ''' Pending-changes flag: set by the control's ValoriModificati event, cleared by ValoriSalvati
    ''' and on Load, and read in FormClosing to decide whether to ask before discarding edits.
    ''' </summary>
    Private ValoriModificati_internal As Boolean
    ''' <summary>
    ''' Connection settings copied in ShowDialogConDati; the timeout is reused to build the
    ''' ModuliComuni instances for the XML save and mail actions.
    ''' </summary>
    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Int16
    Private VersioneDataBase_internal As Version
    Private ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix = Nothing
    Private ConnessioneSQL As SqlConnection
    Private ComandoSQL As SqlCommand
    Private TabellaSQL As SqlDataReader = Nothing
    Private ErroreConnessioneSQL As Boolean
    Private ErroreComandoSQL As Boolean
    Private ErroreTabellaSQL As Boolean
    Private DescrizioneErroreSQL As String

    Private StringaSQL As String

    ''' <summary>
    ''' Hierarchy identifiers read from the selected node's Tag, so later work does not have to go
    ''' back to the tree. SIDOrganizzazione and SIDHardware identify the object for the XML export
    ''' actions.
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
    Private AttivaAggiornamentoAutomatico As Boolean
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
    Private RAM As Int64
    Private NumeroCPU As Int16
    Private NumeroCore As Int16
    Private NumeroVCPU As Int16
    Private TipoCPU As String
    Private VelocitàCPU As Int32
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
    Private AttivaAssistenzaHardware As Boolean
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
    Private IMEI As String = ""
    Private MSISDN As String = ""
    Private PUK As String = ""
    Private SIDFlag1Hardware As Guid
    Private NoteFlag1Hardware As String = ""
    Private SIDFlag2Hardware As Guid
    Private NoteFlag2Hardware As String = ""
    Private SIDFlag3Hardware As Guid
    Private NoteFlag3Hardware As String = ""
    Private SIDContratto As Guid
    Private DescrizioneContratto As String = ""
    Private TipoContratto As Byte
    Private DataScadenzaContratto As Date
    Private NumeroTicketMax As Int64
    Private NumeroTicketUsati As Int64
    Private SIDPriorità As Guid
    Private DescrizionePriorità As String = ""
    Private MinutiResponse As Int32
    Private MinutiFix As Int32
    Private SIDCopertura As Guid
    Private DescrizioneCopertura As String = ""
    Private EreditaProprietarioDaPostazione As Boolean
    Private EreditaCentriCostoDaProprietario As Boolean
    Private SIDPostazioneProprietario As Guid
    ''' <summary>
    ''' Kept so that OK and Apply can refresh the same tree node after a successful save.
    ''' </summary>
    Private ControlloAlbero_internal As Asset
    Private NodoSelezionato_internal As TreeNode
    ''' <summary>
    ''' Must be called instead of ShowDialog, because it fills the fields and the control before the
    ''' form appears. Only the references to the tree and node are stored; the ByRef parameters are
    ''' never reassigned.
    ''' </summary>
    Public Sub ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16, ByVal VersioneDatabase As Version, ByRef ControlloAlbero As Asset, ByRef NodoSelezionato As TreeNode)
        NomeServer_internal = NomeServer
        NomeDataBase_internal = NomeDatabase
        ConnectionTimeOut_internal = ConnectionTimeOut
        VersioneDataBase_internal = VersioneDatabase
        ControlloAlbero_internal = ControlloAlbero
        NodoSelezionato_internal = NodoSelezionato


        ' Valorizzo nelle variabili locali i dati passati alla funzione. Questo perché nelle routine che eseguono il salvataggio del back-ground non è possibile
        ' referenziare l'alberatura che potrebbe essere eliminata. Questi valori vengono passati alle SP anche per cercare di velocizzare l'esecuzione locale
        ' e ridurre il numero di chiamate al database
        Me.SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
        Me.SIDArea = NodoSelezionato.Tag.SIDArea
        Me.SIDSito = NodoSelezionato.Tag.SIDSito
        Me.SIDBuilding = NodoSelezionato.Tag.SIDBuilding
        Me.SIDPiano = NodoSelezionato.Tag.SIDPiano
        Me.SIDRoom = NodoSelezionato.Tag.SIDRoom
        Me.SIDPostazione = NodoSelezionato.Tag.SIDPostazione
        Me.SIDHardware = NodoSelezionato.Tag.SIDHardware

        ' If loading fails, the method returns without ever showing the form, so the caller gets
        ' no dialog at all.
        If Not ControlloModificaHardware.CaricaDati(NomeServer, NomeDatabase, ConnectionTimeOut, VersioneDatabase, Me.SIDOrganizzazione, Me.SIDArea, Me.SIDSito, Me.SIDBuilding, Me.SIDPiano, Me.SIDRoom, Me.SIDPostazione, Me.SIDHardware) Then
            Exit Sub
        End If

        ' The title comes from the control's extended hardware description. It is refreshed again
        ' on every change, because edits can alter that description.
        Me.Text = ControlloModificaHardware.StringaHardwareEstesa

        ' Blocks until the dialog closes; the Load handler runs at this point, after CaricaDati
        ' has already completed.
        Me.ShowDialog()
    End Sub
    ''' <summary>
    ''' Any close with pending changes asks for confirmation. Yes lets the form close and drops the
    ''' edits, and No cancels the close. Without pending changes the form always closes.
    ''' </summary>
    Private Sub FormProprietàHardware_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If ValoriModificati_internal Then
            If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Chiudendo_la_finestra_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                e.Cancel = False
            Else
                e.Cancel = True
            End If
        Else
            e.Cancel = False
        End If
    End Sub
    ''' <summary>
    ''' Localises the buttons, resets the pending-changes flag and sets a fixed tab order: Help 0,
    ''' Save 1, Attach and Send 2, Print 3, Log 4, OK 5, Cancel 6, Apply 7.
    ''' </summary>
    Private Sub FormProprietàHardware_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        GlobalizzaControlli()

        ' Cleared after CaricaDati has already run, so the dialog opens with no pending changes
        ' whatever happened while the control was being filled.
        ValoriModificati_internal = False

        Dim ProgressivoPerTabOrder As Integer = 0

        ButtonHelp.TabIndex = ProgressivoPerTabOrder
        ProgressivoPerTabOrder = ProgressivoPerTabOrder + 1
        ButtonSalva.TabIndex = ProgressivoPerTabOrder
        ProgressivoPerTabOrder = ProgressivoPerTabOrder + 1
        ButtonAllegaEInvia.TabIndex = ProgressivoPerTabOrder
        ProgressivoPerTabOrder = ProgressivoPerTabOrder + 1
        ButtonStampa.TabIndex = ProgressivoPerTabOrder
        ProgressivoPerTabOrder = ProgressivoPerTabOrder + 1
        ButtonLogModifiche.TabIndex = ProgressivoPerTabOrder
        ProgressivoPerTabOrder = ProgressivoPerTabOrder + 1
        ButtonOK.TabIndex = ProgressivoPerTabOrder
        ProgressivoPerTabOrder = ProgressivoPerTabOrder + 1
        ButtonAnnulla.TabIndex = ProgressivoPerTabOrder
        ProgressivoPerTabOrder = ProgressivoPerTabOrder + 1
        ButtonApplica.TabIndex = ProgressivoPerTabOrder
    End Sub
    ''' <summary>
    ''' Only the OK, Cancel and Apply captions come from resources here.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
        ButtonApplica.Text = My.Resources.Applica
    End Sub
    Private Sub ControlloModificaHardware_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloModificaHardware.Load

    End Sub
    ''' <summary>
    ''' Raised by the control on edits. Enabling Apply and marking the form dirty here is what makes
    ''' Apply usable and makes closing ask for confirmation.
    ''' </summary>
    Private Sub ControlloModificaHardware_ValoriModificati() Handles ControlloModificaHardware.ValoriModificati
        ValoriModificati_internal = True
        ButtonApplica.Enabled = True
        Me.Text = ControlloModificaHardware.StringaHardwareEstesa
    End Sub
    ''' <summary>
    ''' Raised after the control saves, so the next close does not prompt and Apply is disabled
    ''' until another edit.
    ''' </summary>
    Private Sub ControlloModificaHardware_ValoriSalvati() Handles ControlloModificaHardware.ValoriSalvati
        ValoriModificati_internal = False
        ButtonApplica.Enabled = False
    End Sub
    ''' <summary>
    ''' Opens the hardware-properties topic from the help file configured in Help35.
    ''' </summary>
    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        Dim ConfigurazioneHelp As New LanleRix.StoredProcedures.Help35
        Dim ModuliComuni As New LanleRix.ModuliComuni.ModuliComuni(30)

        ModuliComuni.ShowHelp(Me, ConfigurazioneHelp.HelpFile, HelpNavigator.Topic, ConfigurazioneHelp.TPAssetSchedeHardwareProprietà)
    End Sub
    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
    End Sub
    Private Sub ButtonStampa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonStampa.Click
            ControlloModificaHardware.StampaSchedaHardware()
    End Sub
    ''' <summary>
    ''' Delegates the XML export to ModuliComuni, passing only the server, the database and the
    ''' organisation and hardware identifiers.
    ''' </summary>
    Private Sub ButtonSalva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSalva.Click
        Dim ModuliComuni As New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)
        Dim sPathXML As String

        sPathXML = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)


        ModuliComuni.SalvaOggettoHardwareXML(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDHardware)
    End Sub
    Private Sub ButtonAllegaEInvia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAllegaEInvia.Click
        Dim AppOutlook As Object
        Dim NuovoMessaggio As Object
        Dim ModuliComuni As New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)
        Dim OggettoPosta As String = ""
        Dim NomeFileXML As String = ""

        ' Outlook automation is refused when the process runs elevated, so the action stops with a
        ' warning before any file is produced.
        If ModuliComuni.IsAdministrator Then
            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            Exit Sub
        End If

        ' The returned value is the source passed to Attachments.Add, and NomeFileXML is what
        ' appears in the mail subject.
        OggettoPosta = ModuliComuni.SalvaOggettoHardwareXMLPerAllegatoMail(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDHardware, NomeFileXML)

        ' Inviamo il file XML con Outlook
        Try
            ' Late-bound COM automation through CreateObject, so any failure to start or drive
            ' Outlook lands in the Catch and is reported with the system message.
            AppOutlook = CreateObject("Outlook.application")
            Dim VersioneOutlook As Int16 = Val(AppOutlook.GetNameSpace("MAPI").Application.Version)
            ' In the Outlook object model, item type 0 is a mail item and attachment type 1 adds
            ' the file by value. Display only opens the draft, and the user still has to send it.
            NuovoMessaggio = AppOutlook.createitem(0)
            NuovoMessaggio.Subject = My.Resources.Invio_oggetto_hardware + ": " + NomeFileXML
            NuovoMessaggio.Attachments.Add(OggettoPosta, 1)
            NuovoMessaggio.Display()
        Catch ex As Exception
            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio + " " + ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub
    Private Sub ButtonLogModifiche_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLogModifiche.Click

        ' The wait cursor covers the time the control spends gathering and showing the change
        ' list.
        Me.Cursor = Cursors.WaitCursor

        ControlloModificaHardware.MostraElencoModifiche()

        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' The form closes only if the save succeeds. On failure it stays open with the edits intact.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        If ControlloModificaHardware.SPHardwareCreaOModifica Then
            ' Refreshes the stored node so the tree reflects the saved values.
            ControlloAlbero_internal.AggiornaNodo(NodoSelezionato_internal)
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Same save and tree refresh as OK, but the dialog stays open for further edits.
    ''' </summary>
    Private Sub ButtonApplica_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonApplica.Click
        If ControlloModificaHardware.SPHardwareCreaOModifica Then
            ControlloAlbero_internal.AggiornaNodo(NodoSelezionato_internal)
        End If
    End Sub
End Class
