' A modal dialog that shows one hardware record through the embedded ControlloModificaHardware
' control, saves it on OK, and can export it as XML, attach it to an Outlook mail, print it or
' list its changes. ShowDialogConDati is the entry point: it initialises the connection settings
' once, stores the location and hardware identifiers, and has the control load the record. Only if
' loading succeeds does it show the form, and it returns whether a save went through. The
' control's ValoriModificati and ValoriSalvati events switch a dirty flag that FormClosing checks
' before letting unsaved edits be dropped.
Imports System.Data.SqlClient
Imports Microsoft.Msagl.Core.Layout
Imports System.ServiceProcess

Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports LanleRix.ModuliStampa

Public Class FormSchedaHardware302

    Private CONTRATTO_SENZA_SCADENZA As String = "I"
    Private CONTRATTO_A_SCADENZA As String = "S"
    Private CONTRATTO_A_CONSUMO As String = "C"

    ''' <summary>
    ''' Guard that lets InizializzaControllo run its body only on the first call for this instance.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False ' Inizializzato?

    Private FormatoDataOraLunga_internal As String
    Private FormatoDataLunga_internal As String
    Private FormatoDataOraBreve_internal As String
    Private FormatoDataBreve_internal As String

    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Short
    Private VersioneDataBase_internal As System.Version
    Dim ConfigurazioneLanleRix_internal As New ConfigurazioneLanleRix

    Private ChiaviRegistro_internal As ChiaviRegistro
    Private LogiXSP_internal As SP

    Private NodoPadre As TreeNode
    Private FinestraInCaricamento As Boolean
    ''' <summary>
    ''' Dirty flag: set by the control's ValoriModificati event, cleared by ValoriSalvati and on
    ''' Load, and read by FormClosing to decide whether to ask before closing.
    ''' </summary>
    Private ValoriModificati_internal As Boolean
    ''' <summary>
    ''' Becomes True only after OK has saved successfully; ShowDialogConDati returns it to the
    ''' caller once the dialog closes.
    ''' </summary>
    Private OggettoModificato As Boolean
    Private ConnessioneSQL As SqlConnection
    Private ComandoSQL As SqlCommand
    Private TabellaSQL As SqlDataReader
    Private ErroreConnessioneSQL As Boolean
    Private ErroreComandoSQL As Boolean
    Private ErroreTabellaSQL As Boolean
    Private DescrizioneErroreSQL As String = ""
    Private StringaSQL As String = ""

    ''' <summary>
    ''' These identifiers are filled by ShowDialogConDati; SIDOrganizzazione and SIDHardware are
    ''' later passed to the XML export and mail attachment buttons.
    ''' </summary>
    Private SIDOrganizzazione As Guid
    Private SIDArea As Guid
    Private SIDSito As Guid
    Private SIDBuilding As Guid
    Private SIDPiano As Guid
    Private SIDRoom As Guid
    Private SIDPostazione As Guid
    Private SIDHardware As Guid
    Private DescrizioneHardware As String = ""
    Private NomeNetBIOS As String = ""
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
    Private RAM As Long
    Private NumeroCPU As Int16
    Private NumeroCore As Int16
    Private NumeroVCPU As Int16
    Private TipoCPU As String = ""
    Private VelocitàCPU As Integer
    Private DataUltimaLogin As Date
    Private LoginUtente As String = ""
    Private NomeUtente As String = ""
    Private NumeroBolla As String = ""
    Private DataBolla As String = ""
    Private Matricola As String = ""
    Private SerialNumber As String = ""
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
    Private UUID As Guid
    Private SIDFlag1Hardware As Guid
    Private NoteFlag1Hardware As String = ""
    Private SIDFlag2Hardware As Guid
    Private NoteFlag2Hardware As String = ""
    Private SIDFlag3Hardware As Guid
    Private NoteFlag3Hardware As String = ""
    Private IMEI As String = ""
    Private PUK As String = ""
    Private MSISDN As String = ""
    Private EreditaProprietarioDaPostazione As Boolean
    Private EreditaCentriCostoDaProprietario As Boolean
    Private SIDPostazioneProprietario As Guid
    Private SIDContratto As Guid
    Private DescrizioneContratto As String = ""
    Private TipoContratto As String = ""
    Private DataScadenzaContratto As Date
    Private NumeroTicketMax As Long
    Private NumeroTicketUsati As Long
    Private SIDPriorità As Guid
    Private DescrizionePriorità As String = ""
    Private MinutiResponse As Integer
    Private MinutiFix As Integer
    Private SIDCopertura As Guid
    Private DescrizioneCopertura As String = ""

    ''' <summary>
    ''' The body runs only once per instance, so later calls with another server, database or
    ''' timeout change nothing and the first values stay in force.
    ''' </summary>
    Public Sub InizializzaControllo(ByVal NomeServer As String,
                                    ByVal NomeDatabase As String,
                                    ByVal ConnectionTimeOut As Short)

        If SwControlloInizializzato_internal = False Then

            SwControlloInizializzato_internal = True

            ChiaviRegistro_internal = New ChiaviRegistro
            ' The SP object is built with the timeout before the version query, because
            ' VersioneRidottaDatabase below is called on it.
            LogiXSP_internal = New SP(ConnectionTimeOut)

            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut

            ' The database version is read once here and then passed to the control's CaricaDati
            ' on every ShowDialogConDati call.
            VersioneDataBase_internal = LogiXSP_internal.VersioneRidottaDatabase(NomeServer_internal, NomeDataBase_internal)

            ' Date formats are copied from the registry defaults when the dialog is first
            ' initialised.
            FormatoDataOraLunga_internal = ChiaviRegistro_internal.Default_FormatoDataOraLunga
            FormatoDataLunga_internal = ChiaviRegistro_internal.Default_FormatoDataLunga
            FormatoDataOraBreve_internal = ChiaviRegistro_internal.Default_FormatoDataOraBreve
            FormatoDataBreve_internal = ChiaviRegistro_internal.Default_FormatoDataBreve

        End If
    End Sub
    Public Function ShowDialogConDati(ByVal NomeServer As String,
                                      ByVal NomeDataBase As String,
                                      ByVal ConnectionTimeOut As Short,
                                      ByVal Organizzazione As Guid,
                                      ByVal Area As Guid,
                                      ByVal Sito As Guid,
                                      ByVal Building As Guid,
                                      ByVal Piano As Guid,
                                      ByVal Room As Guid,
                                      ByVal Postazione As Guid,
                                      ByVal Hardware As Guid) As Boolean

        ' Initialisation is repeated on each call, but the guard flag makes it a no-op after the
        ' first one.
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

        SIDOrganizzazione = Organizzazione
        SIDArea = Area
        SIDSito = Sito
        SIDBuilding = Building
        SIDPiano = Piano
        SIDRoom = Room
        SIDPostazione = Postazione
        SIDHardware = Hardware

        ' If CaricaDati returns False the form is never shown, Load does not run, and the function
        ' returns the current OggettoModificato, which is False on a fresh instance.
        If ControlloModificaHardware.CaricaDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, Organizzazione, Area, Sito, Building, Piano, Room, Postazione, Hardware) Then
            ' The title is taken from the control's extended description before showing, and the
            ' ValoriModificati handler keeps it in step with later edits.
            Me.Text = ControlloModificaHardware.StringaHardwareEstesa
            Me.ShowDialog()
        End If

        ' Reached only after ShowDialog returns, so the value shows whether OK saved during this
        ' session.
        Return OggettoModificato

    End Function
    ''' <summary>
    ''' With unsaved changes the user is asked to confirm; answering No sets Cancel and keeps the
    ''' form open. Without changes the close always proceeds.
    ''' </summary>
    Private Sub FormSchedaHardware302_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing


        If ValoriModificati_internal = True Then

            If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, My.Resources.Attenzione) = vbYes Then
                e.Cancel = False
            Else
                e.Cancel = True
            End If

        Else
            e.Cancel = False
        End If

    End Sub
    ''' <summary>
    ''' Each time the form opens, both flags are reset so a previous session's state does not carry
    ''' over, and then the button labels and tab order are set.
    ''' </summary>
    Private Sub FormSchedaHardware302_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ValoriModificati_internal = False
        OggettoModificato = False

        GlobalizzaControlli()

        Dim Indice As Integer = 0
        ' Tab order runs left to right over the buttons: Help 0, Salva 1, AllegaEInvia 2, Stampa
        ' 3, LogModifiche 4, OK 5, Annulla 6.
        ButtonHelp.TabIndex = Indice : Indice = Indice + 1
        ButtonSalva.TabIndex = Indice : Indice = Indice + 1
        ButtonAllegaEInvia.TabIndex = Indice : Indice = Indice + 1
        ButtonStampa.TabIndex = Indice : Indice = Indice + 1
        ButtonLogModifiche.TabIndex = Indice : Indice = Indice + 1
        ButtonOK.TabIndex = Indice : Indice = Indice + 1
        ButtonAnnulla.TabIndex = Indice

    End Sub
    ''' <summary>
    ''' Only the OK and Annulla captions are taken from the localised resources here.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla

    End Sub
    Private Sub ButtonAnnulla_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click

    End Sub
    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ' The form closes only when the control reports a successful create or update; on False it
        ' stays open with the edits in place.
        If ControlloModificaHardware.SPHardwareCreaOModifica Then
            OggettoModificato = True
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Every change reported by the control marks the form dirty and refreshes the title from the
    ''' control's current description.
    ''' </summary>
    Private Sub ControlloModificaHardware_ValoriModificati() Handles ControlloModificaHardware.ValoriModificati
        ValoriModificati_internal = True
        Me.Text = ControlloModificaHardware.StringaHardwareEstesa
    End Sub
    ''' <summary>
    ''' When the control reports its values saved, the dirty flag is cleared so closing no longer
    ''' asks for confirmation.
    ''' </summary>
    Private Sub ControlloModificaHardware_ValoriSalvati() Handles ControlloModificaHardware.ValoriSalvati
        ValoriModificati_internal = False
    End Sub
    Private Sub ButtonHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        Dim LH As New StoredProcedures.Help35
        ' The help helper is built with a fixed timeout of 30 rather than the stored
        ' ConnectionTimeOut_internal.
        Dim MC As New ModuliComuni.ModuliComuni(30)
        MC.ShowHelp(Me, LH.HelpFile, HelpNavigator.Topic, LH.TPAssetSchedeHardwareProprietà)
    End Sub
    Private Sub ButtonStampa_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonStampa.Click

        ControlloModificaHardware.StampaSchedaHardware()

    End Sub
    Private Sub ButtonLogModifiche_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonLogModifiche.Click

        ' The wait cursor covers the control's change-log call, and the default cursor comes back
        ' once that call returns.
        Cursor = Cursors.WaitCursor
        ControlloModificaHardware.MostraElencoModifiche()
        Cursor = Cursors.Default

    End Sub
    Private Sub ButtonSalva_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonSalva.Click

        Dim ModuliComuni_ = New ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)
        Dim NomeCartellaMieiDocumenti As String
        NomeCartellaMieiDocumenti = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        ' The export is identified by the organisation and hardware identifiers stored by
        ' ShowDialogConDati, not by the data currently being edited in the control.
        ModuliComuni_.SalvaOggettoHardwareXML(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDHardware)

    End Sub
    Private Sub ButtonAllegaEInvia_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAllegaEInvia.Click

        Dim ModuliComuni_ = New ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)
        Dim NomeFile As String = ""
        Dim NomeFileLungo As String = ""
        ' The returned file path becomes the mail attachment, and NomeFileLungo is used afterwards
        ' in the subject line.
        NomeFile = ModuliComuni_.SalvaOggettoHardwareXMLPerAllegatoMail(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDHardware, NomeFileLungo)

        Try

            ' Outlook is driven through late-bound COM, so a missing or failing installation
            ' raises here and ends in the Catch below.
            Dim OutApp As Object = CreateObject("Outlook.application")
            Dim EmailD As Object

            Dim VersioneOutlook As Short = Val(OutApp.GetNameSpace("MAPI").Application.Version)

            ' Item type 0 creates a mail item; the attachment is added by value (1), and Display
            ' opens the draft for the user to send instead of sending it.
            EmailD = OutApp.createitem(0)
            EmailD.Subject = My.Resources.Invio_oggetto_hardware & " " & NomeFileLungo
            EmailD.Attachments.Add(NomeFile, 1)
            EmailD.Display

        Catch ex As Exception
            ' The exception text is appended so the user sees why Outlook could not be used.
            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End Try

    End Sub

End Class
