' Shows and manages the documents attached to one call, identified by organization, call type,
' reference year and number. CaricaDati hands the connection settings to the base class, stores
' the call key and status in inherited fields, raises the refresh flag and then renders.
' RenderizzaControllo loads the list through ElencoDocumentiChiamata and enables or disables the
' buttons from the call status. The buttons delegate add, view and delete to the list control, and
' add and delete then raise the base class's list-modified event. Hourglass requests from the list
' are forwarded to the base class.
Imports LanleRix.StoredProcedures

Public Class ControlloChiamataEreditatoDocumenti350
    Inherits _ControlloChiamataGenerico

#Region "Inizializzazione controllo"

    ''' <summary>
    ''' Connection settings go to the base class first, then the call key is stored, then the
    ''' control renders, so the render reads the values just set.
    ''' </summary>
    Sub CaricaDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16, _
                   ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Int16, _
                   ByVal NumeroChiamata As Integer, ByVal StatusChiamata As LanleRix.StoredProcedures.StatusChiamata)
        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)
        'Memorizzo i dati della chiamata localmente
        SwControlloDaAggiornare_inherited = True
        SIDOrganizzazione_inherited = SIDOrganizzazione
        SIDTipoChiamata_inherited = SIDTipoChiamata
        AnnoRiferimento_inherited = AnnoRiferimento
        NumeroChiamata_inherited = NumeroChiamata
        StatusChiamata_inherited = StatusChiamata
        'Aggiorno il controllo
        RenderizzaControllo()
    End Sub

    ''' <summary>
    ''' Shadows hides the base member only when called through this class's type, and here it does
    ''' nothing. A change of problem types has no effect on the document list.
    ''' </summary>
    Public Shadows Sub CaricaDatiTipoProblemaModificato(ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid)
        'NOP
    End Sub

    ''' <summary>
    ''' Tab order is assigned in visual sequence: list 0, add 1, properties 2, delete 3.
    ''' </summary>
    Private Sub ControlloChiamataEreditatoDocumenti350_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        'Globalizzazione
        GlobalizzaControlli()
        'Appearance
        LabelDocumentiChiamata.BackColor = Color.Transparent
        'TabIndex
        Dim IndiceTabIndex As Int32 = 0
        ElencoDocumentiChiamata.TabIndex = IndiceTabIndex : IndiceTabIndex += 1
        ButtonAggiungiDocumentoAChiamata.TabIndex = IndiceTabIndex : IndiceTabIndex += 1
        ButtonProprietàDocumentoSelezionato.TabIndex = IndiceTabIndex : IndiceTabIndex += 1
        ButtonEliminaDocumentoDaChiamata.TabIndex = IndiceTabIndex
    End Sub

    Public Sub GlobalizzaControlli()
        LabelDocumentiChiamata.Text = My.Resources.Lista_dei_documenti_allegati
    End Sub

#End Region

#Region "Gestione dello stato del controllo"

    ''' <summary>
    ''' Works only when the base marks the control visible. An uninitialized control just shows a
    ''' warning label, and a data reload happens only while the refresh flag is set. The loading
    ''' flag is raised for the whole pass and cleared at the end.
    ''' </summary>
    Public Overrides Sub RenderizzaControllo()
        'Controllo lo stato del controllo
        MyBase.RenderizzaControllo()
        'Se il controlo è visibile...
        If SwControlloVisibile_inherited = True Then
            'Mostro lo stato di caricamento
            SwControlloInCaricamento_inherited = True
            'Inizializzo il controllo
            If SwControlloInizializzato_inherited = False Then
                'Violazione del codice di inizializzazione
                LabelControlloNonInizializzato.Visible = True
            Else
                'Nascondo messagio se visibile
                LabelControlloNonInizializzato.Visible = False
                'Se il controllo è in Refresh...
                If SwControlloDaAggiornare_inherited = True Then
                    ' Debug aid that names the control being rendered.
                    If SwDebug_inherited = True Then MsgBox("Render! " & Me.Name)
                    'Carico l'elenco dei documenti allegati
                    ElencoDocumentiChiamata.CaricaDocumentiChiamata(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited, SIDOrganizzazione_inherited, SIDTipoChiamata_inherited, AnnoRiferimento_inherited, NumeroChiamata_inherited)
                    'Gestione dei bottoni
                    Select Case StatusChiamata_inherited
                        ' Aperta, APERTA_SOSPESA, CHIUSA and INDEFINITO enable all three document
                        ' buttons.
                        Case LanleRix.StoredProcedures.StatusChiamata.Aperta, _
                             LanleRix.StoredProcedures.StatusChiamata.APERTA_SOSPESA, _
                             LanleRix.StoredProcedures.StatusChiamata.CHIUSA, _
                             LanleRix.StoredProcedures.StatusChiamata.INDEFINITO, _
                             LanleRix.StoredProcedures.StatusChiamata.INDEFINITO, _
                             LanleRix.StoredProcedures.StatusChiamata.INDEFINITO, _
                             LanleRix.StoredProcedures.StatusChiamata.INDEFINITO, _
                             LanleRix.StoredProcedures.StatusChiamata.INDEFINITO, _
                             LanleRix.StoredProcedures.StatusChiamata.INDEFINITO
                            ButtonAggiungiDocumentoAChiamata.Enabled = True
                            ButtonProprietàDocumentoSelezionato.Enabled = True
                            ButtonEliminaDocumentoDaChiamata.Enabled = True
                        ' Any other status leaves the document list read-only by disabling all
                        ' three buttons.
                        Case Else
                            ButtonAggiungiDocumentoAChiamata.Enabled = False
                            ButtonProprietàDocumentoSelezionato.Enabled = False
                            ButtonEliminaDocumentoDaChiamata.Enabled = False
                    End Select
                    'Elimino la richiesta di aggiornamento
                    SwControlloDaAggiornare_inherited = False
                End If
            End If
            'Termino la gestione del caricamento
            SwControlloInCaricamento_inherited = False
        End If
    End Sub

#End Region

#Region "Gestione bottoni"

    Private Sub ButtonAggiungiDocumentoAChiamata_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAggiungiDocumentoAChiamata.Click
        ' Uses the same connection and call key as the list load, so the new document is tied to
        ' the call currently shown.
        ElencoDocumentiChiamata.AggiungiDocumentoAChiamata(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited, SIDOrganizzazione_inherited, SIDTipoChiamata_inherited, AnnoRiferimento_inherited, NumeroChiamata_inherited)
        'Imposiamo la notifica di modifica annotazioni
        EseguiEventoClasseBaseListaNoteModificata()
    End Sub

    ''' <summary>
    ''' Viewing changes nothing, so unlike add and delete it raises no modification event.
    ''' </summary>
    Private Sub ButtonProprietàDocumentoSelezionato_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonProprietàDocumentoSelezionato.Click
        ElencoDocumentiChiamata.VisualizzaDocumentoSelezionato()
    End Sub

    Private Sub ButtonEliminaDocumentoDaChiamata_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEliminaDocumentoDaChiamata.Click
        ElencoDocumentiChiamata.EliminaDocumentoSelezionatoDaChiamata()
        'Imposiamo la notifica di modifica annotazioni
        EseguiEventoClasseBaseListaNoteModificata()
    End Sub

    ''' <summary>
    ''' Returns the list control's cached XML directly, with no database access of its own.
    ''' </summary>
    ReadOnly Property ElencoDocumentiXML() As System.Xml.Linq.XElement
        Get
            Return ElencoDocumentiChiamata.CacheDocumentiXML
        End Get
    End Property

#End Region

#Region "Gestione elenco documenti"

    Private Sub ElencoDocumentiChiamata_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ElencoDocumentiChiamata.Load
    End Sub

    ''' <summary>
    ''' DoEvents lets pending window messages run before the base class is asked to show the
    ''' hourglass.
    ''' </summary>
    Private Sub ElencoDocumentiChiamata_MostraClessidra() Handles ElencoDocumentiChiamata.MostraClessidra
        Application.DoEvents()
        EseguiEventoClasseBaseMostraClessidra()
    End Sub

    ''' <summary>
    ''' Same sequence as for showing: pending messages are processed first, then the hide request
    ''' goes to the base class.
    ''' </summary>
    Private Sub ElencoDocumentiChiamata_NascondiClessidra() Handles ElencoDocumentiChiamata.NascondiClessidra
        Application.DoEvents()
        EseguiEventoClasseBaseNascondiClessidra()
    End Sub

#End Region

End Class
