' Shows a modal flow diagram of an operating plan, built from the blocks of a
' ListaOperazioniControlloFisso. ShowDialogConDati is the entry point: it stores the server,
' database and helper objects once and restores the window size from the registry. It then adds
' each block as a diagram node, and adds every conditional GoTo link with its solution description
' read through ModuliComuni. Last, it refreshes the diagram and shows the form. On closing, the
' current size is written back to the registry for the next opening. OggettoOperazione is a small
' read-only pair of operation code and title.
Imports LanleRix.ImageControls
Imports LanleRix.Registry
Imports LanleRix.ModuliComuni

Public Class FormDiagrammaDiFlussoPianoOperativo


    ''' <summary>
    ''' Uses ChiaviRegistro_internal, which exists only after InizializzaControllo has run, as it
    ''' does at the start of ShowDialogConDati.
    ''' </summary>
    Private Sub FormProprietàBozzaTipoPianoOperativo_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        '
        ' Salva le dimensioni della finestra nel registry
        '
        ChiaviRegistro_internal.FinestraDiagrammaPianoOperativo_Width = Me.Width
        ChiaviRegistro_internal.FinestraDiagrammaPianoOperativo_Height = Me.Height
    End Sub

    Private Sub FormDiagrammaDiFlussoPianoOperativo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Sets the localized window title and close-button caption from the resources when the
        ' form is first shown by ShowDialog.
        GlobalizzaControlli()
    End Sub
    Sub GlobalizzaControlli()
        Me.Text = My.Resources.Diagramma_di_flusso_del_Piano_Operativo
        ButtonChiudi.Text = My.Resources.Chiudi
    End Sub


    '
    ' Variabili e proprietà private
    '
    Private SwControlloInizializzato_internal As Boolean = False
    Private NomeServer_internal As String
    Private NomeDatabase_internal As String
    Private ConnectionTimeOut_internal As Int16
    Private ModuliComuni_internal As LanleRix.ModuliComuni.ModuliComuni
    Private ChiaviRegistro_internal As LanleRix.Registry.ChiaviRegistro
    '
    ' Metodi e funzioni private
    '
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16)
        '
        ' Procedura di inizializzazione del controllo nella priima fase
        '
        If SwControlloInizializzato_internal = False Then
            ' The flag is set on the first call, so only that call stores server, database and
            ' timeout and builds the helpers; later calls with other values leave the first ones
            ' in place.
            SwControlloInizializzato_internal = True
            '
            NomeServer_internal = NomeServer
            NomeDatabase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut
            '
            ModuliComuni_internal = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut)
            ChiaviRegistro_internal = New LanleRix.Registry.ChiaviRegistro
            '
        End If
    End Sub

    '
    ' Metodi e funzioni pubbliche
    '
    Public Sub ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazione As System.Guid, ByRef ControlloListaOperazioni As ListaOperazioniControlloFisso)

        ' Must run before the registry is read below, since it creates ChiaviRegistro_internal and
        ' ModuliComuni_internal, which the rest of this method uses.
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)
        '
        ' Legge la posizione della finestra nel registry
        '
        Me.Width = ChiaviRegistro_internal.FinestraDiagrammaPianoOperativo_Width
        Me.Height = ChiaviRegistro_internal.FinestraDiagrammaPianoOperativo_Height
        '
        ' Visualizza tutti i blocchi dell'operazione
        '
        For Each Blocco As ListaOperazioniControlloContenuto_virtual In ControlloListaOperazioni.ControlloListaControlliScorrevole.Controls
            ' Every control in the scrolling list is taken as
            ' ListaOperazioniControlloContenuto_virtual, so a control of another type there raises
            ' an InvalidCastException. Only start and IT ticket operations become nodes, start as
            ' INIZIO and ticket as OPERAZIONE; any other type is skipped.
            Select Case Blocco.TipoControllo
                Case TipoOperazionePianoOperativo.OPERAZIONE_START
                    ControlloDiagrammaDiFlussoAutomatico.AggiungiOperazione(Blocco.CodiceOperazione, TipoBloccoDiagrammaPianoOperativo.INIZIO, Blocco.TitoloOperazione)
                Case TipoOperazionePianoOperativo.OPERAZIONE_TICKET_IT
                    ControlloDiagrammaDiFlussoAutomatico.AggiungiOperazione(Blocco.CodiceOperazione, TipoBloccoDiagrammaPianoOperativo.OPERAZIONE, Blocco.TitoloOperazione)
            End Select
        Next
        '
        ' Aggiunge le operazioni condizionali
        '
        For Each Blocco As ListaOperazioniControlloContenuto_virtual In ControlloListaOperazioni.ControlloListaControlliScorrevole.Controls
            '
            For Each BloccoGoTo As OperazioneGoTo In Blocco.MappaOperazioniControlloVirtuale_internal.ListaOperazioniGoTo
                '
                ' Legge la descrizione della soluzione
                '
                Dim Soluzione As String = ModuliComuni_internal.LeggiDescrizioneBreveTipoSoluzione(NomeServer, NomeDataBase, SIDOrganizzazione, BloccoGoTo.SIDTipoSoluzione1, BloccoGoTo.SIDTipoSoluzione2, BloccoGoTo.SIDTipoSoluzione3)
                ' GoTo links are added in this second loop, after the first loop has added every
                ' node, so a link from a block to a later block is added after its target. The
                ' description lookup above uses this call's server and database, not the ones
                ' stored by the first initialization.
                ControlloDiagrammaDiFlussoAutomatico.AggiungiOperazioneGoTo(Blocco.CodiceOperazione, BloccoGoTo.SIDTipoSoluzione1, BloccoGoTo.SIDTipoSoluzione2, BloccoGoTo.SIDTipoSoluzione3, Soluzione, BloccoGoTo.CodiceOperazioneGoTo)
                '
            Next BloccoGoTo
        Next Blocco
        '
        ' Visualizza sempre tutti gli Scroll del Diagramma di Flusso
        '
        ControlloDiagrammaDiFlussoAutomatico.Visualizzatore.VerticalScroll.Visible = True
        ControlloDiagrammaDiFlussoAutomatico.Visualizzatore.HorizontalScroll.Visible = True
        ControlloDiagrammaDiFlussoAutomatico.Visualizzatore.AutoScroll = True
        '
        ' Aggiorna il disegno
        '
        ControlloDiagrammaDiFlussoAutomatico.AggiornaVisualizzazione()
        '
        ' Visualizza la finestra
        '
        Me.ShowDialog()

    End Sub
End Class

''' <summary>
''' Holds an operation code and its title; both are set only by the constructor and exposed through
''' read-only properties.
''' </summary>
Public Class OggettoOperazione


    Sub New(ByVal CodiceOperazione As Integer, ByVal TitoloOperazione As String)
        '
        ' Inizializza le variabili
        '
        CodiceOperazione_internal = CodiceOperazione
        TitoloOperazione_internal = TitoloOperazione
    End Sub

    '
    ' Variabili e proprietà pubbliche
    '

    Public ReadOnly Property CodiceOperazione() As Integer
        Get
            Return CodiceOperazione_internal
        End Get
    End Property
    Public ReadOnly Property TitoloOperazione() As String
        Get
            Return TitoloOperazione_internal
        End Get
    End Property

    '
    ' Variabili e proprietà private
    '
    Private CodiceOperazione_internal As Integer
    Private TitoloOperazione_internal As String

End Class
