Imports LanleRix.Forms.My.Resources

Partial Public Class _ControlloChiamataGenerico

#Region "Dichiarazione eventi"
    ' Eventi
    Public Event ValoriModificati()
    ''' <summary>
    ''' VB lets only the declaring class raise these events, including ValoriModificati above.
    ''' Derived controls raise them through the EseguiEventoClasseBase methods below.
    ''' </summary>
    Public Event CambiaSIDOrganizzazione(ByVal SIDOrganizzazione As Guid)
    ''' <summary>
    ''' The status carried is read from the database at raise time through StatusChiamata350, not
    ''' taken from StatusChiamata_inherited.
    ''' </summary>
    Public Event CambiaStatoChiamata(ByVal StatoChiamata As LanleRix.StoredProcedures.StatusChiamata)
    Public Event TipoProblemaModificato(ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid)
    Public Event FornitoreContrattoModificato(ByVal SIDFornitoreSupporto As Guid, ByVal SIDContratto As Guid, ByVal SIDPriorità As Guid, ByVal SIDCopertura As Guid)
    Public Event ListaNoteModificata()
    Public Event MostraClessidra()
    Public Event NascondiClessidra()
#End Region

#Region "Dichiarazione proprietà controllo"
    ' Indica se il controllo è inizializzato
    Friend SwControlloInizializzato_inherited As Boolean = False

    ' Indica se nel controllo sono stati caricati i dati
    Friend SwControlloVisibile_inherited As Boolean = False

    ' indica se il controllo ha bisogno di un aggiornamento nella visualizzazione
    Friend SwControlloDaAggiornare_inherited As Boolean = True

    ' Indica se il controllo è in fase di caricamento
    Friend SwControlloInCaricamento_inherited As Boolean = True

    ' Indica se il controllo ha dei valori modificati non salvati nel ticket
    Friend SwAlcuniValoriModificatiSenzaSalvare_inherited As Boolean = False
#End Region

#Region "Dichiarazioni proprietà comuni al controllo"
    ' Indica il nome del Server SQL dove sono situati i database
    Friend NomeServer_inherited As String

    ' Indica il nome del database di lavoro
    Friend NomeDatabase_inherited As String

    ' Indica il tempo di connessione iniziale al database
    Friend ConnectionTimeOut_inherited As Short

    ' Indica la versione del database
    Friend VersioneDatabase_inherited As Version

    ' Indica la configurazione dell'applicazione
    Friend ConfigurazioneLanleRix_inherited As LanleRix.StoredProcedures.ConfigurazioneLanleRix

    ' Indica il SIDOrganizzazione dell’utente connesso al database, attuale fonte della chiamata
    Friend SIDOrganizzazione_inherited As Guid

    ' Indica il SID del Tipo di Chiamata su cui stiamo lavorando
    Friend SIDTipoChiamata_inherited As Guid

    ' Indica l'anno della chiamata corrente
    Friend AnnoRiferimento_inherited As Short

    ' Indica il numero della chiamata corrente
    Friend NumeroChiamata_inherited As Integer

    ' Indica lo status della chiamata
    Friend StatusChiamata_inherited As LanleRix.StoredProcedures.StatusChiamata

    ' Indica la descrizione del tipo chiamata 
    Friend DescrizioneTipoChiamata_inherited As String

    ' Indica il codice del tipo chiamata 
    Friend CodiceTipoChiamata_inherited As String

    ' Indica il formato della data completa delle chiamate 
    Friend FormatoDataOraLunga_inherited As String

    ' Indica il formato della data breve delle chiamate 
    Friend FormatoDataOraBreve_inherited As String

    ' Indica il formato della data completa delle chiamate 
    Friend FormatoDataLunga_inherited As String

    ' Indica il formato della data breve delle chiamate 
    Friend FormatoDataBreve_inherited As String

    ' Indica il numero di minuti di ritardo dopo il quale i ticket vanno allarmati
    Friend AllarmeChiamate_inherited As Integer

    ' Contiene l'istanza relativa alla classe per gestire le icone
    Friend Icone_inherited As IconeHardware.Icone

    ' Contiene l'istanza relativa alla classe per gestire le Stored Procedures
    Friend LogiXSP_inherited As StoredProcedures.SP

    ' Contiene l'istanza relativa alla classe per gestire le funzioni e procedure comuni
    Friend ModuliComuni_inherited As ModuliComuni.ModuliComuni

    ' Contiene l'istanza relativa alla classe per leggere e scrivere le proprietà nel registro
    Friend ChiaviRegistro_inherited As Registry.ChiaviRegistro

    ' Indica se il programma è in modalità Debug
    Friend SwDebug_inherited As Boolean = False
#End Region

    Private Sub _ControlloChiamataGenerico_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Globalizza i controlli
        GlobalizzaControlliMaster()
    End Sub

    Public Sub GlobalizzaControlliMaster()
        ' Replaces the designer text with the resource string on Load, so the designer text is
        ' what shows before Load.
        Me.LabelControlloNonInizializzato.Text = Il_controllo_non_è_inizializzato
    End Sub

    Private Sub _ControlloChiamataGenerico_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Centra il messaggio di controllo non inizializzato
        Me.LabelControlloNonInizializzato.BringToFront()
        ' Division with / is floating point, and CInt rounds halves to even. With the designer
        ' sizes 439 x 159 and a 232 x 24 label, Top = CInt(79.5 - 12) = 68 and Left = CInt(219.5 -
        ' 116) = 104. When the control is smaller than the label, the results go negative and the
        ' label is clipped on both sides.
        Me.LabelControlloNonInizializzato.Top = CInt(Me.Height / 2 - Me.LabelControlloNonInizializzato.Height / 2)
        Me.LabelControlloNonInizializzato.Left = CInt(Me.Width / 2 - Me.LabelControlloNonInizializzato.Width / 2)
    End Sub

    ''' <summary>
    ''' Inizializza il controllo
    ''' </summary>
    ''' <param name="NomeServer">Indica il nome del server SQL dove risiede il database da utilizzare</param>
    ''' <param name="NomeDatabase">Indica il nome del database da utilizzare</param>
    ''' <param name="ConnectionTimeOut">Indica il connection timeout da utilizzare</param>
    ''' <remarks></remarks>
    Friend Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)

        ' Se il controllo non è già inizializzato
        If SwControlloInizializzato_inherited = False Then
            ' Inizializza  il controllo
            SwControlloInizializzato_inherited = True
            ' Togliamo il messaggio di controllo non inizializzato
            Me.LabelControlloNonInizializzato.Visible = False

            ' inizializza le variabili e i formati date
            Me.NomeServer_inherited = NomeServer
            ' Only the first call stores these values. Later calls are ignored entirely, so the
            ' server, database and timeout cannot be changed afterwards.
            Me.NomeDatabase_inherited = NomeDatabase
            ' Must be stored before the helpers below are built, since they receive this timeout.
            Me.ConnectionTimeOut_inherited = ConnectionTimeOut

            Me.Icone_inherited = New IconeHardware.Icone
            Me.ModuliComuni_inherited = New ModuliComuni.ModuliComuni(Me.ConnectionTimeOut_inherited)
            ' This one SP instance serves every later procedure call. Each caller reads
            ' ErroreProcedura and DescrizioneErrore from it right after its own call.
            Me.LogiXSP_inherited = New StoredProcedures.SP(Me.ConnectionTimeOut_inherited)

            ' Both reads query the database and need the SP instance created just above.
            Me.VersioneDatabase_inherited = Me.LogiXSP_inherited.VersioneRidottaDatabase(Me.NomeServer_inherited, Me.NomeDatabase_inherited)
            Me.ConfigurazioneLanleRix_inherited = Me.LogiXSP_inherited.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(Me.NomeServer_inherited, Me.NomeDatabase_inherited)
            ' Registry values are read once here, so later changes to them are not seen by this
            ' control.
            Me.ChiaviRegistro_inherited = New Registry.ChiaviRegistro
            Me.FormatoDataOraLunga_inherited = ChiaviRegistro_inherited.FormatoDataOraLunga
            Me.FormatoDataOraBreve_inherited = ChiaviRegistro_inherited.FormatoDataOraBreve
            Me.FormatoDataLunga_inherited = ChiaviRegistro_inherited.FormatoDataLunga
            Me.FormatoDataBreve_inherited = ChiaviRegistro_inherited.FormatoDataBreve
            Me.AllarmeChiamate_inherited = ChiaviRegistro_inherited.AllarmeChiamate
        End If

    End Sub

    Public Overridable Property SwControlloVisibile() As Boolean
        Get
            Return SwControlloVisibile_inherited
        End Get
        Set(ByVal value As Boolean)
            'Imposta la proprietà del controllo
            SwControlloVisibile_inherited = value
            ' Before initialization only the notice is shown and nothing is rendered. After it,
            ' rendering runs for whatever value was set, including False. The notice is hidden
            ' only by InizializzaControllo.
            If Not SwControlloInizializzato_inherited Then
                Me.LabelControlloNonInizializzato.Visible = True
            Else
                ' Aggiorna il controllo
                RenderizzaControllo()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Indica se il controllo ha bisogno di un aggiornamento nella visualizzazione.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Property SwControlloDaAggiornare() As Boolean
        Get
            Return SwControlloDaAggiornare_inherited
        End Get
        Set(ByVal value As Boolean)
            ' Cambia la proprietà 
            SwControlloDaAggiornare_inherited = value
            ' The flag is stored in any case, but rendering happens only while the visible flag is
            ' True.
            If SwControlloVisibile_inherited = True Then
                ' rende il controllo visibile
                RenderizzaControllo()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Rende il controllo visibile nell'interfaccia
    ''' </summary>
    ''' <remarks></remarks>
    Public Overridable Sub RenderizzaControllo()
    End Sub

    ''' <summary>
    ''' Carica o ricarica i dati di gestione ticket e assistenza con il nuovo SIDOganizzazione impostato
    ''' </summary>
    ''' <param name="NuovoSIDOrganizzazione">Nuovo SIDOrganizzazione impostabile</param>
    ''' <remarks></remarks>
    Public Overridable Sub CaricaDatiSIDOrganizzazioneModificato(ByVal NuovoSIDOrganizzazione As Guid)
        Me.SIDOrganizzazione_inherited = NuovoSIDOrganizzazione
        ' rende il controllo visibile
        Me.SwControlloDaAggiornare_inherited = True
        ' The backing field is written directly, so the SwControlloDaAggiornare setter does not
        ' render. This single call renders even when the visible flag is False.
        RenderizzaControllo()
    End Sub

    ''' <summary>
    ''' Carica o ricarica i dati di gestione ticket e assistenza con il nuovo status modificato
    ''' </summary>
    ''' <param name="NuovoStatoChiamata">Nuovo status impostabile</param>
    ''' <remarks></remarks>
    Public Overridable Sub CaricaDatiStatoChiamataModificato(ByVal NuovoStatoChiamata As LanleRix.StoredProcedures.StatusChiamata)
        ' salva il nuovo stato della chiamata
        Me.StatusChiamata_inherited = NuovoStatoChiamata
        ' rende il controllo visibile
        Me.SwControlloDaAggiornare_inherited = True
        ' Same rule as for the organization change: it renders once, regardless of the visible
        ' flag.
        RenderizzaControllo()
    End Sub

    ''' <summary>
    ''' Carica o ricarica i dati di gestione ticket e assistenza con i nuovi tipi di problema modificati
    ''' </summary>
    ''' <param name="SIDTipoProblema1">SID del Problema di primo livello modificabile</param>
    ''' <param name="SIDTipoProblema2">SID del Problema di secondo livello modificabile</param>
    ''' <param name="SIDTipoProblema3">SID del Problema di terzo livello modificabile</param>
    ''' <remarks></remarks>
    Public Overridable Sub CaricaDatiTipoProblemaModificato(ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid)
    End Sub

    ''' <summary>
    ''' Carica o ricarica i dati di gestione ticket e assistenza segnalando che alcuni valori sono stati modificati, senza visualizzare messaggi di conferma se si cambiano pagine
    ''' </summary>
    ''' <remarks>
    ''' Normalmente, quando un pagina ha dei valori modificati senza salvare la pagina stessa chiede all'utente di salvare o non salvare i valori modificati
    ''' Se invece questo metodo viene chiamato la pagina non chiede conferma, e non salverà più nessun valore all'uscita di quella pagina
    ''' i valori modificati rimangono tali e non potranno essere salvati
    ''' </remarks>
    Public Overridable Sub CaricaDatiAlcuniValoriModificatiSenzaSalvare()
        ' This class never sets the flag back to False.
        SwAlcuniValoriModificatiSenzaSalvare_inherited = True
    End Sub

    ''' <summary>
    ''' Esegue la classe base per segnalare i valori modifdicati
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub EseguiEventoClasseBaseValoriModificati()
        ' solleva l'evento 
        RaiseEvent ValoriModificati()
    End Sub

    ''' <summary>
    ''' Esegue la classe base per segnalare che un controllo ha notificato un cambio di status
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub EseguiEventoClasseBaseCambiaStatoChiamata()
        ' solleva l'evento di cambio stato chiamata
        RaiseEvent CambiaStatoChiamata(ModuliComuni_inherited.StatusChiamata350(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.SIDOrganizzazione_inherited, Me.SIDTipoChiamata_inherited, Me.AnnoRiferimento_inherited, Me.NumeroChiamata_inherited))
    End Sub

    ''' <summary>
    ''' Esegue la classe base per impostare un evento "TipoProblemaModificato"
    ''' </summary>
    ''' <param name="SIDTipoProblema1">SIDTipoProblema1 impostato</param>
    ''' <param name="SIDTipoProblema2">SIDTipoProblema2 impostato</param>
    ''' <param name="SIDTipoProblema3">SIDTipoProblema3 impostato</param>
    ''' <remarks></remarks>
    Public Sub EseguiEventoClasseBaseCambiaTipoProblema(ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid)
        ' solleva l'evento di cambio tipo problema
        RaiseEvent TipoProblemaModificato(SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
    End Sub

    ''' <summary>
    ''' Esegue la classe base per impostare un evento "FornitoreContrattoModificato"
    ''' </summary>
    ''' <param name="SIDFornitoreSupporto">SIDFornitoreSupporto da impostare</param>
    ''' <param name="SIDContratto">SIDContratto da impostare</param>
    ''' <param name="SIDPriorità">SIDPriorità da impostare</param>
    ''' <param name="SIDCopertura">SIDCopertura da impostare</param>
    ''' <remarks></remarks>
    Public Sub EseguiEventoClasseBaseCambiaFornitoreContratto(ByVal SIDFornitoreSupporto As System.Guid, ByVal SIDContratto As System.Guid, ByVal SIDPriorità As System.Guid, ByVal SIDCopertura As System.Guid)
        ' solleva l'evento 
        RaiseEvent FornitoreContrattoModificato(SIDFornitoreSupporto, SIDContratto, SIDPriorità, SIDCopertura)
    End Sub

    ''' <summary>
    ''' Esegue la classe base per impostare un evento "ListaNoteModificata"
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub EseguiEventoClasseBaseListaNoteModificata()
        ' solleva l'evento
        RaiseEvent ListaNoteModificata()
    End Sub

    ''' <summary>
    ''' Esegue la classe base per impostare un evento "MostraClessidra"
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub EseguiEventoClasseBaseMostraClessidra()
        ' DoEvents processes all pending window messages, including user input, before the host is
        ' told to show the hourglass. Other handlers of this control can therefore run at this
        ' point.
        Application.DoEvents()
        RaiseEvent MostraClessidra()
    End Sub

    ''' <summary>
    ''' Esegue la classe base per impostare un evento "NascondiClessidra"
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub EseguiEventoClasseBaseNascondiClessidra()
        ' Pending messages are processed here too, before the host hides the hourglass.
        Application.DoEvents()
        RaiseEvent NascondiClessidra()
    End Sub

    ''' <summary>
    '''  Rimuove l'approvazione del ticket selezionato
    ''' </summary>
    ''' <returns>TRUE se l'operazione va a buon fine, FALSE in caso contrario</returns>
    ''' <remarks></remarks>
    Friend Function SPChiamataRimuoviApprovazione() As Boolean
        ' Crea l'oggetto Form che gestisce l'inserimento del warkinfo
        Dim FormInsWorkinfo As FormInserimentoWorkinfo350 = New FormInserimentoWorkinfo350
        ' Initial values handed to the work-note dialog: an empty note that is not private.
        Dim Workinfo As String = ""
        Dim SwWorkinfoPrivato As Boolean = False

        ' Mostra la pagina per l'inserimento del workinfo.
        If (MsgBox(Confermi_la_rimozione_dell_approvazione, MsgBoxStyle.YesNo + MsgBoxStyle.Critical, Attenzione) = MsgBoxResult.Yes AndAlso _
            FormInsWorkinfo.ShowDialogConDati(Workinfo, SwWorkinfoPrivato, False) = True) Then

            ' Rimuove l'approvazione della chiamata selezionata.
            EseguiEventoClasseBaseMostraClessidra()
            ' Reached only after the user answered Yes and the work-note dialog returned True.
            ' Declining either step skips the database entirely. The outcome is not returned by
            ' this call; it is read afterwards from ErroreProcedura on the same shared SP
            ' instance.
            LogiXSP_inherited.SPChiamataRimuoviApprovazione_ASYNC(Me.NomeServer_inherited, Me.NomeDatabase_inherited, False, Me.SIDOrganizzazione_inherited, Me.SIDTipoChiamata_inherited, _
                                               Me.AnnoRiferimento_inherited, Me.NumeroChiamata_inherited, Workinfo, SwWorkinfoPrivato)
            ' Raised on both outcomes, before any error box appears.
            EseguiEventoClasseBaseNascondiClessidra()

            If Not LogiXSP_inherited.ErroreProcedura Then
                ' La rimozione è andato a buon fine
                Return True
            Else
                ' La rimozione non è andato a buon fine
                MsgBox(LogiXSP_inherited.DescrizioneErrore, MsgBoxStyle.Critical, Attenzione)
            End If
        End If
        ' Returned when the user declines, cancels the work note, or the procedure reports an
        ' error.
        Return False
    End Function

    ''' <summary>
    '''  Rimuove la disapprovazione del ticket aperto
    ''' </summary>
    ''' <returns>TRUE se l'operazione va a buon fine, FALSE in caso contrario</returns>
    ''' <remarks></remarks>
    Friend Function SPChiamataRimuoviDisapprovazione() As Boolean
        ' Crea l'oggetto Form che gestisce l'inserimento del warkinfo
        Dim FormInsWorkinfo As FormInserimentoWorkinfo350 = New FormInserimentoWorkinfo350
        ' Initial values handed to the work-note dialog: an empty note that is not private.
        Dim Workinfo As String = ""
        Dim SwWorkinfoPrivato As Boolean = False

        ' Mostra la pagina per l'inserimento del workinfo.
        If (MsgBox(La_disapprovazione_del_ticket_sarà_rimossa_e_il_ticket_verrà_riaperto + ". " + Confermi_la_rimozione_della_disapprovazione_del_ticket, MsgBoxStyle.YesNo + MsgBoxStyle.Critical, Attenzione) = MsgBoxResult.Yes AndAlso _
            FormInsWorkinfo.ShowDialogConDati(Workinfo, SwWorkinfoPrivato, False) = True) Then

            ' Rimuove la disapprovazione della chiamata selezionata.
            EseguiEventoClasseBaseMostraClessidra()
            ' Same flow as removing an approval. It runs only after Yes and a confirmed work note,
            ' and the result is read from ErroreProcedura afterwards.
            LogiXSP_inherited.SPChiamataRimuoviDisapprovazione_ASYNC(Me.NomeServer_inherited, Me.NomeDatabase_inherited, False, Me.SIDOrganizzazione_inherited, Me.SIDTipoChiamata_inherited, _
                                               Me.AnnoRiferimento_inherited, Me.NumeroChiamata_inherited, Workinfo, SwWorkinfoPrivato)
            ' Raised on both outcomes, before any error box appears.
            EseguiEventoClasseBaseNascondiClessidra()

            If Not LogiXSP_inherited.ErroreProcedura Then
                ' La rimozione è andato a buon fine
                Return True
            Else
                ' La rimozione non è andato a buon fine
                MsgBox(LogiXSP_inherited.DescrizioneErrore, MsgBoxStyle.Critical, Attenzione)
            End If
        End If
        ' Returned on refusal, a cancelled work note or a procedure error.
        Return False
    End Function

    ''' <summary>
    '''  Riapre la chiamata
    ''' </summary>
    ''' <returns>TRUE se l'operazione va a buon fine, FALSE in caso contrario</returns>
    ''' <remarks></remarks>
    Friend Function SPChiamataRiapri() As Boolean
        ' Crea l'oggetto Form che gestisce l'inserimento del warkinfo
        Dim FormInsWorkinfo As FormInserimentoWorkinfo350 = New FormInserimentoWorkinfo350
        ' Initial values handed to the work-note dialog: an empty note that is not private.
        Dim Workinfo As String = ""
        Dim SwWorkinfoPrivato As Boolean = False

        ' Mostra la pagina per l'inserimento del workinfo.
        If (MsgBox(Confermi_la_riapertura_del_ticket, MsgBoxStyle.YesNo + MsgBoxStyle.Question, Attenzione) = MsgBoxResult.Yes AndAlso _
            FormInsWorkinfo.ShowDialogConDati(Workinfo, SwWorkinfoPrivato, False) = True) Then

            ' Riapre il ticket selezionato.
            EseguiEventoClasseBaseMostraClessidra()
            ' Same flow as the removals, though the confirmation box here is not flagged Critical.
            LogiXSP_inherited.EseguiProcessoAScalare_SPChiamataRiapri_ASYNC(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.SIDOrganizzazione_inherited, Me.SIDTipoChiamata_inherited, _
                                               Me.AnnoRiferimento_inherited, Me.NumeroChiamata_inherited, True, Workinfo, SwWorkinfoPrivato)
            ' Raised on both outcomes, before any error box appears.
            EseguiEventoClasseBaseNascondiClessidra()

            If Not LogiXSP_inherited.ErroreProcedura Then
                ' La riapertura è andata a buon fine
                Return True
            Else
                ' La riapertura non è andata a buon fine
                MsgBox(LogiXSP_inherited.DescrizioneErrore, MsgBoxStyle.Critical, Attenzione)
            End If
        End If
        ' Returned on refusal, a cancelled work note or a procedure error.
        Return False
    End Function
End Class
