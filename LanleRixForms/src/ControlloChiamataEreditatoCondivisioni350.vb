''' <summary>
''' A user control that shows the users a call is shared with and lets them be added, removed or
''' inspected. CaricaDati stores the call's identifiers in inherited fields, loads the sharing list
''' for that call and renders once. RenderizzaControllo reads the inherited visibility,
''' initialization and update flags and reloads the list only when all three allow it. The buttons
''' hand their work to the embedded list ElencoCondivisioniChiamata, and the list's hourglass events
''' are passed on to the base class.
''' </summary>
Public Class ControlloChiamataEreditatoCondivisioni350

#Region " Metodi piu importanti della classe "

    '**************************************************
    '
    ' METODI DI INIZIALIZZAZIONE E RENDERIZZAZIONE DEL CONTROLLO
    '
    ' inizializzaControllo() - dichiarata in controlloBase
    '**************************************************

    '**************************************************
    ' METODO DI CARICAMENTO DEI DATI 
    ' della chamata e delle sue condivisioni
    '
    ' caricaDati (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, StatusChiamata)
    ' - richiama inizializzaControllo()
    ' - imposta le variabili private e carica l'elenco delle condivisioni
    ' - chiama RenderizzaControllo() una volta per tutte
    '**************************************************
    Public Overloads Sub CaricaDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Int16, ByVal NumeroChiamata As Int32, ByVal StatusChiamata As LanleRix.StoredProcedures.StatusChiamata)
        ' Connection settings come first; the update flag is then raised so that the render at the
        ' end reloads, since RenderizzaControllo exits early while the flag is False.
        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)
        SwControlloDaAggiornare_inherited = True

        SIDOrganizzazione_inherited = SIDOrganizzazione
        SIDTipoChiamata_inherited = SIDTipoChiamata
        AnnoRiferimento_inherited = AnnoRiferimento
        NumeroChiamata_inherited = NumeroChiamata
        ' Marked initialized before rendering, otherwise RenderizzaControllo would only show the
        ' not-initialized label.
        SwControlloInizializzato_inherited = True

        'inizializzo l'elenco delle condivisioni della chiamata corrente
        ElencoCondivisioniChiamata.CaricaDatiChiamata(NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)

        RenderizzaControllo()
    End Sub
    Public Overloads Sub CaricaDatiTipoProblemaModificato(ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid)
    End Sub

    Private Sub ControlloChiamataEreditatoAutorizzazioni350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()
        LabelAutorizzazioniChiamata.BackColor = Color.Transparent

        ' Tab order follows the layout: list 0, add 1, remove 2, properties 3.
        Dim IndiceTab As Integer = 0
        ElencoCondivisioniChiamata.TabIndex = IndiceTab
        IndiceTab += 1

        ButtonAggiungiCondivisioneAChiamata.TabIndex = IndiceTab
        IndiceTab += 1

        ButtonRimuoviCondivisioneDaChiamata.TabIndex = IndiceTab
        IndiceTab += 1

        ButtonProprietàCondivisione.TabIndex = IndiceTab
    End Sub
    ''' <summary>
    ''' Public, so the label text can be set again from resources outside Load.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        LabelAutorizzazioniChiamata.Text = My.Resources.Utenti_che_possono_vedere_il_ticket
    End Sub
    '****************************************************************
    ' Aggiorno le Autorizzazioni del ticket se necessario.
    '
    ' Carico la lista di : 
    ' - autorizzazioni per questa chiamata
    '****************************************************************
    Public Overrides Sub RenderizzaControllo()
        ' Checks run in order: visibility, then initialization, then pending update. A hidden
        ' control returns before clearing the update flag, so a later render still reloads.
        MyBase.RenderizzaControllo()
        If Not SwControlloVisibile_inherited Then
            'NON FACCIO NULLA!
            Exit Sub
        End If

        ' Without CaricaDati the control shows only the not-initialized label and loads nothing.
        If Not SwControlloInizializzato_inherited Then
            LabelControlloNonInizializzato.Visible = True
            Exit Sub
        End If

        LabelControlloNonInizializzato.Visible = False

        ' Already current since the last load, so the list is not queried again.
        If Not SwControlloDaAggiornare_inherited Then
            Exit Sub
        End If

        If SwDebug_inherited Then
            MsgBox("Render! " + Me.Name)
        End If
        ' Reloads the list using the call data given to it in CaricaDati.
        ElencoCondivisioniChiamata.CaricaListaCondivisioni()

        Dim Stato As LanleRix.StoredProcedures.StatusChiamata = Me.StatusChiamata_inherited

        ' All three buttons are enabled on every render that reaches this point.
        ButtonAggiungiCondivisioneAChiamata.Enabled = True
        ButtonProprietàCondivisione.Enabled = True
        ButtonRimuoviCondivisioneDaChiamata.Enabled = True

        ' Cleared so repeated renders skip the reload until CaricaDati raises the flag again.
        SwControlloDaAggiornare_inherited = False
    End Sub

#End Region

#Region " Metodi rimanenti "

    Private Sub ButtonAggiungiAutorizzazioneAChiamata_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAggiungiCondivisioneAChiamata.Click
        ElencoCondivisioniChiamata.AggiungiCondivisioneAChiamata()
        ' After the list changes, the base-class event is raised so the host knows the sharing
        ' list is modified.
        EseguiEventoClasseBaseListaNoteModificata()
    End Sub
    Private Sub ButtonProprietàDocumentoSelezionato_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonProprietàCondivisione.Click
        ' DoEvents lets the wait cursor paint before the possibly slow view runs; the default
        ' cursor is set back afterwards.
        Cursor = Cursors.WaitCursor
        Application.DoEvents()

        ElencoCondivisioniChiamata.VisualizzaAutorizzazioneSelezionata()

        Cursor = Cursors.Default
    End Sub
    Private Sub ButtonEliminaDocumentoDaChiamata_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonRimuoviCondivisioneDaChiamata.Click
        ElencoCondivisioniChiamata.EliminaAutorizzazioneSelezionata()
        ' Deletion is reported through the same base-class event as addition.
        EseguiEventoClasseBaseListaNoteModificata()
    End Sub

    '*************************************************
    ' Restituisce l'xml delle condivisioni della chiamata corrente
    ' richiamare per recuperare l'XML condivisioni se l'elenco condivisioni e' stato modificato.
    '************************************************
    Public ReadOnly Property ElencoCondivisioniXML() As Xml.Linq.XElement
        Get
            ' Returns the list's cached XML without reloading it, so it reflects any adds or
            ' removals made through the buttons.
            Return ElencoCondivisioniChiamata.CacheCondivisioniXML
        End Get
    End Property

    Private Sub ElencoCondivisioniChiamata_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ElencoCondivisioniChiamata.Load

    End Sub


    '****************************************************************************
    '{DOC_INDEX Gestione MostraClessidra, Finestra Chiamata}
    '****************************************************************************
    Private Sub ElencoCondivisioniChiamata_MostraClessidra() Handles ElencoCondivisioniChiamata.MostraClessidra
        ' Relays the inner list's request to show the hourglass to the base class, which raises it
        ' to the host window.
        EseguiEventoClasseBaseMostraClessidra()
    End Sub
    '****************************************************************************
    '{DOC_INDEX Gestione NascondiClessidra, Finestra Chiamata}
    '****************************************************************************
    Private Sub ElencoCondivisioniChiamata_NascondiClessidra() Handles ElencoCondivisioniChiamata.NascondiClessidra
        ' Relays the matching request to hide the hourglass.
        EseguiEventoClasseBaseNascondiClessidra()
    End Sub

#End Region

End Class
