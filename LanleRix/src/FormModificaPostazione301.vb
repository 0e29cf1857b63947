' Dialog for viewing and editing one workstation's properties. A workstation list window opens it
' through ShowDialogConDati, which reads the workstation's area, site, building, floor and room
' keys from the Postazioni table, loads them into the embedded OggettoProprietàPostazione301
' control and shows the form modally. The control raises events that mark edits as pending; the
' form mirrors that state on ButtonApplica and asks before closing or moving away from a row with
' unsaved edits. Back and forward walk the caller's grid by moving its selected row and querying
' the database again, while OK and Apply write the control's values through a stored procedure and
' ask the list window to reread the grid row. Other buttons export the workstation to XML, attach
' that export to an Outlook message, locate it in the asset tree or open help, all using settings
' that InizializzaControllo stores on the first call of ShowDialogConDati.
Option Explicit On

Imports LanleRix.ModuliComuni.ModuliComuni
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports LanleRix.Struttura

''' <summary>
''' Modal form whose state lives in the fields below: connection settings captured on the first
''' initialization, the keys of the workstation on screen, and references to the caller's grid, list
''' window and asset view, which the navigation, save and locate handlers reuse while the dialog is
''' open.
''' </summary>
Public Class FormModificaPostazione301

#Region "Dichiarazione variabili di modulo"
    ''' <summary>
    ''' Value returned by ShowDialogConDati once the dialog closes; only a save by OK or Apply
    ''' without a procedure error sets it to True, and nothing resets it, so on a reused instance
    ''' one successful save keeps it True.
    ''' </summary>
    Dim ValoreRitorno As Boolean=False

    ' Variabili di configurazione dell'ambiente
    Dim SwControlloInizializzato_internal As Boolean = False

    ''' <summary>
    ''' Date formats copied from the registry defaults during InizializzaControllo.
    ''' </summary>
    Dim FormatoDataOraLunga_internal As String
    Dim FormatoDataLunga_internal As String
    Dim FormatoDataOraBreve_internal As String
    Dim FormatoDataBreve_internal As String

    ''' <summary>
    ''' Server, database and timeout captured by the first InizializzaControllo call; the
    ''' navigation, export, mail and save handlers use these copies, not the arguments of a later
    ''' ShowDialogConDati call.
    ''' </summary>
    Dim NomeServer_internal As String
    Dim NomeDataBase_internal As String
    Dim ConnectionTimeOut_internal As Short
    ''' <summary>
    ''' Reduced database version, read once during initialization through the SP helper.
    ''' </summary>
    Dim VersioneDataBase_internal As Version

    Dim ConfigurazioneLanleRix_internal As New StoredProcedures.ConfigurazioneLanleRix
    Dim ChiaviRegistro_internal As ChiaviRegistro
    ''' <summary>
    ''' SP helper that builds connection strings and runs the create-or-modify procedure; after each
    ''' procedure call its ErroreProcedura and DescrizioneErrore properties report the outcome.
    ''' </summary>
    Dim LogiXSP_internal As SP

    ''' <summary>
    ''' Keys of the workstation on screen: SIDOrganizzazione and SIDPostazione come from the caller
    ''' or from a grid row's Tag, the other five from the Postazioni query, and all seven are passed
    ''' together to the control's CaricaDati.
    ''' </summary>
    Dim SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione As Guid
    ''' <summary>
    ''' Grid owned by the list window; its selected row marks the current workstation, back and
    ''' forward move that selection, and each row's Tag must hold a PuntatoreOggettoPostazione.
    ''' </summary>
    Dim GrigliaPostazioni As DataGridView
    ''' <summary>
    ''' List window asked to reread the selected grid row after a successful save.
    ''' </summary>
    Dim FinestraElencoPostazioni301 As FormElencoPostazioniEreditato301
    ''' <summary>
    ''' Asset view whose tree roots ButtonTrova searches for a connection matching this form's
    ''' server and database.
    ''' </summary>
    Dim PuntatoreAsset As Asset

#End Region

    ''' <summary>
    ''' Runs its body once per form instance: a second call returns at the guard, so later server,
    ''' database or timeout values are ignored and the fields keep the first call's settings. The SP
    ''' helper must exist and the server and database fields must be set before
    ''' VersioneRidottaDatabase reads them.
    ''' </summary>
    Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)
        If SwControlloInizializzato_internal = True Then
            Exit Sub ' Caso di doppia inizializzazione
        End If

        ' The flag is set before the database access below, so if reading the version throws, a
        ' later call returns at the guard instead of retrying the setup.
        SwControlloInizializzato_internal = True

        ' Viene caricata la configurazione del programma
        ChiaviRegistro_internal = New LanleRix.Registry.ChiaviRegistro
        ' The helper takes the timeout of the first call; later timeouts never reach it.
        LogiXSP_internal = New StoredProcedures.SP(ConnectionTimeOut)

        ' Viene letta la versione del database
        NomeServer_internal = NomeServer
        NomeDataBase_internal = NomeDatabase
        ConnectionTimeOut_internal = ConnectionTimeOut

        VersioneDataBase_internal = LogiXSP_internal.VersioneRidottaDatabase(NomeServer_internal, NomeDataBase_internal)

        ' Vengono inizializzate le variabili con i formati di default
        FormatoDataOraLunga_internal = ChiaviRegistro_internal.Default_FormatoDataOraLunga
        FormatoDataLunga_internal = ChiaviRegistro_internal.Default_FormatoDataLunga
        FormatoDataOraBreve_internal = ChiaviRegistro_internal.Default_FormatoDataOraBreve
        FormatoDataBreve_internal = ChiaviRegistro_internal.Default_FormatoDataBreve

    End Sub
    ''' <summary>
    ''' Entry point for the caller: initializes, stores the caller's keys and references, looks up
    ''' the workstation's location keys and, only when the row exists, loads the control and shows
    ''' the form modally. The function result set inside the method serves only as a found flag; the
    ''' value returned is ValoreRitorno, which only OK or Apply set.
    ''' </summary>
    Friend Function ShowDialogConDati(ByVal NomeServer As String, _
                                         ByVal NomeDataBase As String, _
                                         ByVal ConnectionTimeOut As Short, _
                                         ByVal Organizzazione As Guid, _
                                         ByVal Postazione As Guid, _
                        ByRef Griglia As DataGridView, _
                        ByRef PuntaAsset As Asset, _
                        ByRef FinestraElenco As FormElencoPostazioniEreditato301) As Boolean

        ' Carica i dati nella finestra di gestione delle proprietà di un cespite e presenta la finestra
        ShowDialogConDati = False

        Dim ConnessioneDB As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim DataReader As SqlClient.SqlDataReader

        Dim SwErrore As Boolean = False
        Dim Sql_Text As String = ""
        Dim DescrizioneErrore As String = ""

        ' Inizializza il controllo
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

        ' Kept in fields because the navigation, locate and save handlers run later, while the
        ' dialog is open, and need the caller's grid, list window and asset view.
        SIDOrganizzazione = Organizzazione
        SIDPostazione = Postazione
        GrigliaPostazioni = Griglia
        FinestraElencoPostazioni301 = FinestraElenco
        PuntatoreAsset = PuntaAsset

        ' Accede al database
        ConnessioneDB = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer, NomeDataBase))

        ' The connection string is built from this call's arguments, which match the stored copies
        ' only on the instance's first initialization. An open failure is recorded in SwErrore and
        ' its message shown below instead of being raised.
        Try
            ConnessioneDB.Open()
        Catch ExcErr As Exception
            SwErrore = True
            DescrizioneErrore = ExcErr.Message
        End Try

        If SwErrore = False Then
            ' Accede alla postazione
            Sql_Text = "Select SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom"
            Sql_Text += " from Postazioni"
            Sql_Text += " where SIDOrganizzazione = @SIDOrganizzazione"
            Sql_Text += "   and SIDPostazione = @SIDPostazione"

            ' Both keys are passed as parameters; only the first returned row is read.
            Comando = New SqlClient.SqlCommand(Sql_Text, ConnessioneDB)
            ' AddWithValue infers the parameter type from the Guid values.
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Comando.Parameters.AddWithValue("@SIDPostazione", SIDPostazione)
            Try
                DataReader = Comando.ExecuteReader()
            Catch ExcErr As Exception
                SwErrore = True
                DescrizioneErrore = ExcErr.Message
            End Try

            If SwErrore = False Then
                With DataReader
                    If .HasRows = True Then
                        ' Carica i codici dei vari oggetti
                        .Read()

                        ' Columns are read by position, so their order must match the select list:
                        ' area, site, building, floor, room. GetGuid cannot read a NULL column
                        ' value.
                        SIDArea = .GetGuid(0)
                        SIDSito = .GetGuid(1)
                        SIDBuilding = .GetGuid(2)
                        SIDPiano = .GetGuid(3)
                        SIDRoom = .GetGuid(4)

                        ' Marks the workstation as found; this gates loading and showing the
                        ' dialog below but is not the value the function returns.
                        ShowDialogConDati = True

                    Else
                        ' A missing row is reported here and leaves the found flag False, so
                        ' nothing is loaded or shown.
                        MsgBox(My.Resources.La_postazione_selezionata_non_esiste, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                    .Close()
                End With

            Else

                ' A query error is shown with the exception text, and the dialog is not opened.
                MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End If

            ConnessioneDB.Close()
        Else
            ' An open failure is shown the same way; no query runs and the dialog is not opened.
            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        ' Se è tutto OK carica il controllo
        If ShowDialogConDati = True Then
            ' Carica il controllo
            OggettoProprietàPostazione301.CaricaDati(NomeServer, _
                                                    NomeDataBase, _
                                                    ConnectionTimeOut, _
                                                    SIDOrganizzazione, _
                                                    SIDArea, _
                                                    SIDSito, _
                                                    SIDBuilding, _
                                                    SIDPiano, _
                                                    SIDRoom, _
                                                    SIDPostazione)

            ' The title is built after CaricaDati and RefreshPostazione so it uses the description
            ' the control holds once loaded.
            OggettoProprietàPostazione301.RefreshPostazione()

            Text = My.Resources.Proprietà_postazione + " " + OggettoProprietàPostazione301.DescrizionePostazione
            ' ShowDialog blocks until the form closes; Load runs inside it and the save buttons
            ' may change ValoreRitorno meanwhile, so the return value is read only afterwards.
            ShowDialog()
        End If

        ' Example: on a fresh instance whose lookup found no row, the dialog never opens and False
        ' is returned; otherwise the result is whatever the save buttons left.
        Return ValoreRitorno

    End Function

    ''' <summary>
    ''' Handles the form's Load event, raised inside ShowDialog: sets the localized captions,
    ''' restores the full title and fixes the keyboard order before focus goes to the properties
    ''' control.
    ''' </summary>
    Private Sub FormProprietàPostazione301_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Regola l'ordine di tabulazione dei controlli della finestra 
        Dim OrdineTabulazione As Integer = 0

        ' Load is raised inside ShowDialog, after ShowDialogConDati has put the workstation
        ' description into the title. This call replaces that title with the bare caption, so the
        ' full title is set again right after it.
        ' Navigation and abandoned edits set the full title again.
        GlobalizzaControlli()
        Text = My.Resources.Proprietà_postazione + " " + OggettoProprietàPostazione301.DescrizionePostazione

        ' Tab order is assigned in sequence: control 0, Help 1, Save 2, Send 3, Find 4, Back 5,
        ' Forward 6, OK 7, Cancel 8. ButtonApplica gets no index here and keeps its designer
        ' value; a new button must be slotted into this sequence.
        OggettoProprietàPostazione301.TabIndex = OrdineTabulazione
        OrdineTabulazione += 1

        ButtonHelp.TabIndex = OrdineTabulazione
        OrdineTabulazione += 1


        ButtonSalva.TabIndex = OrdineTabulazione
        OrdineTabulazione += 1

        ButtonInviaA.TabIndex = OrdineTabulazione
        OrdineTabulazione += 1

        ButtonTrova.TabIndex = OrdineTabulazione
        OrdineTabulazione += 1

        ButtonIndietro.TabIndex = OrdineTabulazione
        OrdineTabulazione += 1

        ButtonAvanti.TabIndex = OrdineTabulazione
        OrdineTabulazione += 1

        ButtonOK.TabIndex = OrdineTabulazione
        OrdineTabulazione += 1

        ButtonAnnulla.TabIndex = OrdineTabulazione

        ' Focus is set last, after every tab index, so keyboard input starts in the properties
        ' control.
        OggettoProprietàPostazione301.Focus()
    End Sub

    ''' <summary>
    ''' Only the title and the OK, Cancel and Apply captions are localized here; the other buttons
    ''' keep their designer texts.
    ''' </summary>
    Sub GlobalizzaControlli()
        Text = My.Resources.Proprietà_postazione

        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
        ButtonApplica.Text = My.Resources.Applica

    End Sub

#Region "Gestione pulsanti di comando"
    ''' <summary>
    ''' Runs for every close, including Cancel and the close after a successful OK. It asks only
    ''' while SwValoriModificati is set; ButtonOK clears that flag before closing, so a saved form
    ''' closes without the prompt. Answering No cancels the close and keeps the edits on screen.
    ''' </summary>
    Private Sub FormProprietàPostazione301_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If OggettoProprietàPostazione301.SwValoriModificati = True Then
            If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                e.Cancel = False
            Else
                e.Cancel = True
            End If
        Else
            e.Cancel = False
        End If
    End Sub
    ''' <summary>
    ''' Opens the workstation properties help topic, taking the help file and topic identifier from
    ''' Help35.
    ''' </summary>
    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click

        Dim PuntatoreHelp As New StoredProcedures.Help35
        Dim FunzioniComuni As New ModuliComuni.ModuliComuni(30)

        FunzioniComuni.ShowHelp(Me, _
                               PuntatoreHelp.HelpFile, _
                               CStr(HelpNavigator.Topic), _
                               PuntatoreHelp.TPAssetSchedePostazioneProprietà)

    End Sub
    ''' <summary>
    ''' Exports the workstation to XML through the shared helper, passing only the stored server and
    ''' database and the control's organization and workstation keys.
    ''' </summary>
    Private Sub ButtonSalva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSalva.Click
        Dim FunzioniComuni As New ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        FunzioniComuni.SalvaOggettoPostazioneXML(NomeServer_internal, _
                                                NomeDataBase_internal, _
                                                OggettoProprietàPostazione301.SIDOrganizzazione, _
                                                OggettoProprietàPostazione301.SIDPostazione)

    End Sub
    ''' <summary>
    ''' Builds an XML attachment file for the current workstation and opens a new Outlook message
    ''' carrying it, for the user to finish and send.
    ''' </summary>
    Private Sub ButtonInviaA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonInviaA.Click
        Dim FunzioniComuni As New ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)
        Dim LocaleNomeFileSQL As String = ""

        ' Refused while the program runs with administrative privileges; the check happens before
        ' any attachment file is written.
        If FunzioniComuni.IsAdministrator = True Then
            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, _
                    MsgBoxStyle.Exclamation, _
                    My.Resources.Attenzione)
            Exit Sub
        End If

        ' Uses the form's SID fields rather than the control's; a successful navigation sets both
        ' to the same workstation. The returned path is attached below.
        LocaleNomeFileSQL = FunzioniComuni.SalvaOggettoPostazioneXMLPerAllegatoMail(NomeServer_internal, _
                                                                             NomeDataBase_internal, _
                                                                             SIDOrganizzazione, _
                                                                             SIDPostazione, _
                                                                             OggettoProprietàPostazione301.DescrizionePostazione)

        Try
            ' Apre Outlook
            Dim OutLook As Object
            ' Late-bound COM automation, so no Outlook reference is needed at build time; if
            ' Outlook is missing or cannot start, CreateObject throws and the Catch shows the
            ' system message.
            OutLook = CreateObject("Outlook.application")

            Dim MapiPro As Object
            Dim ApplicPro As Object
            Dim Ver As Short
            Dim objEmail As Object

            MapiPro = OutLook.GetNameSpace("MAPI")
            ApplicPro = MapiPro.Application
            Ver = CShort(Val(ApplicPro.Version))

            ' Puntatori applicazione

            objEmail = OutLook.createitem(0)

            ' Item type 0 in Outlook's object model is a mail item; its subject joins a resource
            ' prefix and the workstation description.
            objEmail.Subject = My.Resources.Invio_postazione + ": " + OggettoProprietàPostazione301.DescrizionePostazione
            objEmail.Attachments.Add(LocaleNomeFileSQL, 1)

            ' Display shows the draft without sending it, leaving the send to the user.
            objEmail.Display

        Catch ExcErr As Exception
            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio + " " + ExcErr.Message, _
                   MsgBoxStyle.Critical, _
                   My.Resources.Attenzione)
        End Try

    End Sub
    ''' <summary>
    ''' Brings the asset tree into view and selects this workstation there. Reading Nodes(0) only
    ''' tests whether any connection exists: on an empty tree it throws, which becomes Nothing and
    ''' the "no connection" message.
    ''' </summary>
    Private Sub ButtonTrova_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonTrova.Click

        Dim Nodo As TreeNode
        Dim SwTrovato As Boolean = False

        Try
            Nodo = PuntatoreAsset.Albero.Nodes(0)
        Catch ExcErr As Exception
            Nodo = Nothing
        End Try


        ' Shows the structure panel through the main MDI window when its toolbar button is
        ' unchecked, before focusing the asset view.
        If FinestraMDIMain_global.ToolStripButtonStruttura.Checked = False Then
            FinestraMDIMain_global.MostraStrutturaRichiestaDaFinestraMDIClient()
        End If

        PuntatoreAsset.Focus()
        If Nodo Is Nothing Then
            MsgBox(My.Resources.Nessuna_connessione_presente, MsgBoxStyle.Critical, My.Resources.Attenzione)
        Else
            For Each Nodo In PuntatoreAsset.Albero.Nodes
                ' Tag is read late-bound, so every root node's Tag must expose NomeServer and
                ' NomeDataBase. The comparison ignores case: a root for MYSERVER matches a stored
                ' myserver. Any matching root sets the flag; the loop does not stop early.
                If UCase(Nodo.Tag.NomeServer) = UCase(NomeServer_internal) And UCase(Nodo.Tag.NomeDataBase) = UCase(NomeDataBase_internal) Then
                    SwTrovato = True
                End If
            Next

            ' Presenta la postazione
            If SwTrovato = True Then
                With OggettoProprietàPostazione301
                    ' The location keys come from the control, so the tree is searched for the
                    ' workstation as last loaded there.
                    PuntatoreAsset.MostraPostazione(NomeServer_internal, _
                                                 NomeDataBase_internal, _
                                                 .SIDOrganizzazione, _
                                                 .SIDArea, _
                                                 .SIDSito, _
                                                 .SIDBuilding, _
                                                 .SIDPiano, _
                                                 .SIDRoom, _
                                                 .SIDPostazione)
                End With
            Else
                MsgBox(My.Resources.Nessuna_connessione_al_server + " [" + NomeServer_internal + "] " + My.Resources.e_al_database + " [" + NomeDataBase_internal + "] " + My.Resources.è_stata_trovata_Impossibile_completare_l_operazione, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Closing goes through the Closing handler, which may ask before discarding edits;
    ''' ValoreRitorno keeps whatever an earlier Apply set.
    ''' </summary>
    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        Me.Close()
    End Sub
#End Region

#Region "Gestione degli eventi del controllo"
    Private Sub OggettoProprietàPostazione301_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OggettoProprietàPostazione301.Load

    End Sub

    ''' <summary>
    ''' The control reports that its pending edits were dropped; the form clears its dirty state and
    ''' disables Apply so a later close or move does not prompt.
    ''' </summary>
    Private Sub OggettoProprietàPostazione301_ValoriModificatiAbbandonati() Handles OggettoProprietàPostazione301.ValoriModificatiAbbandonati
        OggettoProprietàPostazione301.SwValoriModificati = False
        ButtonApplica.Enabled = False

        Text = My.Resources.Proprietà_postazione + " " + OggettoProprietàPostazione301.DescrizionePostazione

    End Sub

    ''' <summary>
    ''' Raised when values start changing: marks the form dirty so Closing, Back and Forward ask
    ''' before discarding, and enables Apply.
    ''' </summary>
    Private Sub OggettoProprietàPostazione301_ValoriDaModificare() Handles OggettoProprietàPostazione301.ValoriDaModificare
        OggettoProprietàPostazione301.SwValoriModificati = True
        ButtonApplica.Enabled = True
    End Sub
#End Region

#Region "Gestione pulsanti connettore"
    ''' <summary>
    ''' Moves to the next grid row. It reads the first selected row's index, so the grid must have a
    ''' selected row. Example: with 5 rows and index 4 selected, 4 &lt; 4 fails and nothing happens;
    ''' with index 2 selected, row 3 becomes current. Pending edits are discarded only after a Yes
    ''' answer.
    ''' </summary>
    Private Sub ButtonAvanti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAvanti.Click

        '   Carica una nuova ubicazione
        Dim ConnessioneDB As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim DataReader As SqlClient.SqlDataReader

        Dim SwErrore As Boolean
        Dim Sql_Text As String = ""

        Dim ValoriOK As Boolean
        Dim IndiceRigaSelezionata As Integer
        Dim PuntatoreOggettoPostazione As PuntatoreOggettoPostazione
        Dim SwTrovato As Boolean = False

        ' Se non si è raggiunto l'ultimo
        IndiceRigaSelezionata = GrigliaPostazioni.SelectedRows.Item(0).Index
        If IndiceRigaSelezionata < GrigliaPostazioni.Rows.Count - 1 Then
            If OggettoProprietàPostazione301.SwValoriModificati = True Then
                If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    ValoriOK = True
                    OggettoProprietàPostazione301.SwValoriModificati = False
                    ButtonApplica.Enabled = False
                Else
                    ValoriOK = False
                End If
            Else
                ValoriOK = True
            End If

            If ValoriOK = True Then

                ' Carica i dati della riga successiva (non selezionata)
                GrigliaPostazioni.Rows(IndiceRigaSelezionata + 1).Selected = True
                ' The selection moves before the lookup, and the row's Tag, cast to
                ' PuntatoreOggettoPostazione, supplies the organization and workstation keys; the
                ' move is undone below if the workstation is not found.
                GrigliaPostazioni.Rows(IndiceRigaSelezionata).Selected = False

                PuntatoreOggettoPostazione = CType(GrigliaPostazioni.Rows(IndiceRigaSelezionata + 1).Tag, PuntatoreOggettoPostazione)
                SIDOrganizzazione = PuntatoreOggettoPostazione.SIDOrganizzazione
                SIDPostazione = PuntatoreOggettoPostazione.SIDPostazione

                ' Legge l'ubicazione successiva (posizione precedente)
                ConnessioneDB = New System.Data.SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

                ' Open and query errors are shown at once here; SwErrore, which starts False like
                ' any Boolean local, then skips the rest and leaves SwTrovato False so the
                ' selection is rolled back.
                Try
                    ConnessioneDB.Open()
                Catch ExcErr As Exception
                    SwErrore = True
                    Dim DescrizioneErrore As String = ExcErr.Message
                    MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If SwErrore = False Then
                    Sql_Text = "Select SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom"
                    Sql_Text += " from Postazioni"
                    Sql_Text += " where SIDOrganizzazione = @SIDOrganizzazione"
                    Sql_Text += "   and SIDPostazione = @SIDPostazione"

                    Comando = New SqlClient.SqlCommand(Sql_Text, ConnessioneDB)
                    Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    Comando.Parameters.AddWithValue("@SIDPostazione", SIDPostazione)
                    Try
                        DataReader = Comando.ExecuteReader()
                    Catch ExcErr As Exception
                        SwErrore = True
                        Dim DescrizioneErrore As String = ExcErr.Message
                        MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try

                    If SwErrore = False Then
                        With DataReader
                            ' Only a returned row sets SwTrovato; an empty result leaves the five
                            ' location keys as they were and leads to the rollback below.
                            If .HasRows = True Then
                                ' Carica i codici dei vari oggetti 
                                .Read()

                                ' Postazione
                                SIDArea = .GetGuid(0)
                                SIDSito = .GetGuid(1)
                                SIDBuilding = .GetGuid(2)
                                SIDPiano = .GetGuid(3)
                                SIDRoom = .GetGuid(4)
                                SwTrovato = True
                            End If

                            ' The dirty flag and Apply are reset whether or not a row was found.
                            OggettoProprietàPostazione301.SwValoriModificati = False
                            ButtonApplica.Enabled = False

                            .Close()
                        End With

                    End If

                    ConnessioneDB.Close()
                End If

                ' Rollback: reselects the original row and takes the keys back from the control,
                ' which still holds the previous workstation; the location fields need no restore
                ' because they change only when a row is read.
                If SwTrovato = False Then
                    GrigliaPostazioni.Rows(IndiceRigaSelezionata).Selected = True
                    GrigliaPostazioni.Rows(IndiceRigaSelezionata + 1).Selected = False
                    SIDOrganizzazione = OggettoProprietàPostazione301.SIDOrganizzazione
                    SIDPostazione = OggettoProprietàPostazione301.SIDPostazione
                End If

                ' Carica i dati della postazione
                If SwTrovato = True Then
                    ' Unlike the first load in ShowDialogConDati, navigation also calls
                    ' CaricaAssistiti and CaricaAssistenti after CaricaDati, then refreshes before
                    ' rebuilding the title from the new description.
                    OggettoProprietàPostazione301.CaricaDati( _
                                                NomeServer_internal, _
                                                NomeDataBase_internal, _
                                                ConnectionTimeOut_internal, _
                                                SIDOrganizzazione, _
                                                SIDArea, _
                                                SIDSito, _
                                                SIDBuilding, _
                                                SIDPiano, _
                                                SIDRoom, _
                                                SIDPostazione)

                    OggettoProprietàPostazione301.CaricaAssistiti()
                    OggettoProprietàPostazione301.CaricaAssistenti()

                    OggettoProprietàPostazione301.RefreshPostazione()

                    Me.Text = My.Resources.Proprietà_postazione + " " + OggettoProprietàPostazione301.DescrizionePostazione

                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Mirror of ButtonAvanti for the previous row: it acts only when the selected index is above
    ''' 0, so on row 0 nothing happens, and it uses index - 1 wherever ButtonAvanti uses index + 1.
    ''' The lookup, rollback and reload steps are the same, so keep the two handlers in step.
    ''' </summary>
    Private Sub ButtonIndietro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonIndietro.Click

        '   Carica una nuova ubicazione
        Dim ConnessioneDB As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim DataReader As SqlClient.SqlDataReader

        Dim SwErrore As Boolean
        Dim Sql_Text As String = ""

        Dim ValoriOK As Boolean
        Dim IndiceRigaSelezionata As Integer
        Dim PuntatoreOggettoPostazione As PuntatoreOggettoPostazione
        Dim SwTrovato As Boolean = False

        ' Se non si è raggiunto il primo
        IndiceRigaSelezionata = GrigliaPostazioni.SelectedRows.Item(0).Index
        If IndiceRigaSelezionata > 0 Then
            If OggettoProprietàPostazione301.SwValoriModificati = True Then
                If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    ValoriOK = True
                    OggettoProprietàPostazione301.SwValoriModificati = False
                    ButtonApplica.Enabled = False
                Else
                    ValoriOK = False
                End If
            Else
                ValoriOK = True
            End If

            If ValoriOK = True Then

                ' Carica i dati della riga successiva (non selezionata)
                GrigliaPostazioni.Rows(IndiceRigaSelezionata - 1).Selected = True
                ' Example: with row 3 selected, row 2 becomes selected and row 3 deselected; if
                ' the Postazioni lookup then finds nothing, the rollback reselects row 3.
                GrigliaPostazioni.Rows(IndiceRigaSelezionata).Selected = False

                PuntatoreOggettoPostazione = CType(GrigliaPostazioni.Rows(IndiceRigaSelezionata - 1).Tag, PuntatoreOggettoPostazione)
                SIDOrganizzazione = PuntatoreOggettoPostazione.SIDOrganizzazione
                SIDPostazione = PuntatoreOggettoPostazione.SIDPostazione


                ' Legge l'ubicazione successiva (posizione precedente)
                ConnessioneDB = New System.Data.SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

                Try
                    ConnessioneDB.Open()
                Catch ExcErr As Exception
                    SwErrore = True
                    Dim DescrizioneErrore As String = ExcErr.Message
                    MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If SwErrore = False Then
                    Sql_Text = "Select SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom"
                    Sql_Text += " from Postazioni"
                    Sql_Text += " where SIDOrganizzazione = @SIDOrganizzazione"
                    Sql_Text += "   and SIDPostazione = @SIDPostazione"

                    Comando = New SqlClient.SqlCommand(Sql_Text, ConnessioneDB)
                    Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    Comando.Parameters.AddWithValue("@SIDPostazione", SIDPostazione)
                    Try
                        DataReader = Comando.ExecuteReader()
                    Catch ExcErr As Exception
                        SwErrore = True
                        Dim DescrizioneErrore As String = ExcErr.Message
                        MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try

                    If SwErrore = False Then
                        With DataReader
                            If .HasRows = True Then
                                ' Carica i codici dei vari oggetti 
                                .Read()

                                ' Postazione
                                SIDArea = .GetGuid(0)
                                SIDSito = .GetGuid(1)
                                SIDBuilding = .GetGuid(2)
                                SIDPiano = .GetGuid(3)
                                SIDRoom = .GetGuid(4)
                                SwTrovato = True
                            End If

                            OggettoProprietàPostazione301.SwValoriModificati = False
                            ButtonApplica.Enabled = False

                            .Close()
                        End With

                    End If

                    ConnessioneDB.Close()
                End If

                ' Same rollback as in ButtonAvanti, restoring the original row and the control's
                ' keys.
                If SwTrovato = False Then
                    GrigliaPostazioni.Rows(IndiceRigaSelezionata).Selected = True
                    GrigliaPostazioni.Rows(IndiceRigaSelezionata - 1).Selected = False
                    SIDOrganizzazione = OggettoProprietàPostazione301.SIDOrganizzazione
                    SIDPostazione = OggettoProprietàPostazione301.SIDPostazione
                End If

                ' Carica i dati della postazione
                If SwTrovato = True Then
                    OggettoProprietàPostazione301.CaricaDati(NomeServer_internal, _
                                               NomeDataBase_internal, _
                                               ConnectionTimeOut_internal, _
                                               SIDOrganizzazione, _
                                               SIDArea, _
                                               SIDSito, _
                                               SIDBuilding, _
                                               SIDPiano, _
                                               SIDRoom, _
                                               SIDPostazione)

                    OggettoProprietàPostazione301.CaricaAssistiti()
                    OggettoProprietàPostazione301.CaricaAssistenti()

                    OggettoProprietàPostazione301.RefreshPostazione()

                    Me.Text = My.Resources.Proprietà_postazione + " " + OggettoProprietàPostazione301.DescrizionePostazione

                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Saves the control's values and closes. Only the server, database and the control's
    ''' properties vary; every other argument is a fixed value such as GUID_NULLO,
    ''' GUID_POSTAZIONE_PREDEFINITA, an empty string, False or DATA_DUMMY, and the XElement passed
    ''' last is an empty CustomValues container. Contenitore is converted with CBool.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ' Aggiorna/crea la postazione
        Dim ContenitoreCreaModificaPostazione As New XElement("CustomValues")

        With OggettoProprietàPostazione301
            ' ButtonApplica passes the same arguments, so keep the two calls in step when the
            ' procedure signature changes.
            LogiXSP_internal.SPPostazioneCreaOModifica(NomeServer_internal, _
                                                       NomeDataBase_internal, _
                                                       False, _
                                                       .SIDOrganizzazione, _
                                                       .SIDArea, _
                                                       .SIDSito, _
                                                       .SIDBuilding, _
                                                       .SIDPiano, _
                                                       .SIDRoom, _
                                                       .SIDPostazione, _
                                                       CBool(.Contenitore), _
                                                       False, _
                                                       GUID_POSTAZIONE_PREDEFINITA, _
                                                       "", _
                                                       "", _
                                                       .DescrizionePostazione, _
                                                       "", _
                                                       False, _
                                                       .UtenteDominioAssociato, _
                                                       Nothing, _
                                                       .Telefono, _
                                                       .Telefono2, _
                                                       .TelefonoMobile, _
                                                       .TelefonoFax, _
                                                       .TelefonoAbitazione, _
                                                       .TelefonoAbitazione2, _
                                                       .EMail, _
                                                       "", _
                                                       "", _
                                                       GUID_NULLO, _
                                                       GUID_NULLO, _
                                                       GUID_NULLO, _
                                                       False, _
                                                       False, _
                                                       GUID_NULLO, _
                                                       GUID_NULLO, _
                                                       GUID_NULLO, _
                                                       GUID_NULLO, _
                                                       GUID_NULLO, _
                                                       GUID_NULLO, _
                                                       GUID_NULLO, _
                                                       GUID_NULLO, _
                                                       GUID_NULLO, _
                                                       "", _
                                                       GUID_NULLO, _
                                                       "", _
                                                       GUID_NULLO, _
                                                       "", _
                                                       .NotePostazione, _
                                                       DATA_DUMMY, _
                                                       ContenitoreCreaModificaPostazione)
        End With

        ' Success is read from the helper's ErroreProcedura after the call, not from a return
        ' value; on failure the message is shown and the dialog stays open with the edits.
        If LogiXSP_internal.ErroreProcedura = False Then
            ' ValoreRitorno tells the caller something was saved; clearing the dirty flag before
            ' Me.Close lets the Closing handler pass without a prompt.
            ValoreRitorno = True
            OggettoProprietàPostazione301.SwValoriModificati = False

            'Rilegge la postazione richiesta all'interno della S.P. in modo da aggiornare la sua chiave nel caso in cui
            'sia mutata perchè nel frattempo era cambiata la stanza/piano/building/sito di appartenenza
            FinestraElencoPostazioni301.LeggiRigaTabellaPostazioni(GrigliaPostazioni.SelectedRows.Item(0).Index)

            Me.Close()
        Else
            MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
    End Sub
    ''' <summary>
    ''' Same save as ButtonOK but keeps the dialog open; on success it also disables Apply until the
    ''' control reports new edits through ValoriDaModificare.
    ''' </summary>
    Private Sub ButtonApplica_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonApplica.Click
        ' Aggiorna la postazione
        Dim ContenitoreCreaModificaPostazione As New XElement("CustomValues")

        With OggettoProprietàPostazione301
            LogiXSP_internal.SPPostazioneCreaOModifica(NomeServer_internal, _
                                                       NomeDataBase_internal, _
                                                       False, _
                                                       .SIDOrganizzazione, _
                                                       .SIDArea, _
                                                       .SIDSito, _
                                                       .SIDBuilding, _
                                                       .SIDPiano, _
                                                       .SIDRoom, _
                                                       .SIDPostazione, _
                                                       CBool(.Contenitore), _
                                                       False, _
                                                       GUID_POSTAZIONE_PREDEFINITA, _
                                                       "", _
                                                       "", _
                                                       .DescrizionePostazione, _
                                                       "", _
                                                       False, _
                                                       .UtenteDominioAssociato, _
                                                       Nothing, _
                                                       .Telefono, _
                                                       .Telefono2, _
                                                       .TelefonoMobile, _
                                                       .TelefonoFax, _
                                                       .TelefonoAbitazione, _
                                                       .TelefonoAbitazione2, _
                                                       .EMail, _
                                                       "", _
                                                       "", _
                                                       GUID_NULLO, _
                                                       GUID_NULLO, _
                                                       GUID_NULLO, _
                                                       False, _
                                                       False, _
                                                       GUID_NULLO, _
                                                       GUID_NULLO, _
                                                       GUID_NULLO, _
                                                       GUID_NULLO, _
                                                       GUID_NULLO, _
                                                       GUID_NULLO, _
                                                       GUID_NULLO, _
                                                       GUID_NULLO, _
                                                       GUID_NULLO, _
                                                       "", _
                                                       GUID_NULLO, _
                                                       "", _
                                                       GUID_NULLO, _
                                                       "", _
                                                       .NotePostazione, _
                                                       DATA_DUMMY, _
                                                       ContenitoreCreaModificaPostazione)
        End With


        ' A successful Apply also sets ValoreRitorno, so ShowDialogConDati returns True even if
        ' the user then closes with Cancel.
        If LogiXSP_internal.ErroreProcedura = False Then
            ValoreRitorno = True
            OggettoProprietàPostazione301.SwValoriModificati = False
            ButtonApplica.Enabled = False

            'Rilegge la postazione richiesta all'interno della S.P. in modo da aggiornare la sua chiave nel caso in cui
            'sia mutata perchè nel frattempo era cambiata la stanza/piano/building/sito di appartenenza
            FinestraElencoPostazioni301.LeggiRigaTabellaPostazioni(GrigliaPostazioni.SelectedRows.Item(0).Index)
        Else
            MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
    End Sub

#End Region


End Class
