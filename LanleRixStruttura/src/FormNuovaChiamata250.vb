Imports LanleRix
Imports LanleRix.Registry
Imports LanleRix.Forms
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures

''' <summary>
''' Modal dialog that opens a hardware support ticket. Show it through ShowDialogConDati, which sets
''' up the connection data and registry keys that the click handlers rely on.
''' </summary>
Public Class FormNuovaChiamata250

#Region " Private Variables "
    ' Contollo dati
    Private SwControlloInizializzato_internal As Boolean = False
    Private NomeServer_internal As String = ""
    Private NomeDataBase_internal As String = ""
    Private ConnectionTimeOut_internal As Short = 0
    Private VersioneDataBase_internal As Version
    ''' <summary>
    ''' Stays Nothing until InizializzaControllo runs, so ButtonApriChiamata_Click fails if the form
    ''' is shown any other way.
    ''' </summary>
    Private LogiXSP_internal As SP
    Private ChiaviRegistro_internal As ChiaviRegistro

    Private SIDOrganizzazione As Guid
    Private AnnoRiferimento As Integer = 0
    ''' <summary>
    ''' Returned to the caller. It is set to -1 by Annulla, is the value from the stored procedure
    ''' after an attempt to create, and is otherwise left at its previous value, initially 0.
    ''' </summary>
    Private NumeroChiamata As Long = 0

    Private SIDPostazione As Guid
    Private SIDHardware As Guid
    Private NomeContatto As String = ""
    Private TelefonoContatto As String = ""
    Private EMailContatto As String = ""

    Private SIDGuasto As Guid
    Private NoteGuasto As String = ""

    Private SIDContratto As Guid
    Private SIDPriorità As Guid
    Private SIDCopertura As Guid

    Private SIDFlag1 As Guid
    Private NoteFlag1 As String = ""
    Private SIDFlag2 As Guid
    Private NoteFlag2 As String = ""
    Private SIDFlag3 As Guid
    Private NoteFlag3 As String = ""
    Private SIDGruppoSupporto As Guid

    Dim FormatoDataOraLunga As String
    Dim FormatoDataLunga As String
#End Region

#Region " Public Procedures Hardware "
    ''' <summary>
    ''' The flag is checked first, so only the first call stores its values. Later calls with
    ''' another server or database keep the original connection.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal VersioneDatabase As Version)
        'Eseguo l'inizializzazione del controllo solo se non era già stata eseguita
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True

            'Salvo il nome del server
            NomeServer_internal = NomeServer
            'Salvo il nome del database
            NomeDataBase_internal = NomeDatabase
            'Salvo il ConnectionTimeout
            ConnectionTimeOut_internal = ConnectionTimeOut
            'Salvo la versione del Database
            VersioneDataBase_internal = VersioneDatabase

            'Inizializzo oggetto StoredProcedure
            LogiXSP_internal = New SP(ConnectionTimeOut)
            'Creazione dell'oggetto chiavi di registro
            ChiaviRegistro_internal = New ChiaviRegistro()
        End If
    End Sub
    ''' <summary>
    ''' Anno and Chiamata are written only after the modal dialog closes. Closing with the title bar
    ''' leaves them at the last stored values rather than -1.
    ''' </summary>
    Public Sub ShowDialogConDati(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal VersioneDB As Version, ByVal Organizzazione As Guid, ByVal Hardware As Guid, ByRef Anno As Integer, ByRef Chiamata As Long, ByVal LongDateTimeFormat As String, ByVal LongDateFormat As String)
        'Inizializzazione del controllo di gestione
        InizializzaControllo(Server, DataBase, ConnTimeOut, VersioneDB)

        FormatoDataOraLunga = LongDateTimeFormat
        FormatoDataLunga = LongDateFormat

        'Salvo i parametri tecnici
        SIDOrganizzazione = Organizzazione
        SIDHardware = Hardware

        'Carico i dati nel controllo
        OggettoApriChiamata.CaricaDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, SIDOrganizzazione, SIDHardware, ChiaviRegistro_internal.AperturaTicketAvvisaSeOggettoInGaranzia, FormatoDataOraLunga, FormatoDataLunga)

        'Mostro il form
        Me.ShowDialog()

        'Ritorno i parametri 
        Anno = AnnoRiferimento
        Chiamata = NumeroChiamata
    End Sub
    ''' <summary>
    ''' Resource texts are applied at load, replacing the texts set in the designer.
    ''' </summary>
    Private Sub FormNuovaChiamata_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()

        'Scambio l'Order di Tabulazione di Annulla e Ok
        Dim i As Integer = 0
        ' Tab order becomes Help, Apri ticket, Annulla, so Apri ticket is reached before Annulla.
        Me.ButtonHelp.TabIndex = i : i += 1
        Me.ButtonApriChiamata.TabIndex = i : i += 1
        Me.ButtonAnnulla.TabIndex = i
    End Sub
    Public Sub GlobalizzaControlli()
        'Cambio il titolo della form e dei controlli
        Me.Text = My.Resources.Apertura_di_un_ticket_di_supporto
        Me.ButtonApriChiamata.Text = My.Resources.Apri_ticket
        Me.ButtonAnnulla.Text = My.Resources.Annulla
    End Sub
#End Region

#Region " Tasti Funzione "
    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        ' -1 tells the caller of ShowDialogConDati that the dialog was cancelled. Esc also ends up
        ' here because ButtonAnnulla is the form's CancelButton.
        NumeroChiamata = -1
        Me.Close()
    End Sub
    ''' <summary>
    ''' Values are copied from the control before the checks. Each warning is asked only if every
    ''' earlier one was accepted. The first No leaves the dialog open without calling the stored
    ''' procedure.
    ''' </summary>
    Private Sub ButtonApriChiamata_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonApriChiamata.Click
        Dim SwDatiOK As Boolean
        'Prelevo tutti i dati  ne salvo i Valori
        With Me.OggettoApriChiamata
            NomeContatto = .NomeContatto
            TelefonoContatto = .TelefonoContatto
            EMailContatto = .EMailContatto

            SIDGuasto = .SIDGuasto
            NoteGuasto = .NoteGuasto

            SIDFlag1 = .SIDFlag1
            NoteFlag1 = .NoteFlag1
            SIDFlag2 = .SIDFlag2
            NoteFlag2 = .NoteFlag2
            SIDFlag3 = .SIDFlag3
            NoteFlag3 = .NoteFlag3

            SIDContratto = .SIDContratto
            SIDCopertura = .SIDCopertura
            SIDPriorità = .SIDPriorità
            SIDGruppoSupporto = .SIDGruppoSupporto
        End With

        'Controllo se il tipo di guasto è corretto
        If ChiaviRegistro_internal.AperturaTicketAvvisaSeCodiceGuastoMancante And SIDGuasto = FunzioniRentador.GUID_SISTEMA Then
            'Se è attiva la notifica dei ticket senza codice guasto notifico all'utente
            If MsgBox(My.Resources.Tipo_guasto_non_specificato_Vuoi_procedere_ugualmente, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                SwDatiOK = True
            Else
                SwDatiOK = False
            End If
        Else
            SwDatiOK = True
        End If

        'Controllo se la priorità del contratto non è specificata e se il controllo è abilitato
        If SwDatiOK Then
            ' The same registry key controls both the priority check and the coverage check that
            ' follows.
            If ChiaviRegistro_internal.AperturaTicketAvvisaSeDatiContrattoIncompleti And SIDPriorità = FunzioniRentador.GUID_SISTEMA Then
                'Se è attiva la notifica di assenza priorità notifico all'utente
                If MsgBox(My.Resources.Priorità_del_contratto_non_specificata_Vuoi_procedere_ugualmente, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    SwDatiOK = True
                Else
                    SwDatiOK = False
                End If
            Else
                SwDatiOK = True
            End If
        End If

        'Controllo se il calendario del contratto non è specificato e se il controllo è abilitato
        If SwDatiOK Then
            If ChiaviRegistro_internal.AperturaTicketAvvisaSeDatiContrattoIncompleti And SIDCopertura = FunzioniRentador.GUID_SISTEMA Then
                'Se è attiva la notifica di assenza copertura notifico all'utente
                If MsgBox(My.Resources.Copertura_del_contratto_non_specificata_Vuoi_procedere_ugualmente, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    SwDatiOK = True
                Else
                    SwDatiOK = False
                End If
            Else
                SwDatiOK = True
            End If
        End If

        'Controllo se il nome utente è specificato e se il controllo è abilitato
        If SwDatiOK Then
            ' One registry key controls the name, phone and e-mail checks. Because of Trim, a
            ' value made only of spaces counts as missing.
            If ChiaviRegistro_internal.AperturaTicketAvvisaSeDatiUtenteIncompleti And Trim(NomeContatto) = "" Then
                'Se è attiva la notifica di assenza nome notifico all'utente
                If MsgBox(My.Resources.Nome_del_contatto_non_specificato_Vuoi_procedere_ugualmente, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    SwDatiOK = True
                Else
                    SwDatiOK = False
                End If
            Else
                SwDatiOK = True
            End If
        End If

        'Controllo se il telefono utente è specificato e se il controllo è abilitato
        If SwDatiOK Then
            If ChiaviRegistro_internal.AperturaTicketAvvisaSeDatiUtenteIncompleti And Trim(TelefonoContatto) = "" Then
                'Se è attiva la notifica di assenza telefono notifico all'utente
                If MsgBox(My.Resources.Telefono_del_contatto_non_specificato_Vuoi_procedere_ugualmente, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    SwDatiOK = True
                Else
                    SwDatiOK = False
                End If
            Else
                SwDatiOK = True
            End If
        End If

        'Controllo se il indirizzo e-mail utente è specificato e se il controllo è abilitato
        If SwDatiOK Then
            If ChiaviRegistro_internal.AperturaTicketAvvisaSeDatiUtenteIncompleti And Trim(EMailContatto) = "" Then
                'Se è attiva la notifica di assenza e-mail notifico all'utente
                If MsgBox(My.Resources.Indirizzo_e_mail_del_contatto_non_specificato_Vuoi_procedere_ugualmente, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    SwDatiOK = True
                Else
                    SwDatiOK = False
                End If
            Else
                SwDatiOK = True
            End If
        End If

        'Controllo se le note al guasto sono state specificate e se il controllo è abilitato
        If SwDatiOK Then
            If ChiaviRegistro_internal.AperturaTicketAvvisaSeDatiGuastoIncompleti And Trim(NoteGuasto) = "" Then
                'Se è attiva la notifica di assenza note notifico all'utente
                If MsgBox(My.Resources.Note_guasto_non_specificate_Vuoi_procedere_ugualmente, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    SwDatiOK = True
                Else
                    SwDatiOK = False
                End If
            Else
                SwDatiOK = True
            End If
        End If

        'Se è possibile inserire il ticket
        If SwDatiOK Then
            'Chiamata della procedura di creazione chiamata
            LogiXSP_internal.SPChiamataCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, SIDOrganizzazione, 0, 0, TipoOggettoChiamata.OGGETTO_HARDWARE, SIDHardware, FunzioniRentador.GUID_NULLO, NomeContatto, TelefonoContatto, EMailContatto, "", "", SIDGuasto, FunzioniRentador.GUID_NULLO, FunzioniRentador.GUID_NULLO, NoteGuasto, SIDContratto, SIDCopertura, SIDPriorità, FunzioniRentador.GUID_NULLO, FunzioniRentador.GUID_NULLO, SIDGruppoSupporto, FunzioniRentador.GUID_NULLO, "", FunzioniRentador.DATA_DUMMY, 0D, SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3, Nothing, Nothing)

            'Prelevo i dati di ritorno
            NumeroChiamata = LogiXSP_internal.NumeroChiamata
            ' Number and year are stored even when the procedure reports an error. If the user
            ' then closes with the title bar, these values reach the caller.
            AnnoRiferimento = LogiXSP_internal.AnnoRiferimento

            'Controllo se la procedura è andata a buon fine
            If Not LogiXSP_internal.ErroreProcedura Then
                ' The ticket is shown as number, dash, reference year. For example, number 152 in
                ' year Y is shown as "152-Y". The form closes only on success; on error it stays
                ' open so the user can retry.
                MsgBox(My.Resources.Chiamata_aperta_correttamente_con_il_numero & " " & NumeroChiamata & "-" & AnnoRiferimento & ".", MsgBoxStyle.Information, My.Resources.Nuova_chiamata)
                Me.Close()
            Else
                'Visualizzo il messaggio d'errore
                MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If
    End Sub
    ''' <summary>
    ''' The control raises this event to block ticket creation. Nothing in this form enables the
    ''' button again, so it stays disabled until the dialog closes.
    ''' </summary>
    Private Sub OggettoApriChiamata_DisabilitaAperturaChiamata() Handles OggettoApriChiamata.DisabilitaAperturaChiamata
        ButtonApriChiamata.Enabled = False
    End Sub

    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        'Visualizzo l'help
        Dim HF As Help35 = New Help35
        Dim MC As ModuliComuni.ModuliComuni = New ModuliComuni.ModuliComuni(30)
        MC.ShowHelp(Me, HF.HelpFile, Windows.Forms.HelpNavigator.Topic, HF.TPHelpDeskTicketApertura)
    End Sub
#End Region

End Class
