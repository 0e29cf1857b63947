' Shows and edits the properties of one workstation record in a modal dialog. The caller uses
' ShowDialogConDati, which runs InizializzaControllo once and stores the seven hierarchy
' identifiers. Unless the workstation id is GUID_NULLO, it first checks that exactly one matching
' row exists in Postazioni, then loads the embedded property control and shows the form. The
' embedded control raises events that set its SwValoriModificati flag, which the Closing handler
' reads before letting unsaved edits go. ButtonOK saves through the stored-procedure object built
' during initialization and sets ValoreRitorno, which ShowDialogConDati returns once the dialog
' has closed.
Imports System.ComponentModel
Imports System.Data.SqlTypes
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports System.Data.SqlClient
Imports LanleRix.ModuliStampa
Imports System.Environment

Public Class FormSchedaPostazione302

    ''' <summary>
    ''' Result returned by ShowDialogConDati; only ButtonOK_Click sets it to True, and only after a
    ''' save with no procedure error, so cancelling, closing or a failed existence check leaves it
    ''' False.
    ''' </summary>
    Private ValoreRitorno As Boolean = False

    '3.5.31
    'variabili per il controllo
    Private SwControlloInizializzato_internal As Boolean = False
    ''' <summary>
    ''' Date formats copied from the registry defaults during InizializzaControllo.
    ''' </summary>
    Private FormatoDataOraLunga_internal As String
    Private FormatoDataLunga_internal As String
    Private FormatoDataOraBreve_internal As String
    Private FormatoDataBreve_internal As String
    ''' <summary>
    ''' Connection settings from the first initialization; the save, send and OK handlers use these,
    ''' while ShowDialogConDati uses its own arguments for the existence check and for loading the
    ''' control.
    ''' </summary>
    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Short
    Private VersioneDataBase_internal As System.Version
    Private ConfigurazioneLanleRix_internal As New ConfigurazioneLanleRix
    Private ChiaviRegistro_internal As LanleRix.Registry.ChiaviRegistro
    ''' <summary>
    ''' Created in InizializzaControllo; it builds the connection string for the existence check and
    ''' performs the save in ButtonOK_Click, so the form must go through initialization before OK
    ''' can work.
    ''' </summary>
    Private LogiXSP_internal As LanleRix.StoredProcedures.SP

    '3.5.30
    'INTERNAL A LIVELLO DI FORM
    Private SIDOrganizzazione As Guid
    ''' <summary>
    ''' Form-level copies of the hierarchy ids, set in ShowDialogConDati; the send handler reads
    ''' SIDOrganizzazione and SIDPostazione from here, whereas save and OK read the ids back from
    ''' the embedded control.
    ''' </summary>
    Private SIDArea As Guid
    Private SIDSito As Guid
    Private SIDBuilding As Guid
    Private SIDPiano As Guid
    Private SIDRoom As Guid
    Private SIDPostazione As Guid

    ''' <summary>
    ''' Creates the registry reader and the SP object with the given timeout, stores the connection
    ''' settings, then reads the reduced database version and the default date formats.
    ''' </summary>
    Public Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True

            ' DB String di connessione		 
            ChiaviRegistro_internal = New ChiaviRegistro

            ' The SP object must exist before VersioneRidottaDatabase is called on it below.
            LogiXSP_internal = New SP(ConnectionTimeOut)


            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut

            ' -- recupera la versione del database (solo i primi tre numeri missing = -1)
            VersioneDataBase_internal = LogiXSP_internal.VersioneRidottaDatabase(NomeServer_internal, NomeDataBase_internal)

            'legge i formati delle date dal registro	
            FormatoDataOraLunga_internal = ChiaviRegistro_internal.Default_FormatoDataOraLunga
            FormatoDataLunga_internal = ChiaviRegistro_internal.Default_FormatoDataLunga
            FormatoDataOraBreve_internal = ChiaviRegistro_internal.Default_FormatoDataOraBreve
            FormatoDataBreve_internal = ChiaviRegistro_internal.Default_FormatoDataBreve

        End If
    End Sub

    '3.5.30
    'routine Show prima usata:  SchedaPostazione302_Click
    Public Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal Organizzazione As Guid, ByVal Area As Guid, ByVal Sito As Guid, ByVal Building As Guid, ByVal Piano As Guid, ByVal Room As Guid, ByVal Postazione As Guid) As Boolean

        Dim SwVisualizza As Boolean = False

        Dim ConnessioneSql As SqlConnection
        Dim SwErroreLettura As Boolean = False
        Dim Stringa As String = ""
        Dim CommandSQL As SqlCommand
        Dim OggettoRead As SqlDataReader = Nothing

        Dim MessaggioErrore As String = ""

        ' Initialization has to come first because the connection string for the existence check
        ' is produced by LogiXSP_internal.
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

        SIDOrganizzazione = Organizzazione
        SIDArea = Area
        SIDSito = Sito
        SIDBuilding = Building
        SIDPiano = Piano
        SIDRoom = Room
        SIDPostazione = Postazione

        '3.5.64
        '****************************************
        If SIDPostazione = GUID_NULLO Then
            ' A workstation id equal to GUID_NULLO skips the database check entirely and goes
            ' straight to display; CaricaControlli is skipped for it further down.
            SwVisualizza = True
        Else
            '****************************************
            'verifica che la postazione selezionata esista
            '3.5.31
            ConnessioneSql = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer, NomeDataBase))

            'apre la connessione
            Try
                ' A failure to open is recorded in SwErroreLettura and MessaggioErrore instead of
                ' propagating, so the query is skipped, the message is shown and the form is not
                ' displayed.
                ConnessioneSql.Open()
            Catch Exc As Exception
                SwErroreLettura = True
                MessaggioErrore = Exc.Message()
            End Try

            If SwErroreLettura = False Then

                '*******************************************
                'Costruisce ed esegue l'istruzione  SELECT
                Stringa = "Select count(*)"
                Stringa = Stringa & " from Postazioni"
                Stringa = Stringa & " where " & " SIDOrganizzazione = @SIDOrganizzazione"
                '3.5.30
                Stringa = Stringa & "   and " & " SIDPostazione = @SIDPostazione"

                ' The organization and workstation ids are passed as parameters rather than
                ' concatenated into the SQL text.
                CommandSQL = New SqlCommand(Stringa, ConnessioneSql)
                CommandSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                CommandSQL.Parameters.AddWithValue("@SIDPostazione", SIDPostazione)

                Try
                    ' An execution failure takes the same path as a failed open: the message is
                    ' shown and SwVisualizza stays False.
                    OggettoRead = CommandSQL.ExecuteReader()
                Catch Exc As Exception
                    SwErroreLettura = True
                    MessaggioErrore = Exc.Message()
                End Try

                If Not SwErroreLettura Then
                    With OggettoRead
                        ' Only a count of exactly 1 enables display; a count of 0, or e.g. 2,
                        ' shows the "does not exist" message, and if no row comes back at all the
                        ' form stays hidden with no message.
                        If .HasRows() Then
                            'legge la riga di output
                            .Read()

                            'conta le righe di output
                            If .GetInt32(0) = 1 Then
                                'esiste la postazione richiesta
                                SwVisualizza = True
                            Else
                                'il record non esiste
                                MsgBox(My.Resources.La_postazione_selezionata_non_esiste, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            End If
                        End If
                        ' -- close the Reader
                        .Close()
                    End With
                Else
                    'COMUNICA L'ERRORE
                    MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
                ' -- close the SqlConnection
                ConnessioneSql.Close()

            Else
                'COMUNICA L'ERRORE
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If


        ' Reached with SwVisualizza True only for a GUID_NULLO id or a count of exactly 1;
        ' CaricaDati must run before the title is built, since the title uses the loaded
        ' description.
        If SwVisualizza Then
            '****************************************

            'carica il controllo
            OggettoProprietàPostazione302.CaricaDati(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione)

            ' CaricaControlli runs only for an existing workstation, after CaricaDati has filled
            ' the control.
            If SIDPostazione <> GUID_NULLO Then
                'sistema le date e i flag booleani modificati solo localmente
                OggettoProprietàPostazione302.CaricaControlli()
            End If

            'ripristina il titolo originale del form
            Me.Text() = My.Resources.Proprietà_postazione & " " & OggettoProprietàPostazione302.DescrizionePostazione

            ' ShowDialog blocks until the form closes, so the ValoreRitorno returned below already
            ' reflects whether OK completed a save.
            Me.ShowDialog()

        End If

        'restituisce il valore di ritorno
        'FORM CHIUSO CON OPERAZIONE CONFERMATA
        Return ValoreRitorno

    End Function

    ''' <summary>
    ''' Sets the translated texts, then numbers the tab order in sequence: property control 0, help
    ''' 1, save 2, send 3, OK 4, cancel 5.
    ''' </summary>
    Private Sub FormProprietàPostazione302_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '*******************************************
        'carica il form e definisce il tabindex "dinamicamente"
        Dim TabOrder = 0


        'globalizza i controlli
        GlobalizzaControlli()

        'definisce il tab order "dinamicamente"
        OggettoProprietàPostazione302.TabIndex = TabOrder
        TabOrder = TabOrder + 1
        ButtonHelp.TabIndex = TabOrder
        TabOrder = TabOrder + 1
        'FINE DEL TABINDEX DINAMICO 

        ButtonSalva.TabIndex = TabOrder
        TabOrder = TabOrder + 1
        ButtonInviaA.TabIndex = TabOrder
        TabOrder = TabOrder + 1
        ButtonOK.TabIndex = TabOrder
        TabOrder = TabOrder + 1
        ButtonAnnulla.TabIndex = TabOrder
        '*******************************************

        'setta l'oggetto di amministrazione come artefice del focus iniziale
        OggettoProprietàPostazione302.Focus()
        '*******************************************


    End Sub

    ''' <summary>
    ''' Once the form is visible, focus is placed again through the control's own SetFocusIniziale,
    ''' which runs after the Focus call made in Load.
    ''' </summary>
    Private Sub FormSchedaPostazione302_Shown(sender As Object, e As EventArgs) Handles _
        Me.Shown
        ' imposta il focus sul controllo iniziale
        OggettoProprietàPostazione302.SetFocusIniziale()
    End Sub

    ''' <summary>
    ''' Title is the resource prefix plus the control's current description; at Load time this is
    ''' whatever CaricaDati loaded before ShowDialog.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        'formatta i testi
        Me.Text() = My.Resources.Proprietà_postazione & " " & OggettoProprietàPostazione302.DescrizionePostazione
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    ''' <summary>
    ''' Runs for every close, including Annulla, the title-bar button and OK; when the control
    ''' reports unsaved changes, answering No sets e.Cancel to True and the form stays open with its
    ''' edits.
    ''' </summary>
    Private Sub FormProprietàPostazione302_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        'verifica che non siano stati modificati valori 
        If OggettoProprietàPostazione302.SwValoriModificati Then
            'chiede conferma dell'uscita senza salvare i valori
            If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                'toglie solo l'abilitazione alle modifiche
                e.Cancel = False
            Else
                e.Cancel = True
            End If
        Else
            e.Cancel = False
        End If

    End Sub

    ''' <summary>
    ''' Opens the help file returned by Help35 at the workstation-properties topic, owned by this
    ''' form.
    ''' </summary>
    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        'Mostra l'help contestuale
        Dim oGestioneHelp As Help35
        Dim mLanleRixModuliComuni As LanleRix.ModuliComuni.ModuliComuni
        '3.5.16
        oGestioneHelp = New Help35

        mLanleRixModuliComuni = New LanleRix.ModuliComuni.ModuliComuni(30)
        mLanleRixModuliComuni.ShowHelp(Me, oGestioneHelp.HelpFile, HelpNavigator.Topic, oGestioneHelp.TPAssetSchedePostazioneProprietà)


    End Sub

    ''' <summary>
    ''' Exports the workstation as XML through ModuliComuni, using the organization and workstation
    ''' ids held by the embedded control.
    ''' </summary>
    Private Sub ButtonSalva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSalva.Click
        'Salva la scheda nella cartella specificata 
        Dim NomeFile As String = ""
        Dim mLanleRixModuliComuni As LanleRix.ModuliComuni.ModuliComuni

        '***********************************************************
        mLanleRixModuliComuni = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        mLanleRixModuliComuni.SalvaOggettoPostazioneXML(NomeServer_internal, NomeDataBase_internal, OggettoProprietàPostazione302.SIDOrganizzazione, OggettoProprietàPostazione302.SIDPostazione)

    End Sub

    ''' <summary>
    ''' Writes an XML attachment file first, then builds a mail item through a late-bound COM object
    ''' created from its ProgID and displays it for the user to send.
    ''' </summary>
    Private Sub ButtonInviaA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonInviaA.Click

        Dim mLanleRixModuliComuni As LanleRix.ModuliComuni.ModuliComuni

        Dim NomeFile As String = ""
        Dim Outlook As Object
        Dim objMessaggio As Object
        Dim nVersMaggOutlook As Short

        '*****************************************************************************************
        'copia la scheda su file pronta per l'invio 
        mLanleRixModuliComuni = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        ' Uses the form-level ids stored by ShowDialogConDati; this call sits outside the Try, so
        ' a failure here is not caught by the handler below.
        NomeFile = mLanleRixModuliComuni.SalvaOggettoPostazioneXMLPerAllegatoMail(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDPostazione, OggettoProprietàPostazione302.DescrizionePostazione)

        'crea un'istanza di Outlook
        Try
            ' Any failure in creating the COM object, reading its version, creating the item,
            ' attaching the file or displaying it is caught and shown together with the system's
            ' message.
            Outlook = CreateObject("Outlook.application")
            nVersMaggOutlook = Val(Outlook.GetNameSpace("MAPI").Application.Version)
            objMessaggio = Outlook.createitem(0)
            objMessaggio.Subject = My.Resources.Invio_postazione & ": " & OggettoProprietàPostazione302.DescrizionePostazione
            objMessaggio.Attachments.Add(NomeFile, 1)
            objMessaggio.Display()
        Catch exc As Exception
            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & exc.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try


    End Sub

    ''' <summary>
    ''' Close raises the Closing handler, which asks for confirmation if the control reports unsaved
    ''' changes.
    ''' </summary>
    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        'Annulla la modifica del controllo ModificaPostazione
        Me.Close()
    End Sub

    ''' <summary>
    ''' The control has already restored its values; clearing the flag means a later close will not
    ''' prompt, and resetting the title restores it to prefix plus description.
    ''' </summary>
    Private Sub OggettoProprietàPostazione302_ValoriModificatiAbbandonati() Handles OggettoProprietàPostazione302.ValoriModificatiAbbandonati
        'portata fuori a 3.5.21
        '******************************************************
        'Abbandonate le modifiche ai valori della scheda
        'tutti i valori sono già stati modificati dal controllo scheda, resta da togliere l'asterisco dal titolo della form
        OggettoProprietàPostazione302.SwValoriModificati = False

        '******************************************************
        'ripristina il titolo originale del form
        Me.Text() = My.Resources.Proprietà_postazione & " " & OggettoProprietàPostazione302.DescrizionePostazione

    End Sub


    ''' <summary>
    ''' Setting the flag is what makes the Closing handler ask for confirmation before the form is
    ''' closed.
    ''' </summary>
    Private Sub OggettoProprietàPostazione302_ValoriDaModificare() Handles OggettoProprietàPostazione302.ValoriDaModificare
        'portata fuori a 3.5.21
        '*******************************************************
        'Rileva che la scheda è stata modificata
        OggettoProprietàPostazione302.SwValoriModificati = True

    End Sub

    ''' <summary>
    ''' Sends every property of the embedded control to SPPostazioneCreaOModifica along with fixed
    ''' values: GUID_NULLO for unused ids, empty strings, DATA_DUMMY and an empty CustomValues
    ''' element.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        'portata fuori a 3.5.21
        '*******************************************************
        'conferma le modifiche e registra
        Dim CustomValues As Xml.Linq.XElement = New Xml.Linq.XElement("CustomValues")
        ' The ids passed here come from the embedded control, not from the form-level fields.
        With OggettoProprietàPostazione302
            LogiXSP_internal.SPPostazioneCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, .SIDOrganizzazione, .SIDArea, .SIDSito, .SIDBuilding, .SIDPiano, .SIDRoom, .SIDPostazione, .Contenitore, False, _
                        GUID_POSTAZIONE_PREDEFINITA, "", "", .DescrizionePostazione, "", False, .UtenteDominioAssociato, Nothing, _
                        .Telefono, .Telefono2, .TelefonoMobile, .TelefonoFax, .TelefonoAbitazione, .TelefonoAbitazione2, .EMail, "", "", _
                        .SIDCentroCosto, .SIDCentroSubCosto, .SIDCentroSubSubCosto, .AttivaAssistenza, False, GUID_NULLO, GUID_NULLO, _
                        .SIDContratto, .SIDPriorità, .SIDCopertura, GUID_NULLO, GUID_NULLO, _
                        .SIDGruppoSupporto, _
                        .SIDFlag1Postazione, .NoteFlag1Postazione, .SIDFlag2Postazione, .NoteFlag2Postazione, .SIDFlag3Postazione, .NoteFlag3Postazione, _
                        .NotePostazione, DATA_DUMMY, CustomValues)
        End With

        '********************************************************
        If Not LogiXSP_internal.ErroreProcedura Then
            'il controllo non ha restituito errore
            'segnala l'uscita con valore confermato
            ValoreRitorno = True

            '*************************************************************************
            'di fatto registra rimuovendo eventuali asterischi
            OggettoProprietàPostazione302.SwValoriModificati = False

            'esce direttamente se non ci sono stati errori
            'uscita con salvataggio eseguito
            Me.Close()
            ' The flag is cleared before Close so the Closing handler does not ask about changes
            ' that have just been saved.
            Exit Sub

        Else
            ' On a procedure error the form stays open with the edits intact and ValoreRitorno
            ' unchanged.
            MsgBox(LogiXSP_internal.DescrizioneErrore, vbOKOnly + vbCritical, My.Resources.Attenzione)
        End If

    End Sub

    ''' <summary>
    ''' Lets the caller read the loaded or edited description from the embedded control after
    ''' ShowDialogConDati returns.
    ''' </summary>
    Public ReadOnly Property DescrizionePostazione() As String
        Get
            Return OggettoProprietàPostazione302.DescrizionePostazione
        End Get
    End Property

    ''' <summary>
    ''' Lets the caller read the control's Contenitore value after the dialog has closed.
    ''' </summary>
    Public ReadOnly Property Contenitore() As Boolean
        Get
            Return OggettoProprietàPostazione302.Contenitore
        End Get
    End Property


End Class
