' Shows one IT-ticket operation as a row in a list of operations and keeps its data in step with a
' shared map of links between operations. The constructor fixes the base type to
' OPERAZIONE_TICKET_IT, copies every argument into the inherited *_internal fields and then draws
' the control from those fields, so the fields are the single source that later redraws read
' again. Button handlers either raise a base-class event and leave the work to whoever handles it,
' or run a wizard and then redraw the child properties control. The public overrides, called from
' outside, change MappaOperazioniControlloVirtuale_internal first and then mirror the change on
' ControlloFissoProprietàTicketIT, often only when the map reports success. Events raised by the
' child control are passed upward through the base-class event helpers.
Imports LanleRix.ModuliComuni.ModuloFunzioni
Imports LanleRix.ModuliComuni


''' <summary>
''' One operation of type OPERAZIONE_TICKET_IT; the ticket properties and the From/GoTo link panels
''' are shown by the child control ControlloFissoProprietàTicketIT, which this class keeps aligned
''' with the map.
''' </summary>
Public Class ListaOperazioniControlloContenutoTicketIT
    Inherits ListaOperazioniControlloContenuto_virtual

    ' DATI COMUNI
    Public Sub New(ByVal IndiceOggetto As Integer, _
                   ByVal NomeServer As String, _
                   ByVal NomeDatabase As String, _
                   ByVal ConnectionTimeOut As Int16, _
                   ByVal SIDOrganizzazione As System.Guid, _
                   ByVal TitoloOperazione As String, _
                   ByVal NoteOperazione As String, _
                   ByVal SIDTipoProblema1 As System.Guid, _
                   ByVal SIDTipoProblema2 As System.Guid, _
                   ByVal SIDTipoProblema3 As System.Guid, _
                   ByVal SwCompatibileConServiziEnterprise As Boolean, _
                   ByVal SwCompatibileConPostazioni As Boolean, _
                   ByVal SwCompatibileConPostazioniOggettiHardwareContenuti As Boolean, _
                   ByVal SwCompatibileConOggettiHardware As Boolean, _
                   ByVal TipoOggetto As TipoOggettoOperazionePianoOperativo, _
                   ByVal SIDOggetto As Guid, _
                   ByVal SwContrattoNessunContratto As Boolean, _
                   ByVal SwContrattoUsaContrattoPredefinitoOggetto As Boolean, _
                   ByVal SwContrattoSpecificaUnContratto As Boolean, _
                   ByVal SIDContratto As Guid, _
                   ByVal SIDPriorità As Guid, _
                   ByVal SIDCopertura As Guid, _
                   ByVal SwGruppoSupportoUsaGruppoSupportoPredefinitoOggetto As Boolean, _
                   ByVal SwGruppoSupportoSpecificaUnGruppoSupporto As Boolean, _
                   ByVal SIDTipoGruppoSupporto1 As Guid, _
                   ByVal SIDTipoGruppoSupporto2 As Guid, _
                   ByVal SIDGruppoSupporto As Guid)
        ' In Visual Basic the MyBase.New call must be the first statement of the constructor; the
        ' operation type is fixed here, so callers never pass it.
        MyBase.New(IndiceOggetto, TipoOperazionePianoOperativo.OPERAZIONE_TICKET_IT, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione)

        ' Chiamata necessaria per la finestra di progettazione.
        InitializeComponent()


        '----------------------------------------------------------------

        ' SALVA GLI INPUT

        ' DATI COMUNI
        Me.TipoOperazione_internal = TipoOperazionePianoOperativo.OPERAZIONE_TICKET_IT
        ' The title is stored before the label is set, because the label below and the edit
        ' handler both read it from this field.
        Me.TitoloOperazione_internal = TitoloOperazione

        ' SPECIFICI
        Me.NoteOperazione_internal = NoteOperazione

        ' The three problem-type levels are passed to CaricaDati in this same 1-2-3 order;
        ' swapping them would show the wrong hierarchy.
        Me.SIDTipoProblema1_internal = SIDTipoProblema1
        Me.SIDTipoProblema2_internal = SIDTipoProblema2
        Me.SIDTipoProblema3_internal = SIDTipoProblema3

        Me.SwCompatibileConServiziEnterprise_internal = SwCompatibileConServiziEnterprise
        Me.SwCompatibileConPostazioni_internal = SwCompatibileConPostazioni
        Me.SwCompatibileConPostazioniOggettiHardwareContenuti_internal = SwCompatibileConPostazioniOggettiHardwareContenuti
        Me.SwCompatibileConOggettiHardware_internal = SwCompatibileConOggettiHardware

        ' The object type and the selected object SID go together as one pair in CaricaDati.
        Me.TipoOggetto_internal = TipoOggetto
        Me.SIDOggettoSelezionato_internal = SIDOggetto

        ' The three contract switches and the contract, priority and coverage SIDs are stored
        ' exactly as received and forwarded unchanged to the child control.
        Me.SwContrattoNessunContratto_internal = SwContrattoNessunContratto
        Me.SwContrattoUsaContrattoPredefinitoOggetto_internal = SwContrattoUsaContrattoPredefinitoOggetto
        Me.SwContrattoSpecificaUnContratto_internal = SwContrattoSpecificaUnContratto
        Me.SIDContrattoSelezionato_internal = SIDContratto
        Me.SIDPrioritàSelezionato_internal = SIDPriorità
        Me.SIDCoperturaSelezionato_internal = SIDCopertura

        ' The two support-group switches travel with the support-group type 1, type 2 and group
        ' SIDs, in that order, to CaricaDati.
        Me.SwGruppoSupportoUsaGruppoSupportoPredefinitoOggetto_internal = SwGruppoSupportoUsaGruppoSupportoPredefinitoOggetto
        Me.SwGruppoSupportoSpecificaUnGruppoSupporto_internal = SwGruppoSupportoSpecificaUnGruppoSupporto
        Me.SIDTipoGruppoSupporto1Selezionato_internal = SIDTipoGruppoSupporto1
        Me.SIDTipoGruppoSupporto2Selezionato_internal = SIDTipoGruppoSupporto2
        Me.SIDGruppoSupportoSelezionato_internal = SIDGruppoSupporto

        '----------------------------------------------------------------

        ' IMPOSTA LA GRAFICA ALL'INTERNO DEL CONTROLLO

        ' IMPOSTA LA GRAFICA PER L'OPERAZIONE FROM
        ' DATI COMUNI
        Me.LabelTitoloOperazioneFrom.Text = Me.TitoloOperazione_internal

        ' SPECIFICI
        Me.ControlloFissoProprietàTicketIT.CaricaDati(Me, _
                                                     Me.SIDTipoProblema1_internal, _
                                                     Me.SIDTipoProblema2_internal, _
                                                     Me.SIDTipoProblema3_internal, _
                                                     Me.TipoOggetto_internal, _
                                                     Me.SIDOggettoSelezionato_internal, _
                                                     Me.SwContrattoNessunContratto_internal, _
                                                     Me.SwContrattoUsaContrattoPredefinitoOggetto_internal, _
                                                     Me.SwContrattoSpecificaUnContratto_internal, _
                                                     Me.SIDContrattoSelezionato_internal, _
                                                     Me.SIDPrioritàSelezionato_internal, _
                                                     Me.SIDCoperturaSelezionato_internal, _
                                                     Me.SwGruppoSupportoUsaGruppoSupportoPredefinitoOggetto_internal, _
                                                     Me.SwGruppoSupportoSpecificaUnGruppoSupporto_internal, _
                                                     Me.SIDTipoGruppoSupporto1Selezionato_internal, _
                                                     Me.SIDTipoGruppoSupporto2Selezionato_internal, _
                                                     Me.SIDGruppoSupportoSelezionato_internal, _
                                                     Me.NoteOperazione_internal)

    End Sub

#Region "OVERRIDE PREVISTI DAL CONTROLLO AL SUO INTERNO"

#Region "Gestione Tab Order"
    ''' <summary>
    ''' Runs on the control's Load event, after the constructor has built the child controls, so the
    ''' buttons already exist when their TabIndex is set.
    ''' </summary>
    Private Sub ListaOperazioniControlloContenutoTicketIT_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Vedi altre operazioni nel .designer.vb
        ' IMPOSTA L'ORDINENTO DEI TAB SULLE ICONE DI
        ' MODIFICA OPERAZIONE CORRENTE / AGGIUNGI OPERAZIONE SUCCESSIVA

        Dim progressivo As Int32 = 0

        ' The edit button gets index 0, so Tab reaches it before the add-GoTo button.
        Me.ButtonModificaOperazioneCorrente.TabIndex = progressivo
        ' The counter is incremented between assignments so that adding another button later only
        ' needs one more assign-and-increment pair.
        progressivo = progressivo + 1

        ' The add-GoTo button gets index 1, the value left by the increment above.
        Me.ButtonAggiungiOperazioneGoTo.TabIndex = progressivo

    End Sub
#End Region

#Region "EVENTO AL CLICK DEI BOTTONI"

    ''' <summary>
    ''' The control does not remove itself; it only raises the base-class request, and the handler
    ''' is expected to delete and renumber, which reaches this and other rows through
    ''' RimuoviCollegamentiOperazioneEliminataConRenumber.
    ''' </summary>
    Private Sub ButtonEliminaOperazione_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEliminaOperazione.Click
        Me.LanciaEventoClasseBase_RichiediEliminaOperazioneCorrenteConRenumber()
    End Sub

    ''' <summary>
    ''' The redraw reads the *_internal fields, so it relies on ModificaOperazioneCorrenteConWizard
    ''' having written the new values into them; when it returns False nothing is redrawn or raised.
    ''' </summary>
    Private Sub ButtonModificaOperazioneCorrente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonModificaOperazioneCorrente.Click
        ' LANCIA IL WIZARD PER MODIFICARE L'OPERAZIONE CORRENTE
        If Me.ModificaOperazioneCorrenteConWizard() = True Then

            ' MODIFICA LA GRAFICA DEL CONTROLLO
            ' DATI COMUNI
            Me.LabelTitoloOperazioneFrom.Text = Me.TitoloOperazione_internal

            ' DATI SPECIFICI
            ' aggiorna sulle mappe e sul controllo generico
            Me.LanciaEventoClasseBase_RichiediRinominaOperazione(Me.CodiceOperazione_internal, Me.TitoloOperazione_internal)

            ' aggiorna sul controllo specifico
            Me.ControlloFissoProprietàTicketIT.CaricaDati(Me, _
                                                       Me.SIDTipoProblema1_internal, _
                                                       Me.SIDTipoProblema2_internal, _
                                                       Me.SIDTipoProblema3_internal, _
                                                       Me.TipoOggetto_internal, _
                                                       Me.SIDOggettoSelezionato_internal, _
                                                       Me.SwContrattoNessunContratto_internal, _
                                                       Me.SwContrattoUsaContrattoPredefinitoOggetto_internal, _
                                                       Me.SwContrattoSpecificaUnContratto_internal, _
                                                       Me.SIDContrattoSelezionato_internal, _
                                                       Me.SIDPrioritàSelezionato_internal, _
                                                       Me.SIDCoperturaSelezionato_internal, _
                                                       Me.SwGruppoSupportoUsaGruppoSupportoPredefinitoOggetto_internal, _
                                                       Me.SwGruppoSupportoSpecificaUnGruppoSupporto_internal, _
                                                       Me.SIDTipoGruppoSupporto1Selezionato_internal, _
                                                       Me.SIDTipoGruppoSupporto2Selezionato_internal, _
                                                       Me.SIDGruppoSupportoSelezionato_internal, _
                                                       Me.NoteOperazione_internal)
        End If
    End Sub

    ''' <summary>
    ''' The locals start at GUID_NULLO, 0 and an empty string and are read back after the wizard
    ''' call as its output, the three problem levels, code and title of the GoTo target.
    ''' </summary>
    Private Sub ButtonAggiungiOperazioneGoTo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAggiungiOperazioneGoTo.Click

        ' CREA ED AGGIUNGE UNA NUOVA OPERAZIONE ALLA LISTA
        ' RESTITUISCE UN FEEDBACK E, IN CASO DI ESITO POSITIVO,
        ' RESTITUISCE I PARAMETRI DELL'OPERAZIONE AGGIUNTA

        Dim SIDTipoProblema1OperazioneGoTo As System.Guid = GUID_NULLO
        Dim SIDTipoProblema2OperazioneGoTo As System.Guid = GUID_NULLO
        Dim SIDTipoProblema3OperazioneGoTo As System.Guid = GUID_NULLO
        ' 0 is only the starting value; after a successful wizard it holds the code of the
        ' operation the new GoTo points to.
        Dim CodiceOperazioneGoto As Int32 = 0
        Dim TitoloOperazioneGoTo As String = ""

        ' Despite its name, quit holds the wizard's success flag, and the follow-up below runs
        ' only when it is True.
        Dim quit As Boolean = Me.AggiungiOperazioneGoToConWizard _
                                   (TipoOperazionePianoOperativo.OPERAZIONE_TICKET_IT, _
                                    SIDTipoProblema1OperazioneGoTo, _
                                    SIDTipoProblema2OperazioneGoTo, _
                                    SIDTipoProblema3OperazioneGoTo, _
                                    CodiceOperazioneGoto, _
                                    TitoloOperazioneGoTo)

        ' ValoriModificati is raised before the child control is updated, so the container learns
        ' of the new operation (which needs a renumber) first.
        If quit = True Then
            ' viene lanciato l'evento perchè c'è un'operazione aggiunta, encessita del Renumber
            Me.LanciaEventoClasseBase_ValoriModificati()

            ' AGGIORNA IL CONTROLLO DI DEFAULT
            Me.ControlloFissoProprietàTicketIT.AggiungiOperazioneGoTo(SIDTipoProblema1OperazioneGoTo, _
                                         SIDTipoProblema2OperazioneGoTo, _
                                         SIDTipoProblema3OperazioneGoTo, _
                                         CodiceOperazioneGoto, _
                                         TitoloOperazioneGoTo)

        End If
    End Sub

    ''' <summary>
    ''' Only the current code is sent; the actual move is done by the event handler, and any
    ''' resulting code change comes back through ModificaCodiceOperazione.
    ''' </summary>
    Private Sub ButtonSpostaSu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSpostaSu.Click
        Me.LanciaEventoClasseBase_SpostaSùOperazione(Me.CodiceOperazione_internal)
    End Sub

    ''' <summary>
    ''' Same as the move-up handler but in the other direction; this control's own code and label
    ''' are not touched here.
    ''' </summary>
    Private Sub ButtonSpostaGiù_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSpostaGiù.Click
        Me.LanciaEventoClasseBase_SpostaGiùOperazione(Me.CodiceOperazione_internal)
    End Sub

#End Region

    ' ***********************************************************************************
    ' FUNZIONI CHE ESCONO DALL'OGGETTO PER INTERAGIRE CON IL CONTROLLO SU FORM  
    ' ***********************************************************************************
    Public Overrides Function AggiungiOperazioneGoToSenzaWizard(ByVal SIDTipoSoluzione1 As System.Guid, _
                                                               ByVal SIDTipoSoluzione2 As System.Guid, _
                                                               ByVal SIDTipoSoluzione3 As System.Guid, _
                                                               ByVal CodiceOperazioneGoTo As Int32, _
                                                               ByVal TitoloOperazioneGoTo As String) As Boolean

        ' Starts at False, so when the map refuses the link, for example because the same GoTo
        ' already exists, the method returns False and neither the child control nor the linked
        ' control is touched.
        Dim feedback As Boolean = False

        ' AGGIUNGE IL GOTO CONTROLLANDO CHE NON ESISTA GIà NELLA MAPPA
        If Me.MappaOperazioniControlloVirtuale_internal.AggiungiOperazioneGoTo(SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, CodiceOperazioneGoTo) = True Then
            ' The map has accepted the link, so the graphics and the event below now follow it;
            ' the order is map, child control, then the event for a paired control.
            feedback = True

            ' aggiorna il controllo di default
            Me.ControlloFissoProprietàTicketIT.AggiungiOperazioneGoTo(SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, CodiceOperazioneGoTo, TitoloOperazioneGoTo)

            ' lancia l'evento per aggiornare l'eventuale controllo duale collegato
            Me.LanciaEventoClasseBase_AggiungiOperazioneEsistente(SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, CodiceOperazioneGoTo)
        End If


        ' True means the GoTo was new and all three places were updated.
        Return feedback
    End Function

    ''' <summary>
    ''' Called to show that another operation now points here; the panel is added only when the map
    ''' accepts the From link, and since this is a Sub the caller gets no result.
    ''' </summary>
    Public Overrides Sub AggiungiOperazioneFrom(ByVal CodiceOperazioneFrom As Int32, ByVal TitoloOperazioneFrom As String, ByVal SIDTipoSoluzione1OperazioneFrom As System.Guid, ByVal SIDTipoSoluzione2OperazioneFrom As System.Guid, ByVal SIDTipoSoluzione3OperazioneFrom As System.Guid)

        ' questa funzione iserisce il nuovo pannello Operazione From

        If Me.MappaOperazioniControlloVirtuale_internal.AggiungiOperazioneFrom(CodiceOperazioneFrom, SIDTipoSoluzione1OperazioneFrom, SIDTipoSoluzione2OperazioneFrom, SIDTipoSoluzione3OperazioneFrom) = True Then

            ' gestisce la grafica
            Me.ControlloFissoProprietàTicketIT.AggiungiOperazioneFrom(CodiceOperazioneFrom, _
                                                                          TitoloOperazioneFrom, _
                                                                          SIDTipoSoluzione1OperazioneFrom, _
                                                                          SIDTipoSoluzione2OperazioneFrom, _
                                                                          SIDTipoSoluzione3OperazioneFrom)

        End If

    End Sub

    ''' <summary>
    ''' Removes a From link: the map decides, and its result both gates the graphical removal and is
    ''' returned to the caller.
    ''' </summary>
    Public Overrides Function RichiediRimozioneCollegamentoOperazioneFrom(ByVal CodiceOperazioneFrom As Int32, ByVal SIDTipoSoluzione1OperazioneFrom As System.Guid, ByVal SIDTipoSoluzione2OperazioneFrom As System.Guid, ByVal SIDTipoSoluzione3OperazioneFrom As System.Guid, ByVal CodiceOperazioneGoTo As Int32) As Boolean

        ' ELIMINA L'OPERAZIONE FROM
        Dim feedback As Boolean = Me.MappaOperazioniControlloVirtuale_internal.EliminaOperazioneFrom(CodiceOperazioneFrom, SIDTipoSoluzione1OperazioneFrom, SIDTipoSoluzione2OperazioneFrom, SIDTipoSoluzione3OperazioneFrom)

        ' On False the child control keeps its panel, so the graphics stay equal to the map.
        If feedback = True Then
            ' The same code and three SIDs used to find the link in the map identify the panel to
            ' remove.
            Me.ControlloFissoProprietàTicketIT.RimuoviCollegamentoOperazioneFrom(CodiceOperazioneFrom, SIDTipoSoluzione1OperazioneFrom, SIDTipoSoluzione2OperazioneFrom, SIDTipoSoluzione3OperazioneFrom)

        End If

        ' False tells the caller the map had no such From link.
        Return feedback
    End Function

    ''' <summary>
    ''' Removes a GoTo link without renumbering other operations; the map is changed first and the
    ''' child control second, each call made in turn.
    ''' </summary>
    Public Overrides Sub RimuoviCollegamentoOperazioneGoToSenzaRenumber(ByVal SIDTipoSoluzione1 As System.Guid, ByVal SIDTipoSoluzione2 As System.Guid, ByVal SIDTipoSoluzione3 As System.Guid, ByVal CodiceOperazioneGoTo As Int32)

        ' chiama il metodo della mappa
        Me.MappaOperazioniControlloVirtuale_internal.EliminaOperazioneGoToSenzaRenumber(SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, CodiceOperazioneGoTo)

        ' aggiorna il controllo di default
        Me.ControlloFissoProprietàTicketIT.RimuoviCollegamentoOperazioneGoToSenzaRenumber(SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, CodiceOperazioneGoTo)

    End Sub

    ''' <summary>
    ''' Only the child control is updated: it looks up the given code in its From and GoTo lists and
    ''' replaces the shown title.
    ''' </summary>
    Public Overrides Sub EseguiRinominaOperazioneNeiControlliFromEGoTo(ByVal CodiceOperazione As Integer, ByVal NuovoTitoloOperazione As String)
        Me.ControlloFissoProprietàTicketIT.EseguiRinominaOperazioneNeiControlliFromEGoTo(CodiceOperazione, NuovoTitoloOperazione)
    End Sub

    ''' <summary>
    ''' Keeps codes contiguous after a delete; for example with operations 1 to 5 and operation 3
    ''' deleted, the row with code 5 becomes 4 and 4 becomes 3, while codes 1 and 2 and the deleted
    ''' 3 itself are left as they are.
    ''' </summary>
    Public Overrides Sub RimuoviCollegamentiOperazioneEliminataConRenumber(ByVal CodiceOperazioneEliminata As Int32)
        ' se il mio codice operazione è maggiore di quello eliminato lo decremento
        ' e rinomino la grafica
        If Me.CodiceOperazione_internal > CodiceOperazioneEliminata Then
            ' Decrements by exactly one, since each call handles a single deleted operation; the
            ' label below is rewritten only in this branch.
            Me.CodiceOperazione_internal = Me.CodiceOperazione_internal - 1

            ' rinomina la grafica
            Me.LabelCodiceOperazione.Text = CStr(Me.CodiceOperazione_internal)
        End If

        ' RIMUOVE SULLA MAPPA E SULLA GRAFICA
        ' cancella solo i FROM (LA CUI OPERAZIONE CORRENTE è stata cancellata)
        ' in quanto i GoTo sono già stati cancellati dalla mappa (nella cancella GoTo senza renumber) e devono essere oggetto di allineamento
        Me.MappaOperazioniControlloVirtuale_internal.RimuoviCollegamentiOperazioneEliminataConRenumber(CodiceOperazioneEliminata)

        ' rimuove le grafiche dalla lista
        Me.ControlloFissoProprietàTicketIT.RimuoviCollegamentiOperazioneEliminataConRenumber(CodiceOperazioneEliminata)
    End Sub

    ''' <summary>
    ''' Three layers are updated in a fixed order: the base class's operations matrix, then this
    ''' control's link map, then the lists shown by the child control.
    ''' </summary>
    Public Overrides Sub ModificaCodiceOperazione(ByVal CodiceOperazioneCorrente As Integer, ByVal NuovoCodiceOperazione As Integer)

        ' esegue le modifiche sulla MAPPA:
        ' matrice operazioni
        MyBase.ModificaCodiceOperazione(CodiceOperazioneCorrente, NuovoCodiceOperazione)
        ' collegamenti GoTo e collegamenti FROM
        Me.MappaOperazioniControlloVirtuale_internal.ModificaCodiceOperazione(CodiceOperazioneCorrente, NuovoCodiceOperazione)

        ' esegue le modifiche sui CONTROLLI:
        ' ricerca l'operaizone in tuttle le liste e fa le modifiche eventuali
        Me.ControlloFissoProprietàTicketIT.ModificaCodiceOperazione(CodiceOperazioneCorrente, NuovoCodiceOperazione)

    End Sub

    ' ROUTIN SPECIFICHE PER IL TIPO DI OGGETTO

#Region "EVENTI DEL CONTROLLO CHE DEVONO ESSERE INTERCETTATI"

#Region "EVENTI GENERICI"

    ''' <summary>
    ''' Handler for the child control's Load event; it does nothing.
    ''' </summary>
    Private Sub ControlloFissoProprietàTicketIT_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloFissoProprietàTicketIT.Load

    End Sub

    ''' <summary>
    ''' Forwards the child control's request to drop a From link without renumbering to the
    ''' container, passing the code, the three solution SIDs and the GoTo code unchanged; the
    ''' removal itself happens elsewhere.
    ''' </summary>
    Private Sub ControlloFissoProprietàTicketIT_RichiestaRimozioneCollegamentoOperazioneFromSenzaRenumber(ByVal CodiceOperazioneFrom As Integer, _
                                                                                                          ByVal SIDTipoSoluzione1OperazioneFrom As System.Guid, _
                                                                                                          ByVal SIDTipoSoluzione2OperazioneFrom As System.Guid, _
                                                                                                          ByVal SIDTipoSoluzione3OperazioneFrom As System.Guid, _
                                                                                                          ByVal CodiceOperazioneGoTo As Integer) Handles ControlloFissoProprietàTicketIT.RichiestaRimozioneCollegamentoOperazioneSenzaRenumber

        ' passa la richiesta di eliminazione di un collegamento FROM senza Renumber al controllo contenitore 
        Me.LanciaEventoClasseBase_RichiediRimozioneCollegamentoOperazioneSenzaRenumber(CodiceOperazioneFrom, _
                                                                                       SIDTipoSoluzione1OperazioneFrom, _
                                                                                       SIDTipoSoluzione2OperazioneFrom, _
                                                                                       SIDTipoSoluzione3OperazioneFrom, _
                                                                                       CodiceOperazioneGoTo)
    End Sub

#End Region

#End Region

#End Region

End Class
