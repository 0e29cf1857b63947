Option Strict Off

Imports LanleRix.ImageControls
Imports System.Drawing
Imports System.Windows
Imports System.Windows.Forms

Imports System.Threading

Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Text

Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware


Public Class FormRicercaNodoInStruttura

    ''
    '' VARIABILI PER LE PROPERTIES
    ''

    '' Variabili per il controllo stato di avanzamento lettura e caricamento dei dati
    Private SwControlloInizializzato_internal As Boolean = False
    ''' <summary>
    ''' Starts True so that setting the initial text in ShowDialogConDati, which raises TextChanged
    ''' before the form is shown, does not start a second search on top of the explicit
    ''' AggiornaLista call. The Shown handler clears it. TextChanged also sets it around its own
    ''' reload, so a change raised while the list is being rebuilt does not start a nested reload.
    ''' </summary>
    Private SwFormInCaricamento_internal As Boolean = True

    '' Variabili per la gestione della connessione
    Private NomeServer_internal As String
    ''' <summary>
    ''' Together with NomeServer_internal, this must be non-blank for AggiornaLista to query
    ''' anything.
    ''' </summary>
    Private NomeDataBase_internal As String
    ''' <summary>
    ''' Kept as Integer but received as Short. Every loader converts it back with CShort when it
    ''' creates its own SP instance.
    ''' </summary>
    Private ConnectionTimeOut_internal As Integer
    ''' <summary>
    ''' Read from the database once, on the first initialization. CaricaTabellaPostazioni chooses
    ''' one of its three query shapes from this value.
    ''' </summary>
    Private VersioneDataBase_internal As Version
    ''' <summary>
    ''' Every query filters on this organization, and every list item and tree node is stamped with
    ''' it.
    ''' </summary>
    Private SIDOrganizzazione_internal As Guid

    '' Variabili per le chiavi di registro
    Private ChiaviRegistro_internal As Registry.ChiaviRegistro

    '' Variabile per l'utilizzo delle stored procedure
    Private LogiXSP_internal As SP

    '' Variabile per determinare il tipo di ricerca eseguita
    Private TipoRicercaCorrente_internal As TipoRicerca

    '' Variabile che tiene conto della lunghezza in pixel della stringa più lunga da mostrare nella lista
    '' in modo da costruire la scrollbar orizzontale nella ListBox
    Private LunghezzaPixelStringaPiùLunga_internal As Integer = 0

    '' Variabile per la gestione del puntatore all'oggetto sfoglia struttura
    Private PuntatoreOggettoSfogliaStruttura_internal As SfogliaStruttura

    ''
    '' METODI PER LE PROPERTIES
    ''
    Private Sub InizializzaControllo( _
        ByVal NomeServer As String, _
        ByVal NomeDatabase As String, _
        ByVal ConnectionTimeOut As Short _
        )

        ' Verifica se il controllo è già inizializzato, e se lo è non fa niente
        If Not Me.SwControlloInizializzato_internal Then

            ' Imposta il controllo come inizializzato
            Me.SwControlloInizializzato_internal = True

            ' Memorizza il nome del server e del database
            Me.NomeServer_internal = NomeServer
            ' This branch runs only on the first call. Later calls that pass a different server,
            ' database or timeout are ignored, so one instance of this form stays bound to the
            ' database it was first opened on.
            Me.NomeDataBase_internal = NomeDatabase

            ' Memorizza il connection timeout
            Me.ConnectionTimeOut_internal = ConnectionTimeOut

            ' Inizializza la variabile per l'utilizzo delle stored procedure
            Me.LogiXSP_internal = New SP(ConnectionTimeOut)

            ' Inizializza la variabile contenitore delle chiavi di registro
            Me.ChiaviRegistro_internal = New Registry.ChiaviRegistro

            ' Memorizza la versione del database
            Me.VersioneDataBase_internal = Me.LogiXSP_internal.VersioneRidottaDatabase(Me.NomeServer_internal, Me.NomeDataBase_internal)

        End If

    End Sub
    ''' <summary>
    ''' Entry point of the dialog. The order of the steps matters. InizializzaControllo runs first
    ''' because it creates the registry-key container read on the next lines and stores the server
    ''' and database names that AggiornaLista checks. StringaIniziale must not be Nothing, because
    ''' its Length is read below. The tree browser is only stored here and is used when an item is
    ''' confirmed. The call returns only after the modal dialog has closed.
    ''' </summary>
    Public Sub ShowDialogConDati( _
        ByVal NomeServer As String, _
        ByVal NomeDataBase As String, _
        ByVal ConnectionTimeOut As Short, _
        ByVal SIDOrganizzazione As Guid, _
        ByVal StringaIniziale As String, _
        ByVal TipoRicerca As TipoRicerca, _
        ByRef PuntatoreOggettoSfogliaStruttura As SfogliaStruttura _
        )
        '
        ' Inizializza il controllo
        Me.InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

        ' Carica le chiavi di registro
        Me.Width = Me.ChiaviRegistro_internal.FinestraRicercaNodoInStruttura_Width
        ' Restores the size saved by the FormClosing handler, before ShowDialog, so the form
        ' reopens at the size it had when last closed.
        Me.Height = Me.ChiaviRegistro_internal.FinestraRicercaNodoInStruttura_Height

        ' Must be set before the AggiornaLista call below, because every loader binds it as
        ' @SIDOrganizzazione.
        Me.SIDOrganizzazione_internal = SIDOrganizzazione

        '' Imposta il tipo di ricerca corretto
        Me.TipoRicercaCorrente_internal = TipoRicerca

        '' Imposta il puntatore all'oggetto sfogliastruttura
        Me.PuntatoreOggettoSfogliaStruttura_internal = PuntatoreOggettoSfogliaStruttura

        ' This assignment raises TextChanged, but SwFormInCaricamento_internal is still True at
        ' this point, so the handler skips its reload. The list is filled once, by the
        ' AggiornaLista call below.
        Me.TextBoxChiaveDiRicerca.Text = StringaIniziale
        ' Places the caret after the initial text with nothing selected, so typing extends the key
        ' instead of replacing it.
        Me.TextBoxChiaveDiRicerca.Select(StringaIniziale.Length, 0)

        '' Carica la ListBox
        Me.AggiornaLista()

        ' Mostra il form
        Me.ShowDialog()

    End Sub
    ''' <summary>
    ''' Runs on every kind of close, including Cancel and the close box, so the size is saved
    ''' whatever the outcome.
    ''' </summary>
    Private Sub FormRicercaNodoInStruttura_FormClosing( _
        ByVal sender As Object, _
        ByVal e As System.Windows.Forms.FormClosingEventArgs _
        ) Handles MyBase.FormClosing
        '
        ' Memorizza le chiavi di registro
        Me.ChiaviRegistro_internal.FinestraRicercaNodoInStruttura_Width = Me.Width
        Me.ChiaviRegistro_internal.FinestraRicercaNodoInStruttura_Height = Me.Height

    End Sub
    ''' <summary>
    ''' Load runs inside ShowDialog, after ShowDialogConDati has already filled the list, so nothing
    ''' here may clear or reload it. The designer colour of the description label is replaced here
    ''' by the system control colour.
    ''' </summary>
    Private Sub FormTrasferisciHardwareRicerca_Load( _
        ByVal sender As Object, _
        ByVal e As System.EventArgs _
        ) Handles MyBase.Load
        '
        ' Applica i settaggi di lingua
        Me.GlobalizzaControlli()

        '
        ' CARICA I VARI VALORI DELLA FINESTRA
        '

        ' Imposta il colore originale della label che contiene la descrizione della postazione
        Me.LabelDescrizionePostazione.BackColor = System.Drawing.SystemColors.Control

        '
        ' IMPOSTA L'ORDINE DI TAB DEI CONTROLLI
        '

        ' Imposta il contatore per il TabIndex dei vari controlli
        Dim TabIndexControlli As Integer = 0

        ' Chiave di ricerca
        Me.TextBoxChiaveDiRicerca.TabIndex = TabIndexControlli
        ' The tab order is key box 0, OK 1, Cancel 2. The list gets no TabIndex here.
        TabIndexControlli += 1

        ' | OK
        Me.ButtonOK.TabIndex = TabIndexControlli
        TabIndexControlli += 1

        ' | Annulla
        Me.ButtonAnnulla.TabIndex = TabIndexControlli

    End Sub
    ''' <summary>
    ''' From this point on, every edit in the search box reloads the list.
    ''' </summary>
    Private Sub FormRicercaNodoInStruttura_Shown( _
        ByVal sender As Object, _
        ByVal e As System.EventArgs _
        ) Handles MyBase.Shown
        '
        Me.SwFormInCaricamento_internal = False

    End Sub

    ''
    '' Metodi privati
    ''

    Public Sub GlobalizzaControlli()
        '
        ' Globalizza il form
        Me.Text = My.Resources.Trova_oggetti

        ' Globalizza i controlli nella sezione sinistra
        Me.LabelDescrizionePostazione.Text = My.Resources.Descrizione_oggetto

        ' Globalizza i controlli nella sezione destra
        Me.ButtonOK.Text = My.Resources.OK
        Me.ButtonAnnulla.Text = My.Resources.Annulla

    End Sub
    Private Sub ListaDati_Load( _
        ByVal sender As Object, _
        ByVal e As System.EventArgs _
        ) Handles ListaDati.Load

    End Sub

    ''' <summary>
    ''' A double-click with no item selected is ignored without any message. The OK button shows a
    ''' message in the same case.
    ''' </summary>
    Private Sub ListaDati_DoubleClick( _
        ByVal sender As Object, _
        ByVal e As System.EventArgs _
        ) Handles ListaDati.DoubleClick
        '
        ' Controlla il tipo di oggetto selezionato
        Dim ExceptionAvenuta As Boolean = False

        Try
            ' The value itself is not kept. The read is a check: with Option Strict Off it is late
            ' bound, and it throws when SelectedItem is Nothing or the Tag has no TipoOggettoNodo
            ' member. So MostraOggettoSelezionato, which reads the selection with no guard of its
            ' own, is reached only with an item selected.
            Dim Tipo As TipoPostazioneLegacy = ListaDati.SelectedItem.Tag.TipoOggettoNodo
        Catch Ex As Exception
            ' Only the flag matters; the exception itself is discarded, and nothing else follows
            ' from it.
            ExceptionAvenuta = True
        End Try

        ' Se è tutto ok, allora mostra il nodo selezionato
        If Not ExceptionAvenuta Then
            ' When MostraOggettoSelezionato returns False the form stays open, so after the
            ' transfer warning the user can pick another workstation without searching again.
            If Me.MostraOggettoSelezionato Then
                '
                ' Chiudi il form
                Me.Close()
            End If
        End If

    End Sub


    Private Sub ButtonOK_Click( _
        ByVal sender As Object, _
        ByVal e As System.EventArgs _
        ) Handles ButtonOK.Click
        '
        ' Controlla il tipo di oggetto selezionato
        Dim ExceptionAvenuta As Boolean = False

        Try
            ' Same late-bound check as in the double-click handler. It throws when nothing is
            ' selected, and the catch below turns that into a message instead of an unhandled
            ' error.
            Dim Tipo As TipoPostazioneLegacy = Me.ListaDati.SelectedItem.Tag.TipoOggettoNodo
        Catch Ex As Exception
            MsgBox(My.Resources.Nessun_valore_selezionato, MsgBoxStyle.Critical, My.Resources.Attenzione)
            ' Prevents MostraOggettoSelezionato from running, since it would fail on the same
            ' empty selection.
            ExceptionAvenuta = True
        End Try

        ' Se è tutto ok, allora mostra il nodo selezionato
        If Not ExceptionAvenuta Then
            ' Same rule as the double-click: the dialog closes only when the node was actually
            ' shown.
            If Me.MostraOggettoSelezionato Then
                '
                ' Chiudi il form
                Me.Close()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Builds a TreeNode whose Tag repeats the identifiers of the selected list item, then gives
    ''' the focus to the tree browser and asks it to show and expand that node. Returns False only
    ''' when a hardware transfer targets a workstation in the entry or exit room; in that case the
    ''' tree is not touched and the callers keep the dialog open. Precondition: an item must be
    ''' selected, because the selection is read late bound with no check here. Both callers perform
    ''' that check first.
    ''' </summary>
    Public Function MostraOggettoSelezionato() As Boolean
        '
        ' Dichiara la variabile che contiene il nodo
        Dim NodoFinale As New TreeNode
        ' Set only by the transfer check in the POSTAZIONE branch. When it stays False the node is
        ' always shown, and the function returns True.
        Dim AnnullaCaricamentoNodi As Boolean = False
        ' The list item's Tag is the OggettoNodo built by one of the loaders, so its node type
        ' decides which identifiers are copied. The loaders produce exactly the six types handled
        ' below.
        Select Case CType(Me.ListaDati.SelectedItem.Tag.TipoOggettoNodo, TipoNodoAlberoStruttura)
            Case TipoNodoAlberoStruttura.GRUPPO_DI_SERVIZI
                ''
                '' GRUPPO DI SERVIZI
                ''

                ' Genera il nodo
                NodoFinale = New TreeNode
                ' NodoFinale.Tag is typed Object, so with Option Strict Off every member
                ' assignment in these branches is resolved at run time. A misspelt member name
                ' still compiles and fails only when its branch is executed.
                NodoFinale.Tag = New TipoNodo(TipoNodoAlberoStruttura.GRUPPO_DI_SERVIZI)

                ' Procedi con la sequenza normale
                NodoFinale.Tag.SIDOrganizzazione = Me.SIDOrganizzazione_internal
                NodoFinale.Tag.SIDGruppoDiServizi = Me.ListaDati.SelectedItem.Tag.SIDGruppoDiServizi
                ' The node is typed as a group, but it also carries the service identifier taken
                ' from the list item.
                NodoFinale.Tag.SIDServizioEnterprise = Me.ListaDati.SelectedItem.Tag.SIDServizioEnterprise

            Case TipoNodoAlberoStruttura.FORNITORE
                ''
                '' FORNITORE
                ''

                ' Genera il nodo
                NodoFinale = New TreeNode
                NodoFinale.Tag = New TipoNodo(TipoNodoAlberoStruttura.FORNITORE)

                ' Procedi con la sequenza normale
                NodoFinale.Tag.SIDOrganizzazione = Me.SIDOrganizzazione_internal
                NodoFinale.Tag.SIDFornitore = Me.ListaDati.SelectedItem.Tag.SIDFornitore

            Case TipoNodoAlberoStruttura.CONTRATTO
                ''
                '' CONTRATTO
                ''

                ' Genera il nodo
                NodoFinale = New TreeNode
                NodoFinale.Tag = New TipoNodo(TipoNodoAlberoStruttura.CONTRATTO)

                ' Procedi con la sequenza normale
                NodoFinale.Tag.SIDOrganizzazione = Me.SIDOrganizzazione_internal
                ' A contract node carries its supplier's identifier together with its own.
                NodoFinale.Tag.SIDFornitore = Me.ListaDati.SelectedItem.Tag.SIDFornitore
                NodoFinale.Tag.SIDContratto = Me.ListaDati.SelectedItem.Tag.SIDContratto

            Case TipoNodoAlberoStruttura.HARDWARE
                ''
                '' HARDWARE
                ''

                ' Genera il nodo
                NodoFinale = New TreeNode
                NodoFinale.Tag = New TipoNodo(TipoNodoAlberoStruttura.HARDWARE)

                ' Procedi con la sequenza normale
                NodoFinale.Tag.SIDOrganizzazione = Me.SIDOrganizzazione_internal
                ' Hardware nodes carry the whole location chain read by CaricaTabellaHardware,
                ' down to the workstation that holds the item, plus the hardware SID.
                NodoFinale.Tag.SIDArea = Me.ListaDati.SelectedItem.Tag.SIDArea
                NodoFinale.Tag.SIDSito = Me.ListaDati.SelectedItem.Tag.SIDSito
                NodoFinale.Tag.SIDBuilding = Me.ListaDati.SelectedItem.Tag.SIDBuilding
                NodoFinale.Tag.SIDPiano = Me.ListaDati.SelectedItem.Tag.SIDPiano
                NodoFinale.Tag.SIDRoom = Me.ListaDati.SelectedItem.Tag.SIDRoom
                NodoFinale.Tag.SIDPostazione = Me.ListaDati.SelectedItem.Tag.SIDPostazione
                NodoFinale.Tag.SIDHardware = Me.ListaDati.SelectedItem.Tag.SIDHardware

            Case TipoNodoAlberoStruttura.POSTAZIONE
                ''
                '' POSTAZIONE
                ''

                ' Genera il nodo
                NodoFinale = New TreeNode
                NodoFinale.Tag = New TipoNodo(TipoNodoAlberoStruttura.POSTAZIONE)

                ' Procedi con la sequenza normale
                NodoFinale.Tag.SIDOrganizzazione = Me.SIDOrganizzazione_internal
                NodoFinale.Tag.SIDArea = Me.ListaDati.SelectedItem.Tag.SIDArea
                NodoFinale.Tag.SIDSito = Me.ListaDati.SelectedItem.Tag.SIDSito
                NodoFinale.Tag.SIDBuilding = Me.ListaDati.SelectedItem.Tag.SIDBuilding
                NodoFinale.Tag.SIDPiano = Me.ListaDati.SelectedItem.Tag.SIDPiano
                NodoFinale.Tag.SIDRoom = Me.ListaDati.SelectedItem.Tag.SIDRoom
                NodoFinale.Tag.SIDPostazione = Me.ListaDati.SelectedItem.Tag.SIDPostazione

                '' Se è in corso un'operazione di trasferimento di un hardware,
                '' impedisce che l'hardware traferito possa essere messo in una postazione
                '' collocata nella room con SID GUID_ROOM_INGRESSO o GUID_ROOM_USCITA
                If Me.TipoRicercaCorrente_internal = TipoRicerca.TRASFERISCI_HARDWARE And _
                   (NodoFinale.Tag.SIDRoom = ModuloFunzioni.GUID_ROOM_INGRESSO Or NodoFinale.Tag.SIDRoom = ModuloFunzioni.GUID_ROOM_USCITA) Then
                    '
                    If NodoFinale.Tag.SIDRoom = ModuloFunzioni.GUID_ROOM_INGRESSO Then
                        ' Annulla il caricamento di tutto il resto
                        AnnullaCaricamentoNodi = True

                        ' Avvisa l'utilizzatore
                        MsgBox(My.Resources.Impossibile_trasferire_un_oggetto_in_una_postazione_contenuta_nella_posizione_di_ingresso, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                    End If
                    ' Both room tests are separate Ifs. Either one sets the flag that cancels the
                    ' tree navigation and shows its own message. The check runs only for
                    ' TRASFERISCI_HARDWARE, and only in this POSTAZIONE branch, so a workstation
                    ' chosen in any other search type is never blocked.
                    If NodoFinale.Tag.SIDRoom = ModuloFunzioni.GUID_ROOM_USCITA Then
                        ' Annulla il caricamento di tutto il resto
                        AnnullaCaricamentoNodi = True

                        ' Avvisa l'utilizzatore
                        MsgBox(My.Resources.Impossibile_trasferire_un_oggetto_in_una_postazione_contenuta_nella_posizione_di_uscita, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                    End If
                End If


            ' Room nodes stop at the room level: no workstation or hardware identifier is set.
            Case TipoNodoAlberoStruttura.ROOM
                ''
                '' ROOM
                ''

                ' Genera il nodo
                NodoFinale = New TreeNode
                NodoFinale.Tag = New TipoNodo(TipoNodoAlberoStruttura.ROOM)

                ' Procedi con la sequenza normale
                NodoFinale.Tag.SIDOrganizzazione = Me.SIDOrganizzazione_internal
                NodoFinale.Tag.SIDArea = Me.ListaDati.SelectedItem.Tag.SIDArea
                NodoFinale.Tag.SIDSito = Me.ListaDati.SelectedItem.Tag.SIDSito
                NodoFinale.Tag.SIDBuilding = Me.ListaDati.SelectedItem.Tag.SIDBuilding
                NodoFinale.Tag.SIDPiano = Me.ListaDati.SelectedItem.Tag.SIDPiano
                NodoFinale.Tag.SIDRoom = Me.ListaDati.SelectedItem.Tag.SIDRoom


        End Select

        '
        ' Procedi con la mostra del nodo nella treeview
        If Not AnnullaCaricamentoNodi Then

            ' Imposta il focus sulla treeview
            Me.PuntatoreOggettoSfogliaStruttura_internal.Focus()

            ' Mostra il nodo nella treeview
            Me.PuntatoreOggettoSfogliaStruttura_internal.MostraEspandiNodo(NodoFinale)

        End If

        ' Restituisci il valore al chiamante
        Return Not AnnullaCaricamentoNodi

    End Function

    ''
    '' MODULO GESTIONE RICERCA
    ''
    Private Sub TextBoxChiaveDiRicerca_TextChanged( _
        ByVal sender As Object, _
        ByVal e As System.EventArgs _
        ) Handles TextBoxChiaveDiRicerca.TextChanged
        '
        ' Controlla se il form è in caricamento: in tal caso, annulla la procedura di ricerca.
        If Not Me.SwFormInCaricamento_internal Then
            '
            ' Segnala che il caricamento è in corso
            Me.SwFormInCaricamento_internal = True

            ' Carica i dati nella lista
            Me.AggiornaLista()

            ' Torna ad abilitare la lettura
            Me.SwFormInCaricamento_internal = False
        End If

    End Sub
    ''' <summary>
    ''' Rebuilds the list from scratch for the current key and search type. Nothing is queried when
    ''' the trimmed key is empty or the server or database name is blank, and in that case the list
    ''' stays empty. InizializzaControllo must have run first, because Trim is called on the stored
    ''' names. Rooms are loaded for TRASFERISCI_POSTAZIONE, CERCA_POSTAZIONE, TRASFERISCI_HARDWARE
    ''' and CERCA_HARDWARE. Workstations are loaded for the last three of these, and hardware only
    ''' for CERCA_HARDWARE. The remaining types load one table each. Results are appended in the
    ''' order rooms, workstations, hardware. Each loader is capped at 20 rows, so CERCA_HARDWARE can
    ''' list up to 60 items. The widest-text tracker is reset once here and grows across all the
    ''' loaders of the search.
    ''' </summary>
    Private Sub AggiornaLista()
        '
        ' Svuota la lista
        Me.ListaDati.Clear()

        ' Rinizializza la lunghezza in pixel della stringa più lunga
        Me.LunghezzaPixelStringaPiùLunga_internal = 0

        ' Aggiorna la lista delle postazioni
        If Me.TextBoxChiaveDiRicerca.Text.Trim <> "" And Me.NomeServer_internal.Trim <> "" And Me.NomeDataBase_internal.Trim <> "" Then

            ' Carica l'elenco delle rooms
            If Me.TipoRicercaCorrente_internal = TipoRicerca.TRASFERISCI_POSTAZIONE Or _
               Me.TipoRicercaCorrente_internal = TipoRicerca.CERCA_POSTAZIONE Or _
               Me.TipoRicercaCorrente_internal = TipoRicerca.TRASFERISCI_HARDWARE Or _
               Me.TipoRicercaCorrente_internal = TipoRicerca.CERCA_HARDWARE _
               Then
                '
                Me.CaricaTabellaRooms()
            End If

            ' Carica l'elenco delle postazioni
            If Me.TipoRicercaCorrente_internal = TipoRicerca.CERCA_POSTAZIONE Or _
               Me.TipoRicercaCorrente_internal = TipoRicerca.TRASFERISCI_HARDWARE Or _
               Me.TipoRicercaCorrente_internal = TipoRicerca.CERCA_HARDWARE _
               Then
                '
                Me.CaricaTabellaPostazioni()
            End If

            ' Carica l'elenco degli hardware
            If Me.TipoRicercaCorrente_internal = TipoRicerca.CERCA_HARDWARE Then
                '
                Me.CaricaTabellaHardware()
            End If

            ' Carica l'elenco dei servizi enterprise
            If Me.TipoRicercaCorrente_internal = TipoRicerca.CERCA_SERVIZIO_ENTERPRISE Then
                '
                Me.CaricaTabellaServiziEnterprise()
            End If

            ' Carica l'elenco dei fornitori
            If Me.TipoRicercaCorrente_internal = TipoRicerca.CERCA_FORNITORE Then
                '
                Me.CaricaTabellaFornitori()
            End If

            ' Carica l'elenco dei contratti
            If Me.TipoRicercaCorrente_internal = TipoRicerca.CERCA_CONTRATTO Then
                '
                Me.CaricaTabellaContratti()
            End If

            ' Imposta la scroll bar orizzontale della listbox
            Me.ListaDati.OggettoListBox.HorizontalScrollbar = True
            ' The list box does not compute its horizontal scroll range by itself, so it is set
            ' from the widest measured text plus a 70-pixel margin. For example, a widest item of
            ' 430 pixels gives an extent of 500. The width is the largest one found across every
            ' loader that ran for this search, not only the last one.
            Me.ListaDati.OggettoListBox.HorizontalExtent = LunghezzaPixelStringaPiùLunga_internal + 70

        Else

            ''
            '' Se non tutte le informazioni necessarie sono disponibili
            '' annulla il caricamento dei dati
            Me.ListaDati.OggettoListBox.HorizontalExtent = 0
            Me.ListaDati.OggettoListBox.HorizontalExtent = 0

        End If

    End Sub

    ''' <summary>
    ''' Loads up to 20 rooms of the organization whose description contains the key, sorted by
    ''' description, and appends them to the list. Returns the number of rows read. The result is 0
    ''' when nothing matched, when the query failed, or when the connection could not be opened. A
    ''' failed Open skips the query and returns without a message; a failed query shows the
    ''' exception text. The other loaders below follow the same structure.
    ''' </summary>
    Public Function CaricaTabellaRooms() As Integer
        '
        ' Dichiara le variabili di connessione
        Dim MyConnessione As SqlConnection
        Dim MyComando As SqlCommand
        ' Starts as Nothing so the reader can be declared before the Try that assigns it.
        Dim MyReader As SqlDataReader = Nothing
        Dim SQLQuery As String = ""

        ' Definisce le variabili relative alla gestione dell'errore
        Dim AvvenutaException As Boolean
        Dim MessaggioException As String = ""

        ' Istanzia le stored procedure e le icone
        Dim MySP As New SP(CShort(Me.ConnectionTimeOut_internal))
        ' A new Icone is created for each call. It supplies the image list that the item images
        ' are taken from.
        Dim MyIcone As New Icone

        ' Definisce le variabili relative ai dati letti
        Dim SIDAreaCorrente As Guid
        Dim DescrizioneAreaCorrente As String = ""
        Dim SIDSitoCorrente As Guid
        Dim DescrizioneSitoCorrente As String = ""
        Dim SIDBuildingCorrente As Guid
        Dim DescrizioneBuildingCorrente As String = ""
        Dim SIDPianoCorrente As Guid
        Dim DescrizionePianoCorrente As String = ""
        Dim SIDRoomCorrente As Guid
        Dim DescrizioneRoomCorrente As String = ""

        ' Contatori delle righe e delle colonne lette
        Dim conta As Integer
        ' Index of the next column to read. It restarts at 0 for every row and must follow the
        ' column order of the SELECT exactly; a column added or moved there shifts every read that
        ' follows.
        Dim NumeroColonna As Integer

        '
        ' Crea la connessione
        MyConnessione = New SqlConnection(MySP.StringaConnessione(Me.NomeServer_internal, Me.NomeDataBase_internal))

        '
        ' Apre la connessione
        Try
            ' Each loader opens its own connection and closes it at the end of the call, so no
            ' connection stays open between keystrokes.
            MyConnessione.Open()
        Catch e As Exception
            AvvenutaException = True
            MessaggioException = e.Message
        End Try

        '
        ' Se l'accesso alla connessione ha dato errore, allora considera inutile il proseguimento della procedura
        If AvvenutaException = False Then
            '
            ' Compone la stringa SQL
            SQLQuery = "Select top 20 Rooms.SIDArea, Aree.DescrizioneArea, Rooms.SIDSito, Siti.DescrizioneSito,"
            SQLQuery &= " Rooms.SIDBuilding, Buildings.DescrizioneBuilding, Rooms.SIDPiano, Piani.DescrizionePiano,"
            SQLQuery &= " Rooms.SIDRoom, Rooms.DescrizioneRoom"

            ' The inner joins repeat the key chain from the organization down to each level, so a
            ' room is listed only when its area, site, building and floor all exist in the same
            ' organization. Each level's description comes from its own table.
            SQLQuery &= " from Rooms"
            SQLQuery &= " inner join Aree"
            SQLQuery &= "   on Rooms.SIDOrganizzazione = Aree.SIDOrganizzazione"
            SQLQuery &= "   and Rooms.SIDArea = Aree.SIDArea"
            SQLQuery &= " inner join Siti"
            SQLQuery &= "   on Rooms.SIDOrganizzazione = Siti.SIDOrganizzazione"
            SQLQuery &= "   and Rooms.SIDArea = Siti.SIDArea"
            SQLQuery &= "   and Rooms.SIDSito = Siti.SIDSito"
            SQLQuery &= " inner join Buildings"
            SQLQuery &= "   on Rooms.SIDOrganizzazione = Buildings.SIDOrganizzazione"
            SQLQuery &= "   and Rooms.SIDArea = Buildings.SIDArea"
            SQLQuery &= "   and Rooms.SIDSito = Buildings.SIDSito"
            SQLQuery &= "   and Rooms.SIDBuilding = Buildings.SIDBuilding"
            SQLQuery &= " inner join Piani"
            SQLQuery &= "   on Rooms.SIDOrganizzazione = Piani.SIDOrganizzazione"
            SQLQuery &= "   and Rooms.SIDArea = Piani.SIDArea"
            SQLQuery &= "   and Rooms.SIDSito = Piani.SIDSito"
            SQLQuery &= "   and Rooms.SIDBuilding = Piani.SIDBuilding"
            SQLQuery &= "   and Rooms.SIDPiano = Piani.SIDPiano"

            SQLQuery &= " where Rooms.SIDOrganizzazione = @SIDOrganizzazione"
            ' Rooms whose area is GUID_SISTEMA are left out of the results.
            SQLQuery &= "   and Rooms.SIDArea <> '" & ModuloFunzioni.GUID_SISTEMA.ToString & "'"
            ' Substring match: the key may appear anywhere in the description. Characters such as
            ' % and _ in the key keep their LIKE meaning. Whether case matters depends on the
            ' column collation.
            SQLQuery &= "   and Rooms.DescrizioneRoom like '%' + @ChiaveDiRicerca + '%'"

            SQLQuery &= " order by Rooms.DescrizioneRoom"

            '
            ' Instanzia il comando e ne imposta i parametri
            MyComando = New SqlCommand(SQLQuery, MyConnessione)
            ' AddWithValue takes the SQL type from the value: the Guid is sent as uniqueidentifier
            ' and the key as nvarchar.
            MyComando.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione_internal)
            ' The key is trimmed here just as in the emptiness test of AggiornaLista, so a key
            ' made only of spaces never reaches the query.
            MyComando.Parameters.AddWithValue("@ChiaveDiRicerca", Trim(Me.TextBoxChiaveDiRicerca.Text))

            '
            ' Esegue il comando
            Try
                MyReader = MyComando.ExecuteReader()
            Catch e As Exception
                AvvenutaException = True
                MessaggioException = e.Message
            End Try

            '
            ' Se l'accesso ai dati ha dato errore, allora considera inutile il proseguimento della procedura
            If AvvenutaException = False Then
                '
                ' Scorre il reader
                With MyReader

                    ' Legge le righe
                    If .HasRows = True Then

                        ' Carica tutte le righe nella lista
                        conta = 0
                        ' conta starts at 0 as an Integer, so a result with no rows returns 0.
                        While .Read()

                            ' Incrementa il contatore
                            conta = conta + 1

                            ' Inizializza il numero della colonna corrente
                            NumeroColonna = 0

                            ' Memorizza le informazioni relative all'area corrente
                            SIDAreaCorrente = .GetGuid(NumeroColonna)
                            NumeroColonna = NumeroColonna + 1
                            ' GetString throws on a NULL value, so every description column read
                            ' this way must be filled in the database. Trim drops padding, for
                            ' example from fixed-width char columns.
                            DescrizioneAreaCorrente = .GetString(NumeroColonna).Trim
                            NumeroColonna = NumeroColonna + 1

                            ' Memorizza le informazioni relative al sito corrente
                            SIDSitoCorrente = .GetGuid(NumeroColonna)
                            NumeroColonna = NumeroColonna + 1
                            DescrizioneSitoCorrente = .GetString(NumeroColonna).Trim
                            NumeroColonna = NumeroColonna + 1

                            ' Memorizza le informazioni relative al building corrente
                            SIDBuildingCorrente = .GetGuid(NumeroColonna)
                            NumeroColonna = NumeroColonna + 1
                            DescrizioneBuildingCorrente = .GetString(NumeroColonna).Trim
                            NumeroColonna = NumeroColonna + 1

                            ' Memorizza le informazioni relative al piano corrente
                            SIDPianoCorrente = .GetGuid(NumeroColonna)
                            NumeroColonna = NumeroColonna + 1
                            DescrizionePianoCorrente = .GetString(NumeroColonna).Trim
                            NumeroColonna = NumeroColonna + 1

                            ' Memorizza le informazioni relative al room corrente
                            SIDRoomCorrente = .GetGuid(NumeroColonna)
                            NumeroColonna = NumeroColonna + 1
                            ' This is the last of ten columns (indexes 0 to 9). The OggettoNodo
                            ' built next takes its identifiers by position. Every loader in this
                            ' form passes the same kind of value at each position:
                            ' SIDOrganizzazione, SIDGruppoDiServizi, SIDServizioEnterprise,
                            ' SIDFornitore, SIDContratto, SIDArea, SIDSito, SIDBuilding, SIDPiano,
                            ' SIDRoom, SIDPostazione, SIDHardware, then the node type. GUID_NULLO
                            ' fills every position that does not apply to the item.
                            ' MostraOggettoSelezionato reads these values back by member name, so
                            ' the position order here and the names read there must stay in step.
                            DescrizioneRoomCorrente = .GetString(NumeroColonna).Trim

                            '
                            'carico i dati nel controllo image listbox
                            Dim ICImageControlItem As New ImageControlItem

                            '
                            ' IMPOSTAZIONE DELLA ICONA DA ASSOCIARE AL NODO CORRENTE                        
                            '
                            ' Ritorna l'immagine dalla lista usando l'indice della icona specifica
                            ICImageControlItem.Image = MyIcone.ImageListDinamica.Images(MyIcone.IMMAGINE_ROOM)

                            ' Imposta l'oggetto nodo da associare al nodo della treeview
                            ICImageControlItem.Tag = New OggettoNodo( _
                                                         Me.SIDOrganizzazione_internal, _
                                                         ModuloFunzioni.GUID_NULLO, ModuloFunzioni.GUID_NULLO, ModuloFunzioni.GUID_NULLO, ModuloFunzioni.GUID_NULLO, _
                                                         SIDAreaCorrente, _
                                                         SIDSitoCorrente, _
                                                         SIDBuildingCorrente, _
                                                         SIDPianoCorrente, _
                                                         SIDRoomCorrente, _
                                                         ModuloFunzioni.GUID_NULLO, _
                                                         ModuloFunzioni.GUID_NULLO, _
                                                         TipoNodoAlberoStruttura.ROOM)

                            ' Imposta la stringa associata al nodo da mostrare nella lista
                            ICImageControlItem.Text = DescrizioneRoomCorrente & " (" & _
                                                      DescrizioneAreaCorrente & "\" & _
                                                      DescrizioneSitoCorrente & "\" & _
                                                      DescrizioneBuildingCorrente & "\" & _
                                                      DescrizionePianoCorrente & ")"

                            ' 
                            ' Calcola la lunghezza in pixel della stringa che va a scrivere
                            Dim TestoDimensioniModificato As System.Drawing.Size
                            ' The text is measured with the list's own font, so the scroll extent
                            ' matches what is drawn. Text format example: room "Lab 2" on floor
                            ' "1" of building "B1", site "Main", area "North" gives "Lab 2
                            ' (North\Main\B1\1)".
                            TestoDimensioniModificato = System.Windows.Forms.TextRenderer.MeasureText(ICImageControlItem.Text, Me.ListaDati.Font)

                            ' Se la lunghezza supera quella storica allora memorizzala
                            If TestoDimensioniModificato.Width > Me.LunghezzaPixelStringaPiùLunga_internal Then
                                ' Keeps the running maximum over all items and all loaders since
                                ' AggiornaLista reset it.
                                Me.LunghezzaPixelStringaPiùLunga_internal = TestoDimensioniModificato.Width
                            End If

                            ' Aggiungi l'elemento alla lista
                            Me.ListaDati.AddItem(ICImageControlItem)

                        End While

                    End If

                    '
                    ' Chiude il reader
                    .Close()

                End With

            Else

                ''
                '' Gestione centralizzata degli errori
                MsgBox(MessaggioException, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End If

            '
            ' Chiude la connessione
            MyConnessione.Close()

        End If

        '
        ' Restituisce il numero di righe caricate nella tabella
        Return conta

    End Function
    ''' <summary>
    ''' Loads up to 20 workstations whose description contains the key, each with its full location
    ''' path, as POSTAZIONE nodes. The query depends on the schema version read at initialization.
    ''' Up to 3.0.0 there is no container data and every item gets the plain workstation image. Up
    ''' to 3.0.3 the Contenitore flag picks one of two images. Later versions read SIDTipoPostazione
    ''' and take the image from the workstation type.
    ''' </summary>
    Public Function CaricaTabellaPostazioni() As Integer
        '
        ' Dichiara le variabili di connessione
        Dim MyConnessione As SqlConnection
        Dim MyComando As SqlCommand
        Dim MyReader As SqlDataReader = Nothing
        Dim SQLQuery As String = ""

        ' Definisce le variabili relative alla gestione dell'errore
        Dim AvvenutaException As Boolean
        Dim MessaggioException As String = ""

        ' Istanzia le stored procedure e le icone
        Dim MySP As New SP(CShort(Me.ConnectionTimeOut_internal))
        Dim MyIcone As New Icone

        ' Definisce le variabili relative ai dati letti
        Dim SIDAreaCorrente As Guid
        Dim DescrizioneAreaCorrente As String = ""
        Dim SIDSitoCorrente As Guid
        Dim DescrizioneSitoCorrente As String = ""
        Dim SIDBuildingCorrente As Guid
        Dim DescrizioneBuildingCorrente As String = ""
        Dim SIDPianoCorrente As Guid
        Dim DescrizionePianoCorrente As String = ""
        Dim SIDRoomCorrente As Guid
        Dim DescrizioneRoomCorrente As String = ""
        Dim SIDPostazioneCorrente As Guid
        ' Filled only in the branch for versions above 3.0.3.
        Dim SIDTipoPostazioneCorrente As Guid
        ' Filled only in the branch for versions between 3.0.0 and 3.0.3.
        Dim TipoPostazioneCorrente As TipoPostazioneLegacy
        Dim DescrizionePostazioneCorrente As String = ""

        ' Contatori delle righe e delle colonne lette
        Dim conta As Integer
        Dim NumeroColonna As Integer

        '
        ' Crea la connessione
        MyConnessione = New SqlConnection(MySP.StringaConnessione(Me.NomeServer_internal, Me.NomeDataBase_internal))

        '
        ' Apre la connessione
        Try
            MyConnessione.Open()
        Catch e As Exception
            AvvenutaException = True
            MessaggioException = e.Message
        End Try

        '
        ' Se l'accesso alla connessione ha dato errore, allora considera inutile il proseguimento della procedura
        If AvvenutaException = False Then
            '
            ' Compone la stringa SQL in base alla versione del database
            Select Case Me.VersioneDataBase_internal
                Case Is <= New Version(3, 0, 0)
                    SQLQuery = "Select top 20 Postazioni.SIDArea, Aree.DescrizioneArea, Postazioni.SIDSito, Siti.DescrizioneSito,"
                    SQLQuery &= " Postazioni.SIDBuilding, Buildings.DescrizioneBuilding, Postazioni.SIDPiano, Piani.DescrizionePiano,"
                    ' Twelve columns, read by index below: area, site, building, floor and room
                    ' (each as SID then description), then the workstation SID at index 10 and its
                    ' description at 11.
                    SQLQuery &= " Postazioni.SIDRoom, Rooms.DescrizioneRoom, Postazioni.SIDPostazione, Postazioni.DescrizionePostazione"

                    SQLQuery &= " from Postazioni"
                    SQLQuery &= " inner join Aree"
                    SQLQuery &= "   on Postazioni.SIDOrganizzazione = Aree.SIDOrganizzazione"
                    SQLQuery &= "   and Postazioni.SIDArea = Aree.SIDArea"
                    SQLQuery &= " inner join Siti"
                    SQLQuery &= "   on Postazioni.SIDOrganizzazione = Siti.SIDOrganizzazione"
                    SQLQuery &= "   and Postazioni.SIDArea = Siti.SIDArea"
                    SQLQuery &= "   and Postazioni.SIDSito = Siti.SIDSito"
                    SQLQuery &= " inner join Buildings"
                    SQLQuery &= "   on Postazioni.SIDOrganizzazione = Buildings.SIDOrganizzazione"
                    SQLQuery &= "   and Postazioni.SIDArea = Buildings.SIDArea"
                    SQLQuery &= "   and Postazioni.SIDSito = Buildings.SIDSito"
                    SQLQuery &= "   and Postazioni.SIDBuilding = Buildings.SIDBuilding"
                    SQLQuery &= " inner join Piani"
                    SQLQuery &= "   on Postazioni.SIDOrganizzazione = Piani.SIDOrganizzazione"
                    SQLQuery &= "   and Postazioni.SIDArea = Piani.SIDArea"
                    SQLQuery &= "   and Postazioni.SIDSito = Piani.SIDSito"
                    SQLQuery &= "   and Postazioni.SIDBuilding = Piani.SIDBuilding"
                    SQLQuery &= "   and Postazioni.SIDPiano = Piani.SIDPiano"
                    ' The room join uses the full key chain as well, so the room description
                    ' belongs to the same area, site, building and floor as the workstation.
                    SQLQuery &= " inner join Rooms"
                    SQLQuery &= "   on Postazioni.SIDOrganizzazione = Rooms.SIDOrganizzazione"
                    SQLQuery &= "   and Postazioni.SIDArea = Rooms.SIDArea"
                    SQLQuery &= "   and Postazioni.SIDSito = Rooms.SIDSito"
                    SQLQuery &= "   and Postazioni.SIDBuilding = Rooms.SIDBuilding"
                    SQLQuery &= "   and Postazioni.SIDPiano = Rooms.SIDPiano"
                    SQLQuery &= "   and Postazioni.SIDRoom = Rooms.SIDRoom"

                    SQLQuery &= " where Postazioni.SIDOrganizzazione = @SIDOrganizzazione"
                    ' Workstations whose area is GUID_SISTEMA are left out, in this branch and in
                    ' the next one.
                    SQLQuery &= "   and Postazioni.SIDArea <> '" & ModuloFunzioni.GUID_SISTEMA.ToString & "'"
                    SQLQuery &= "   and Postazioni.DescrizionePostazione like '%' + @ChiaveDiRicerca + '%'"

                    SQLQuery &= " order by Postazioni.DescrizionePostazione"

                    '
                    ' Instanzia il comando e ne imposta i parametri
                    MyComando = New SqlCommand(SQLQuery, MyConnessione)
                    MyComando.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione_internal)
                    MyComando.Parameters.AddWithValue("@ChiaveDiRicerca", Trim(Me.TextBoxChiaveDiRicerca.Text))

                    '
                    ' Esegue il comando
                    Try
                        MyReader = MyComando.ExecuteReader()
                    Catch e As Exception
                        AvvenutaException = True
                        MessaggioException = e.Message
                    End Try

                    '
                    ' Se l'accesso ai dati ha dato errore, allora considera inutile il proseguimento della procedura
                    If AvvenutaException = False Then
                        '
                        ' Scorre il reader
                        With MyReader

                            ' Legge le righe
                            If .HasRows = True Then

                                ' Carica tutte le righe nella lista
                                conta = 0
                                While .Read()

                                    ' Incrementa il contatore
                                    conta = conta + 1

                                    ' Inizializza il numero della colonna corrente
                                    NumeroColonna = 0

                                    ' Memorizza le informazioni relative all'area corrente
                                    SIDAreaCorrente = .GetGuid(NumeroColonna)
                                    NumeroColonna = NumeroColonna + 1
                                    DescrizioneAreaCorrente = .GetString(NumeroColonna).Trim
                                    NumeroColonna = NumeroColonna + 1

                                    ' Memorizza le informazioni relative al sito corrente
                                    SIDSitoCorrente = .GetGuid(NumeroColonna)
                                    NumeroColonna = NumeroColonna + 1
                                    DescrizioneSitoCorrente = .GetString(NumeroColonna).Trim
                                    NumeroColonna = NumeroColonna + 1

                                    ' Memorizza le informazioni relative al building corrente
                                    SIDBuildingCorrente = .GetGuid(NumeroColonna)
                                    NumeroColonna = NumeroColonna + 1
                                    DescrizioneBuildingCorrente = .GetString(NumeroColonna).Trim
                                    NumeroColonna = NumeroColonna + 1

                                    ' Memorizza le informazioni relative al piano corrente
                                    SIDPianoCorrente = .GetGuid(NumeroColonna)
                                    NumeroColonna = NumeroColonna + 1
                                    DescrizionePianoCorrente = .GetString(NumeroColonna).Trim
                                    NumeroColonna = NumeroColonna + 1

                                    ' Memorizza le informazioni relative al room corrente
                                    SIDRoomCorrente = .GetGuid(NumeroColonna)
                                    NumeroColonna = NumeroColonna + 1
                                    DescrizioneRoomCorrente = .GetString(NumeroColonna).Trim
                                    NumeroColonna = NumeroColonna + 1

                                    ' Memorizza le informazioni relative alla postazione corrente
                                    SIDPostazioneCorrente = .GetGuid(NumeroColonna)
                                    NumeroColonna = NumeroColonna + 1
                                    ' The workstation description is the last column, index 11.
                                    DescrizionePostazioneCorrente = .GetString(NumeroColonna).Trim

                                    'carico i dati nel controllo image listbox
                                    Dim ICImageControlItem As New ImageControlItem

                                    '
                                    '' IMPOSTAZIONE DELLA ICONA DA ASSOCIARE AL NODO CORRENTE
                                    ICImageControlItem.Image = MyIcone.ImageListDinamica.Images(MyIcone.IMMAGINE_POSTAZIONE)

                                    '
                                    ' Imposta l'oggetto nodo da associare al nodo della treeview
                                    ICImageControlItem.Tag = New OggettoNodo( _
                                                                 Me.SIDOrganizzazione_internal, _
                                                                 ModuloFunzioni.GUID_NULLO, _
                                                                 ModuloFunzioni.GUID_NULLO, _
                                                                 ModuloFunzioni.GUID_NULLO, _
                                                                 ModuloFunzioni.GUID_NULLO, _
                                                                 SIDAreaCorrente, _
                                                                 SIDSitoCorrente, _
                                                                 SIDBuildingCorrente, _
                                                                 SIDPianoCorrente, _
                                                                 SIDRoomCorrente, _
                                                                 SIDPostazioneCorrente, _
                                                                 ModuloFunzioni.GUID_NULLO, _
                                                                 TipoNodoAlberoStruttura.POSTAZIONE)

                                    ' Imposta la stringa associata al nodo da mostrare nella lista
                                    ICImageControlItem.Text = DescrizionePostazioneCorrente & " (" & _
                                                              DescrizioneAreaCorrente & "\" & _
                                                              DescrizioneSitoCorrente & "\" & _
                                                              DescrizioneBuildingCorrente & "\" & _
                                                              DescrizionePianoCorrente & "\" & _
                                                              DescrizioneRoomCorrente & ")"

                                    ' 
                                    ' Calcola la lunghezza in pixel della stringa che va a scrivere
                                    Dim TestoDimensioniModificato As System.Drawing.Size
                                    TestoDimensioniModificato = System.Windows.Forms.TextRenderer.MeasureText(ICImageControlItem.Text, Me.ListaDati.Font)

                                    ' Se la lunghezza supera quella storica allora memorizzala
                                    If TestoDimensioniModificato.Width > Me.LunghezzaPixelStringaPiùLunga_internal Then
                                        Me.LunghezzaPixelStringaPiùLunga_internal = TestoDimensioniModificato.Width
                                    End If

                                    ' Aggiungi l'elemento alla lista
                                    Me.ListaDati.AddItem(ICImageControlItem)

                                End While

                            End If

                            '
                            ' Chiude il reader
                            .Close()

                        End With

                    Else

                        ''
                        '' Gestione centralizzata degli errori
                        MsgBox(MessaggioException, MsgBoxStyle.Critical, My.Resources.Attenzione)

                    End If

                ' Cases are tested in order, and the previous Case already takes every version up
                ' to and including 3.0.0. So this range in effect covers versions above 3.0.0 up
                ' to 3.0.3. Version values compare component by component: 3.0.2 lands here, while
                ' 3.1.0 falls through to Case Else.
                Case New Version(3, 0, 0) To New Version(3, 0, 3)
                    SQLQuery = "Select top 20 Postazioni.SIDArea, Aree.DescrizioneArea, Postazioni.SIDSito, Siti.DescrizioneSito,"
                    SQLQuery &= " Postazioni.SIDBuilding, Buildings.DescrizioneBuilding, Postazioni.SIDPiano, Piani.DescrizionePiano,"
                    ' Thirteen columns: Contenitore sits between the workstation SID at index 10
                    ' and its description at index 12.
                    SQLQuery &= " Postazioni.SIDRoom, Rooms.DescrizioneRoom, Postazioni.SIDPostazione, Postazioni.Contenitore, Postazioni.DescrizionePostazione"

                    SQLQuery &= " from Postazioni"
                    SQLQuery &= " inner join Aree"
                    SQLQuery &= "   on Postazioni.SIDOrganizzazione = Aree.SIDOrganizzazione"
                    SQLQuery &= "   and Postazioni.SIDArea = Aree.SIDArea"
                    SQLQuery &= " inner join Siti"
                    SQLQuery &= "   on Postazioni.SIDOrganizzazione = Siti.SIDOrganizzazione"
                    SQLQuery &= "   and Postazioni.SIDArea = Siti.SIDArea"
                    SQLQuery &= "   and Postazioni.SIDSito = Siti.SIDSito"
                    SQLQuery &= " inner join Buildings"
                    SQLQuery &= "   on Postazioni.SIDOrganizzazione = Buildings.SIDOrganizzazione"
                    SQLQuery &= "   and Postazioni.SIDArea = Buildings.SIDArea"
                    SQLQuery &= "   and Postazioni.SIDSito = Buildings.SIDSito"
                    SQLQuery &= "   and Postazioni.SIDBuilding = Buildings.SIDBuilding"
                    SQLQuery &= " inner join Piani"
                    SQLQuery &= "   on Postazioni.SIDOrganizzazione = Piani.SIDOrganizzazione"
                    SQLQuery &= "   and Postazioni.SIDArea = Piani.SIDArea"
                    SQLQuery &= "   and Postazioni.SIDSito = Piani.SIDSito"
                    SQLQuery &= "   and Postazioni.SIDBuilding = Piani.SIDBuilding"
                    SQLQuery &= "   and Postazioni.SIDPiano = Piani.SIDPiano"
                    SQLQuery &= " inner join Rooms"
                    SQLQuery &= "   on Postazioni.SIDOrganizzazione = Rooms.SIDOrganizzazione"
                    SQLQuery &= "   and Postazioni.SIDArea = Rooms.SIDArea"
                    SQLQuery &= "   and Postazioni.SIDSito = Rooms.SIDSito"
                    SQLQuery &= "   and Postazioni.SIDBuilding = Rooms.SIDBuilding"
                    SQLQuery &= "   and Postazioni.SIDPiano = Rooms.SIDPiano"
                    SQLQuery &= "   and Postazioni.SIDRoom = Rooms.SIDRoom"

                    SQLQuery &= " where Postazioni.SIDOrganizzazione = @SIDOrganizzazione"
                    SQLQuery &= "   and Postazioni.SIDArea <> '" & ModuloFunzioni.GUID_SISTEMA.ToString & "'"
                    SQLQuery &= "   and Postazioni.DescrizionePostazione like '%' + @ChiaveDiRicerca + '%'"

                    SQLQuery &= " order by Postazioni.DescrizionePostazione"

                    '
                    ' Instanzia il comando e ne imposta i parametri
                    MyComando = New SqlCommand(SQLQuery, MyConnessione)
                    MyComando.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione_internal)
                    MyComando.Parameters.AddWithValue("@ChiaveDiRicerca", Trim(Me.TextBoxChiaveDiRicerca.Text))

                    '
                    ' Esegue il comando
                    Try
                        MyReader = MyComando.ExecuteReader()
                    Catch e As Exception
                        AvvenutaException = True
                        MessaggioException = e.Message
                    End Try

                    '
                    ' Se l'accesso ai dati ha dato errore, allora considera inutile il proseguimento della procedura
                    If AvvenutaException = False Then
                        '
                        ' Scorre il reader
                        With MyReader

                            ' Legge le righe
                            If .HasRows = True Then

                                ' Carica tutte le righe nella lista
                                conta = 0
                                While .Read()

                                    ' Incrementa il contatore
                                    conta = conta + 1

                                    ' Inizializza il numero della colonna corrente
                                    NumeroColonna = 0

                                    ' Memorizza le informazioni relative all'area corrente
                                    SIDAreaCorrente = .GetGuid(NumeroColonna)
                                    NumeroColonna = NumeroColonna + 1
                                    DescrizioneAreaCorrente = .GetString(NumeroColonna).Trim
                                    NumeroColonna = NumeroColonna + 1

                                    ' Memorizza le informazioni relative al sito corrente
                                    SIDSitoCorrente = .GetGuid(NumeroColonna)
                                    NumeroColonna = NumeroColonna + 1
                                    DescrizioneSitoCorrente = .GetString(NumeroColonna).Trim
                                    NumeroColonna = NumeroColonna + 1

                                    ' Memorizza le informazioni relative al building corrente
                                    SIDBuildingCorrente = .GetGuid(NumeroColonna)
                                    NumeroColonna = NumeroColonna + 1
                                    DescrizioneBuildingCorrente = .GetString(NumeroColonna).Trim
                                    NumeroColonna = NumeroColonna + 1

                                    ' Memorizza le informazioni relative al piano corrente
                                    SIDPianoCorrente = .GetGuid(NumeroColonna)
                                    NumeroColonna = NumeroColonna + 1
                                    DescrizionePianoCorrente = .GetString(NumeroColonna).Trim
                                    NumeroColonna = NumeroColonna + 1

                                    ' Memorizza le informazioni relative al room corrente
                                    SIDRoomCorrente = .GetGuid(NumeroColonna)
                                    NumeroColonna = NumeroColonna + 1
                                    DescrizioneRoomCorrente = .GetString(NumeroColonna).Trim
                                    NumeroColonna = NumeroColonna + 1

                                    ' Memorizza le informazioni relative alla postazione corrente
                                    SIDPostazioneCorrente = .GetGuid(NumeroColonna)
                                    NumeroColonna = NumeroColonna + 1

                                    ' Determina se la postazione è un contenitore
                                    If Not .GetBoolean(NumeroColonna) Then
                                        ' Contenitore False gives a plain workstation and True a
                                        ' container. The flag changes only the image; the node
                                        ' type stays POSTAZIONE. GetBoolean throws on NULL, so the
                                        ' column must be filled.
                                        TipoPostazioneCorrente = TipoPostazioneLegacy.POSTAZIONE
                                    Else
                                        TipoPostazioneCorrente = TipoPostazioneLegacy.POSTAZIONE_CONTENITORE
                                    End If
                                    NumeroColonna = NumeroColonna + 1
                                    DescrizionePostazioneCorrente = .GetString(NumeroColonna).Trim

                                    'carico i dati nel controllo image listbox
                                    Dim ICImageControlItem As New ImageControlItem

                                    '
                                    '' IMPOSTAZIONE DELLA ICONA DA ASSOCIARE AL NODO CORRENTE
                                    Select Case TipoPostazioneCorrente
                                        Case TipoPostazioneLegacy.POSTAZIONE
                                            ' Ritorna l'immagine dalla lista usando l'indice della icona specifica
                                            ICImageControlItem.Image = MyIcone.ImageListDinamica.Images(MyIcone.IMMAGINE_POSTAZIONE)

                                        ' The container image is the only visible difference in
                                        ' the list for this case.
                                        Case TipoPostazioneLegacy.POSTAZIONE_CONTENITORE
                                            ' Ritorna l'immagine dalla lista usando l'indice della icona specifica
                                            ICImageControlItem.Image = MyIcone.ImageListDinamica.Images(MyIcone.IMMAGINE_POSTAZIONE_CONTENITORE)

                                    End Select

                                    '
                                    ' Imposta l'oggetto nodo da associare al nodo della treeview
                                    ICImageControlItem.Tag = New OggettoNodo( _
                                                                 Me.SIDOrganizzazione_internal, _
                                                                 ModuloFunzioni.GUID_NULLO, _
                                                                 ModuloFunzioni.GUID_NULLO, _
                                                                 ModuloFunzioni.GUID_NULLO, _
                                                                 ModuloFunzioni.GUID_NULLO, _
                                                                 SIDAreaCorrente, _
                                                                 SIDSitoCorrente, _
                                                                 SIDBuildingCorrente, _
                                                                 SIDPianoCorrente, _
                                                                 SIDRoomCorrente, _
                                                                 SIDPostazioneCorrente, _
                                                                 ModuloFunzioni.GUID_NULLO, _
                                                                 TipoNodoAlberoStruttura.POSTAZIONE)

                                    ' Imposta la stringa associata al nodo da mostrare nella lista
                                    ICImageControlItem.Text = DescrizionePostazioneCorrente & " (" & _
                                                              DescrizioneAreaCorrente & "\" & _
                                                              DescrizioneSitoCorrente & "\" & _
                                                              DescrizioneBuildingCorrente & "\" & _
                                                              DescrizionePianoCorrente & "\" & _
                                                              DescrizioneRoomCorrente & ")"

                                    ' 
                                    ' Calcola la lunghezza in pixel della stringa che va a scrivere
                                    Dim TestoDimensioniModificato As System.Drawing.Size
                                    TestoDimensioniModificato = System.Windows.Forms.TextRenderer.MeasureText(ICImageControlItem.Text, Me.ListaDati.Font)

                                    ' Se la lunghezza supera quella storica allora memorizzala
                                    If TestoDimensioniModificato.Width > Me.LunghezzaPixelStringaPiùLunga_internal Then
                                        Me.LunghezzaPixelStringaPiùLunga_internal = TestoDimensioniModificato.Width
                                    End If

                                    ' Aggiungi l'elemento alla lista
                                    Me.ListaDati.AddItem(ICImageControlItem)

                                End While

                            End If

                            '
                            ' Chiude il reader
                            .Close()

                        End With

                    Else

                        ''
                        '' Gestione centralizzata degli errori
                        MsgBox(MessaggioException, MsgBoxStyle.Critical, My.Resources.Attenzione)

                    End If

                ' Any version above 3.0.3.
                Case Else
                    SQLQuery = "Select top 20 Postazioni.SIDArea, Aree.DescrizioneArea, Postazioni.SIDSito, Siti.DescrizioneSito,"
                    SQLQuery &= " Postazioni.SIDBuilding, Buildings.DescrizioneBuilding, Postazioni.SIDPiano, Piani.DescrizionePiano,"
                    ' SIDTipoPostazione is at index 11 and the description at index 12.
                    SQLQuery &= " Postazioni.SIDRoom, Rooms.DescrizioneRoom, Postazioni.SIDPostazione, Postazioni.SIDTipoPostazione, Postazioni.DescrizionePostazione"

                    SQLQuery &= " from Postazioni"
                    SQLQuery &= " inner join Aree"
                    SQLQuery &= "   on Postazioni.SIDOrganizzazione = Aree.SIDOrganizzazione"
                    SQLQuery &= "   and Postazioni.SIDArea = Aree.SIDArea"
                    SQLQuery &= " inner join Siti"
                    SQLQuery &= "   on Postazioni.SIDOrganizzazione = Siti.SIDOrganizzazione"
                    SQLQuery &= "   and Postazioni.SIDArea = Siti.SIDArea"
                    SQLQuery &= "   and Postazioni.SIDSito = Siti.SIDSito"
                    SQLQuery &= " inner join Buildings"
                    SQLQuery &= "   on Postazioni.SIDOrganizzazione = Buildings.SIDOrganizzazione"
                    SQLQuery &= "   and Postazioni.SIDArea = Buildings.SIDArea"
                    SQLQuery &= "   and Postazioni.SIDSito = Buildings.SIDSito"
                    SQLQuery &= "   and Postazioni.SIDBuilding = Buildings.SIDBuilding"
                    SQLQuery &= " inner join Piani"
                    SQLQuery &= "   on Postazioni.SIDOrganizzazione = Piani.SIDOrganizzazione"
                    SQLQuery &= "   and Postazioni.SIDArea = Piani.SIDArea"
                    SQLQuery &= "   and Postazioni.SIDSito = Piani.SIDSito"
                    SQLQuery &= "   and Postazioni.SIDBuilding = Piani.SIDBuilding"
                    SQLQuery &= "   and Postazioni.SIDPiano = Piani.SIDPiano"
                    SQLQuery &= " inner join Rooms"
                    SQLQuery &= "   on Postazioni.SIDOrganizzazione = Rooms.SIDOrganizzazione"
                    SQLQuery &= "   and Postazioni.SIDArea = Rooms.SIDArea"
                    SQLQuery &= "   and Postazioni.SIDSito = Rooms.SIDSito"
                    SQLQuery &= "   and Postazioni.SIDBuilding = Rooms.SIDBuilding"
                    SQLQuery &= "   and Postazioni.SIDPiano = Rooms.SIDPiano"
                    SQLQuery &= "   and Postazioni.SIDRoom = Rooms.SIDRoom"

                    SQLQuery &= " where Postazioni.SIDOrganizzazione = @SIDOrganizzazione"
                    ' In this branch the workstations GUID_POSTAZIONE_CARICO and
                    ' GUID_POSTAZIONE_SCARICO_250 are excluded by identifier, and no area filter
                    ' is applied.
                    SQLQuery &= "   and Postazioni.SIDPostazione <> '" & ModuloFunzioni.GUID_POSTAZIONE_CARICO.ToString & "'"
                    SQLQuery &= "   and Postazioni.SIDPostazione <> '" & ModuloFunzioni.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                    SQLQuery &= "   and Postazioni.DescrizionePostazione like '%' + @ChiaveDiRicerca + '%'"

                    SQLQuery &= " order by Postazioni.DescrizionePostazione"

                    '
                    ' Instanzia il comando e ne imposta i parametri
                    MyComando = New SqlCommand(SQLQuery, MyConnessione)
                    MyComando.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione_internal)
                    MyComando.Parameters.AddWithValue("@ChiaveDiRicerca", Trim(Me.TextBoxChiaveDiRicerca.Text))

                    '
                    ' Esegue il comando
                    Try
                        MyReader = MyComando.ExecuteReader()
                    Catch e As Exception
                        AvvenutaException = True
                        MessaggioException = e.Message
                    End Try

                    '
                    ' Se l'accesso ai dati ha dato errore, allora considera inutile il proseguimento della procedura
                    If AvvenutaException = False Then
                        '
                        ' Scorre il reader
                        With MyReader

                            ' Legge le righe
                            If .HasRows = True Then

                                ' Carica tutte le righe nella lista
                                conta = 0
                                While .Read()

                                    ' Incrementa il contatore
                                    conta = conta + 1

                                    ' Inizializza il numero della colonna corrente
                                    NumeroColonna = 0

                                    ' Memorizza le informazioni relative all'area corrente
                                    SIDAreaCorrente = .GetGuid(NumeroColonna)
                                    NumeroColonna = NumeroColonna + 1
                                    DescrizioneAreaCorrente = .GetString(NumeroColonna).Trim
                                    NumeroColonna = NumeroColonna + 1

                                    ' Memorizza le informazioni relative al sito corrente
                                    SIDSitoCorrente = .GetGuid(NumeroColonna)
                                    NumeroColonna = NumeroColonna + 1
                                    DescrizioneSitoCorrente = .GetString(NumeroColonna).Trim
                                    NumeroColonna = NumeroColonna + 1

                                    ' Memorizza le informazioni relative al building corrente
                                    SIDBuildingCorrente = .GetGuid(NumeroColonna)
                                    NumeroColonna = NumeroColonna + 1
                                    DescrizioneBuildingCorrente = .GetString(NumeroColonna).Trim
                                    NumeroColonna = NumeroColonna + 1

                                    ' Memorizza le informazioni relative al piano corrente
                                    SIDPianoCorrente = .GetGuid(NumeroColonna)
                                    NumeroColonna = NumeroColonna + 1
                                    DescrizionePianoCorrente = .GetString(NumeroColonna).Trim
                                    NumeroColonna = NumeroColonna + 1

                                    ' Memorizza le informazioni relative al room corrente
                                    SIDRoomCorrente = .GetGuid(NumeroColonna)
                                    NumeroColonna = NumeroColonna + 1
                                    DescrizioneRoomCorrente = .GetString(NumeroColonna).Trim
                                    NumeroColonna = NumeroColonna + 1

                                    ' Memorizza le informazioni relative alla postazione corrente
                                    SIDPostazioneCorrente = .GetGuid(NumeroColonna)
                                    NumeroColonna = NumeroColonna + 1
                                    ' This value is passed, with the server, database and
                                    ' organization, to CodiceIconaDinamicaPerSIDTipoPostazione to
                                    ' get the image index for this workstation type.
                                    SIDTipoPostazioneCorrente = .GetGuid(NumeroColonna)
                                    NumeroColonna = NumeroColonna + 1
                                    DescrizionePostazioneCorrente = .GetString(NumeroColonna).Trim

                                    'carico i dati nel controllo image listbox
                                    Dim ICImageControlItem As New ImageControlItem

                                    '
                                    '' IMPOSTAZIONE DELLA ICONA DA ASSOCIARE AL NODO CORRENTE
                                    ICImageControlItem.Image = MyIcone.ImageListDinamica.Images(MyIcone.CodiceIconaDinamicaPerSIDTipoPostazione(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.SIDOrganizzazione_internal, SIDTipoPostazioneCorrente))

                                    '
                                    ' Imposta l'oggetto nodo da associare al nodo della treeview
                                    ICImageControlItem.Tag = New OggettoNodo( _
                                                                 Me.SIDOrganizzazione_internal, _
                                                                 ModuloFunzioni.GUID_NULLO, _
                                                                 ModuloFunzioni.GUID_NULLO, _
                                                                 ModuloFunzioni.GUID_NULLO, _
                                                                 ModuloFunzioni.GUID_NULLO, _
                                                                 SIDAreaCorrente, _
                                                                 SIDSitoCorrente, _
                                                                 SIDBuildingCorrente, _
                                                                 SIDPianoCorrente, _
                                                                 SIDRoomCorrente, _
                                                                 SIDPostazioneCorrente, _
                                                                 ModuloFunzioni.GUID_NULLO, _
                                                                 TipoNodoAlberoStruttura.POSTAZIONE)

                                    ' Imposta la stringa associata al nodo da mostrare nella lista
                                    ICImageControlItem.Text = DescrizionePostazioneCorrente & " (" & _
                                                              DescrizioneAreaCorrente & "\" & _
                                                              DescrizioneSitoCorrente & "\" & _
                                                              DescrizioneBuildingCorrente & "\" & _
                                                              DescrizionePianoCorrente & "\" & _
                                                              DescrizioneRoomCorrente & ")"

                                    ' 
                                    ' Calcola la lunghezza in pixel della stringa che va a scrivere
                                    Dim TestoDimensioniModificato As System.Drawing.Size
                                    TestoDimensioniModificato = System.Windows.Forms.TextRenderer.MeasureText(ICImageControlItem.Text, Me.ListaDati.Font)

                                    ' Se la lunghezza supera quella storica allora memorizzala
                                    If TestoDimensioniModificato.Width > Me.LunghezzaPixelStringaPiùLunga_internal Then
                                        Me.LunghezzaPixelStringaPiùLunga_internal = TestoDimensioniModificato.Width
                                    End If

                                    ' Aggiungi l'elemento alla lista
                                    Me.ListaDati.AddItem(ICImageControlItem)

                                End While

                            End If

                            '
                            ' Chiude il reader
                            .Close()

                        End With

                    Else

                        ''
                        '' Gestione centralizzata degli errori
                        MsgBox(MessaggioException, MsgBoxStyle.Critical, My.Resources.Attenzione)

                    End If
            End Select

            '
            ' Chiude la connessione
            MyConnessione.Close()

        End If

        '
        ' Restituisce il numero di righe caricate nella tabella
        Return conta

    End Function
    ''' <summary>
    ''' Loads up to 20 hardware items whose description, NetBIOS name, serial number or Matricola
    ''' contains the key, each with the location of its workstation. Used only for CERCA_HARDWARE.
    ''' The query has no version branches and excludes no area or workstation. Items in the load and
    ''' unload workstations are labelled with those words instead of a path.
    ''' </summary>
    Public Function CaricaTabellaHardware() As Integer
        '
        ' Dichiara le variabili di connessione
        Dim MyConnessione As SqlConnection
        Dim MyComando As SqlCommand
        Dim MyReader As SqlDataReader = Nothing
        Dim SQLQuery As String = ""

        ' Definisce le variabili relative alla gestione dell'errore
        Dim AvvenutaException As Boolean
        Dim MessaggioException As String = ""

        ' Istanzia le stored procedure e le icone
        Dim MySP As New SP(CShort(Me.ConnectionTimeOut_internal))
        Dim MyIcone As New Icone

        ' Definisce le variabili relative ai dati letti
        Dim SIDAreaCorrente As Guid
        Dim DescrizioneAreaCorrente As String = ""
        Dim SIDSitoCorrente As Guid
        Dim DescrizioneSitoCorrente As String = ""
        Dim SIDBuildingCorrente As Guid
        Dim DescrizioneBuildingCorrente As String = ""
        Dim SIDPianoCorrente As Guid
        Dim DescrizionePianoCorrente As String = ""
        Dim SIDRoomCorrente As Guid
        Dim DescrizioneRoomCorrente As String = ""
        Dim SIDPostazioneCorrente As Guid
        Dim DescrizionePostazioneCorrente As String = ""
        Dim SIDHardwareCorrente As Guid
        Dim DescrizioneCompletaHardwareCorrente As String = ""
        Dim SIDTipoHardwareCorrente As Guid

        ' Contatori delle righe e delle colonne lette
        Dim conta As Integer
        Dim NumeroColonna As Integer

        '
        ' Crea la connessione
        MyConnessione = New SqlConnection(MySP.StringaConnessione(Me.NomeServer_internal, Me.NomeDataBase_internal))

        '
        ' Apre la connessione
        Try
            MyConnessione.Open()
        Catch e As Exception
            AvvenutaException = True
            MessaggioException = e.Message
        End Try

        '
        ' Se l'accesso alla connessione ha dato errore, allora considera inutile il proseguimento della procedura
        If AvvenutaException = False Then
            '
            ' Compone la stringa SQL
            SQLQuery = "Select top 20 Postazioni.SIDArea, Aree.DescrizioneArea, Postazioni.SIDSito, Siti.DescrizioneSito,"
            SQLQuery &= " Postazioni.SIDBuilding, Buildings.DescrizioneBuilding, Postazioni.SIDPiano, Piani.DescrizionePiano,"
            SQLQuery &= " Postazioni.SIDRoom, Rooms.DescrizioneRoom, Postazioni.SIDPostazione, Postazioni.DescrizionePostazione,"
            SQLQuery &= " Hardware.SIDHardware, Hardware.SIDTipoHardware"
            ' Hardware is joined to its workstation by organization and SIDPostazione, and the
            ' location comes from that workstation's keys. An item whose workstation, or any level
            ' above it, is missing from the same organization is not listed.
            SQLQuery &= " from Hardware"
            SQLQuery &= " inner join Postazioni"
            SQLQuery &= "   on Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
            SQLQuery &= "   and Hardware.SIDPostazione = Postazioni.SIDPostazione"
            SQLQuery &= " inner join Aree"
            SQLQuery &= "   on Postazioni.SIDOrganizzazione = Aree.SIDOrganizzazione"
            SQLQuery &= "   and Postazioni.SIDArea = Aree.SIDArea"
            SQLQuery &= " inner join Siti"
            SQLQuery &= "   on Postazioni.SIDOrganizzazione = Siti.SIDOrganizzazione"
            SQLQuery &= "   and Postazioni.SIDArea = Siti.SIDArea"
            SQLQuery &= "   and Postazioni.SIDSito = Siti.SIDSito"
            SQLQuery &= " inner join Buildings"
            SQLQuery &= "   on Postazioni.SIDOrganizzazione = Buildings.SIDOrganizzazione"
            SQLQuery &= "   and Postazioni.SIDArea = Buildings.SIDArea"
            SQLQuery &= "   and Postazioni.SIDSito = Buildings.SIDSito"
            SQLQuery &= "   and Postazioni.SIDBuilding = Buildings.SIDBuilding"
            SQLQuery &= " inner join Piani"
            SQLQuery &= "   on Postazioni.SIDOrganizzazione = Piani.SIDOrganizzazione"
            SQLQuery &= "   and Postazioni.SIDArea = Piani.SIDArea"
            SQLQuery &= "   and Postazioni.SIDSito = Piani.SIDSito"
            SQLQuery &= "   and Postazioni.SIDBuilding = Piani.SIDBuilding"
            SQLQuery &= "   and Postazioni.SIDPiano = Piani.SIDPiano"
            SQLQuery &= " inner join Rooms"
            SQLQuery &= "   on Postazioni.SIDOrganizzazione = Rooms.SIDOrganizzazione"
            SQLQuery &= "   and Postazioni.SIDArea = Rooms.SIDArea"
            SQLQuery &= "   and Postazioni.SIDSito = Rooms.SIDSito"
            SQLQuery &= "   and Postazioni.SIDBuilding = Rooms.SIDBuilding"
            SQLQuery &= "   and Postazioni.SIDPiano = Rooms.SIDPiano"
            SQLQuery &= "   and Postazioni.SIDRoom = Rooms.SIDRoom"

            SQLQuery &= " where Hardware.SIDOrganizzazione = @SIDOrganizzazione"
            SQLQuery &= "   and (Hardware.DescrizioneHardware like '%' + @ChiaveDiRicerca + '%'"
            SQLQuery &= "   or Hardware.NomeNetBIOS like '%' + @ChiaveDiRicerca + '%'"
            SQLQuery &= "   or Hardware.SerialNumber like '%' + @ChiaveDiRicerca + '%'"
            ' The four LIKE tests are grouped in parentheses, so the organization filter applies
            ' to all of them and the OR applies only among the four.
            SQLQuery &= "   or Hardware.Matricola like '%' + @ChiaveDiRicerca + '%')"

            ' Sorted by description and then by NetBIOS name, so items sharing a description
            ' appear in name order.
            SQLQuery &= " order by Hardware.DescrizioneHardware, Hardware.NomeNetBiOS"

            '
            ' Instanzia il comando e ne imposta i parametri
            MyComando = New SqlCommand(SQLQuery, MyConnessione)
            MyComando.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione_internal)
            ' Trimmed for the same reason as the key in the other loaders.
            MyComando.Parameters.AddWithValue("@ChiaveDiRicerca", Me.TextBoxChiaveDiRicerca.Text.Trim)

            '
            ' Esegue il comando
            Try
                MyReader = MyComando.ExecuteReader()
            Catch e As Exception
                AvvenutaException = True
                MessaggioException = e.Message
            End Try

            '
            ' Se l'accesso ai dati ha dato errore, allora considera inutile il proseguimento della procedura
            If AvvenutaException = False Then
                '
                ' Scorre il reader
                With MyReader

                    ' Legge le righe
                    If .HasRows = True Then

                        ' Carica tutte le righe nella lista
                        conta = 0
                        While .Read()

                            ' Incrementa il contatore
                            conta = conta + 1

                            ' Inizializza il numero della colonna corrente
                            NumeroColonna = 0

                            ' Memorizza le informazioni relative all'area corrente
                            SIDAreaCorrente = .GetGuid(NumeroColonna)
                            NumeroColonna = NumeroColonna + 1
                            DescrizioneAreaCorrente = .GetString(NumeroColonna).Trim
                            NumeroColonna = NumeroColonna + 1

                            ' Memorizza le informazioni relative al sito corrente
                            SIDSitoCorrente = .GetGuid(NumeroColonna)
                            NumeroColonna = NumeroColonna + 1
                            DescrizioneSitoCorrente = .GetString(NumeroColonna).Trim
                            NumeroColonna = NumeroColonna + 1

                            ' Memorizza le informazioni relative al building corrente
                            SIDBuildingCorrente = .GetGuid(NumeroColonna)
                            NumeroColonna = NumeroColonna + 1
                            DescrizioneBuildingCorrente = .GetString(NumeroColonna).Trim
                            NumeroColonna = NumeroColonna + 1

                            ' Memorizza le informazioni relative al piano corrente
                            SIDPianoCorrente = .GetGuid(NumeroColonna)
                            NumeroColonna = NumeroColonna + 1
                            DescrizionePianoCorrente = .GetString(NumeroColonna).Trim
                            NumeroColonna = NumeroColonna + 1

                            ' Memorizza le informazioni relative al room corrente
                            SIDRoomCorrente = .GetGuid(NumeroColonna)
                            NumeroColonna = NumeroColonna + 1
                            DescrizioneRoomCorrente = .GetString(NumeroColonna).Trim
                            NumeroColonna = NumeroColonna + 1

                            ' Memorizza le informazioni relative alla postazione corrente
                            SIDPostazioneCorrente = .GetGuid(NumeroColonna)
                            NumeroColonna = NumeroColonna + 1
                            DescrizionePostazioneCorrente = .GetString(NumeroColonna).Trim
                            NumeroColonna = NumeroColonna + 1

                            ' Memorizza le informazioni relative all'hardware corrente
                            SIDHardwareCorrente = .GetGuid(NumeroColonna)
                            NumeroColonna = NumeroColonna + 1
                            ' Index 13, the last column. The call that follows fills
                            ' MyIcone.StringaHardwareCorrente for this SIDHardware. The property
                            ' must be read after that call and before the next row, because the
                            ' same Icone instance serves every row.
                            SIDTipoHardwareCorrente = .GetGuid(NumeroColonna)

                            ' Calcola la descrizione dell'hardware
                            MyIcone.GeneraStringaEstesaDescrizioneOggettoHardware(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.SIDOrganizzazione_internal, SIDHardwareCorrente)

                            '
                            ' Memorizza la descrizione dell'hardware corrente
                            DescrizioneCompletaHardwareCorrente = MyIcone.StringaHardwareCorrente

                            'carico i dati nel controllo image listbox
                            Dim ICImageControlItem As New ImageControlItem

                            '
                            '' IMPOSTAZIONE DELLA ICONA DA ASSOCIARE AL NODO CORRENTE 
                            ' Ritorna l'immagine dalla lista usando l'indice della icona specifica
                            ICImageControlItem.Image = MyIcone.ImageListDinamica.Images(MyIcone.CodiceIconaDinamicaPerSIDTipoHardware(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.SIDOrganizzazione_internal, SIDTipoHardwareCorrente))

                            '
                            ' Imposta l'oggetto nodo da associare al nodo della treeview
                            ICImageControlItem.Tag = New OggettoNodo( _
                                                         Me.SIDOrganizzazione_internal, _
                                                         ModuloFunzioni.GUID_NULLO, ModuloFunzioni.GUID_NULLO, ModuloFunzioni.GUID_NULLO, ModuloFunzioni.GUID_NULLO, _
                                                         SIDAreaCorrente, _
                                                         SIDSitoCorrente, _
                                                         SIDBuildingCorrente, _
                                                         SIDPianoCorrente, _
                                                         SIDRoomCorrente, _
                                                         SIDPostazioneCorrente, _
                                                         SIDHardwareCorrente, _
                                                         TipoNodoAlberoStruttura.HARDWARE)

                            ' Imposta la stringa associata al nodo da mostrare nella lista
                            Select Case SIDPostazioneCorrente
                                '
                                ' Postazione Carico
                                Case ModuloFunzioni.GUID_POSTAZIONE_CARICO
                                    ' Select Case compares the Guid by value. An item in the load
                                    ' workstation shows the Carico resource text in parentheses
                                    ' instead of its location path.
                                    ICImageControlItem.Text = DescrizioneCompletaHardwareCorrente & " (" & My.Resources.Carico & ")"

                                    '
                                    ' Postazione Scarico
                                Case ModuloFunzioni.GUID_POSTAZIONE_SCARICO_250
                                    ' Same rule for the unload workstation, using the Scarico
                                    ' resource text.
                                    ICImageControlItem.Text = DescrizioneCompletaHardwareCorrente & " (" & My.Resources.Scarico & ")"

                                    '
                                    ' Nodo relativo ad una postazione puntuale
                                Case Else
                                    ' Any other workstation shows the full path from area to
                                    ' workstation, e.g. "PC-01 (North\Main\B1\1\Lab 2\Desk 3)".
                                    ICImageControlItem.Text = DescrizioneCompletaHardwareCorrente & " (" & _
                                                              DescrizioneAreaCorrente & "\" & _
                                                              DescrizioneSitoCorrente & "\" & _
                                                              DescrizioneBuildingCorrente & "\" & _
                                                              DescrizionePianoCorrente & "\" & _
                                                              DescrizioneRoomCorrente & "\" & _
                                                              DescrizionePostazioneCorrente & ")"
                            End Select

                            '
                            ' Calcola la lunghezza in pixel della stringa che va a scrivere
                            Dim TestoDimensioniModificato As System.Drawing.Size
                            ' Measured after the Select Case, so the short Carico and Scarico
                            ' labels count with their real width.
                            TestoDimensioniModificato = System.Windows.Forms.TextRenderer.MeasureText(ICImageControlItem.Text, Me.ListaDati.Font)

                            ' Se la lunghezza supera quella storica allora memorizzala
                            If TestoDimensioniModificato.Width > Me.LunghezzaPixelStringaPiùLunga_internal Then
                                Me.LunghezzaPixelStringaPiùLunga_internal = TestoDimensioniModificato.Width
                            End If

                            ' Aggiungi l'elemento alla lista
                            Me.ListaDati.AddItem(ICImageControlItem)

                        End While

                    End If

                    '
                    ' Chiude il reader
                    .Close()

                End With

            Else

                ''
                '' Gestione centralizzata degli errori
                MsgBox(MessaggioException, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End If

            '
            ' Chiude la connessione
            MyConnessione.Close()

        End If

        '
        ' Restituisce il numero di righe caricate nella tabella
        Return conta

    End Function
    ''' <summary>
    ''' Loads up to 20 enterprise services whose description contains the key, each shown with its
    ''' services group. Used only for CERCA_SERVIZIO_ENTERPRISE. Each item is a GRUPPO_DI_SERVIZI
    ''' node that also carries the service SID.
    ''' </summary>
    Public Function CaricaTabellaServiziEnterprise() As Integer
        '
        ' Dichiara le variabili di connessione
        Dim MyConnessione As SqlConnection
        Dim MyComando As SqlCommand
        Dim MyReader As SqlDataReader = Nothing
        Dim SQLQuery As String = ""

        ' Definisce le variabili relative alla gestione dell'errore
        Dim AvvenutaException As Boolean
        Dim MessaggioException As String = ""

        ' Istanzia le stored procedure e le icone
        Dim MySP As New SP(CShort(Me.ConnectionTimeOut_internal))
        Dim MyIcone As New Icone

        ' Definisce le variabili relative ai dati letti
        Dim SIDGruppoDiServiziCorrente As Guid
        Dim DescrizioneGruppoDiServiziCorrente As String = ""
        Dim SIDServizioEnterpriseCorrente As Guid
        Dim DescrizioneServizioEnterpriseCorrente As String = ""

        ' Contatori delle righe e delle colonne lette
        Dim conta As Integer
        Dim NumeroColonna As Integer

        '
        ' Crea la connessione
        MyConnessione = New SqlConnection(MySP.StringaConnessione(Me.NomeServer_internal, Me.NomeDataBase_internal))

        '
        ' Apre la connessione
        Try
            MyConnessione.Open()
        Catch e As Exception
            AvvenutaException = True
            MessaggioException = e.Message
        End Try

        '
        ' Se l'accesso alla connessione ha dato errore, allora considera inutile il proseguimento della procedura
        If AvvenutaException = False Then
            '
            ' Compone la stringa SQL
            SQLQuery = "Select top 20 SEGruppiDiServiziServiziEnterprise.SIDGruppoDiServizi, SEGruppiDiServizi.DescrizioneGruppoDiServizi,"
            SQLQuery &= "  SEGruppiDiServiziServiziEnterprise.SIDServizioEnterprise, SEGruppiDiServiziServiziEnterprise.DescrizioneServizioEnterprise"

            ' The service description is searched and read from the link table
            ' SEGruppiDiServiziServiziEnterprise. SEGruppiDiServizi is joined only for the group
            ' description, and each row of the link table becomes one list item.
            SQLQuery &= " from SEGruppiDiServiziServiziEnterprise"
            SQLQuery &= " inner join SEGruppiDiServizi"
            SQLQuery &= "   on SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = SEGruppiDiServizi.SIDOrganizzazione"
            SQLQuery &= "   and SEGruppiDiServiziServiziEnterprise.SIDGruppoDiServizi = SEGruppiDiServizi.SIDGruppoDiServizi"

            ' The group must belong to the same organization as the link row, because the join
            ' also matches SIDOrganizzazione.
            SQLQuery &= " where SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = @SIDOrganizzazione"
            SQLQuery &= "   and SEGruppiDiServiziServiziEnterprise.DescrizioneServizioEnterprise like '%' + @ChiaveDiRicerca + '%'"

            SQLQuery &= " order by SEGruppiDiServiziServiziEnterprise.DescrizioneServizioEnterprise"

            '
            ' Instanzia il comando e ne imposta i parametri
            MyComando = New SqlCommand(SQLQuery, MyConnessione)
            MyComando.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione_internal)
            MyComando.Parameters.AddWithValue("@ChiaveDiRicerca", Me.TextBoxChiaveDiRicerca.Text.Trim)

            '
            ' Esegue il comando
            Try
                MyReader = MyComando.ExecuteReader()
            Catch e As Exception
                AvvenutaException = True
                MessaggioException = e.Message
            End Try

            '
            ' Se l'accesso ai dati ha dato errore, allora considera inutile il proseguimento della procedura
            If AvvenutaException = False Then
                '
                ' Scorre il reader
                With MyReader

                    ' Legge le righe
                    If .HasRows = True Then

                        ' Carica tutte le righe nella lista
                        conta = 0
                        While .Read()

                            ' Incrementa il contatore
                            conta = conta + 1

                            ' Inizializza il numero della colonna corrente
                            NumeroColonna = 0

                            ' Memorizza le informazioni relative al gruppo di servizi corrente
                            SIDGruppoDiServiziCorrente = .GetGuid(NumeroColonna)
                            NumeroColonna = NumeroColonna + 1
                            DescrizioneGruppoDiServiziCorrente = .GetString(NumeroColonna).Trim
                            NumeroColonna = NumeroColonna + 1

                            ' Memorizza le informazioni relative al servizio enterprise corrente
                            SIDServizioEnterpriseCorrente = .GetGuid(NumeroColonna)
                            NumeroColonna = NumeroColonna + 1
                            ' Shown as "group\service". The group SID and the service SID fill the
                            ' second and third OggettoNodo positions.
                            DescrizioneServizioEnterpriseCorrente = .GetString(NumeroColonna).Trim


                            'carico i dati nel controllo image listbox
                            Dim ICImageControlItem As New ImageControlItem
                            '
                            '' IMPOSTAZIONE DELLA ICONA DA ASSOCIARE AL NODO CORRENTE  
                            ' Ritorna l'immagine dalla lista usando l'indice della icona specifica
                            ICImageControlItem.Image = MyIcone.ImageListDinamica.Images(MyIcone.CodiceIconaDinamicaPerSIDServizioEnterprise(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.SIDOrganizzazione_internal, SIDServizioEnterpriseCorrente))

                            '
                            ' Imposta l'oggetto nodo da associare al nodo della treeview
                            ICImageControlItem.Tag = New OggettoNodo( _
                                                         Me.SIDOrganizzazione_internal, _
                                                         SIDGruppoDiServiziCorrente, _
                                                         SIDServizioEnterpriseCorrente, _
                                                         ModuloFunzioni.GUID_NULLO, ModuloFunzioni.GUID_NULLO, ModuloFunzioni.GUID_NULLO, _
                                                         ModuloFunzioni.GUID_NULLO, _
                                                         ModuloFunzioni.GUID_NULLO, _
                                                         ModuloFunzioni.GUID_NULLO, _
                                                         ModuloFunzioni.GUID_NULLO, _
                                                         ModuloFunzioni.GUID_NULLO, _
                                                         ModuloFunzioni.GUID_NULLO, _
                                                         TipoNodoAlberoStruttura.GRUPPO_DI_SERVIZI)

                            ' Imposta la stringa associata al nodo da mostrare nella lista
                            ICImageControlItem.Text = DescrizioneGruppoDiServiziCorrente & "\" & DescrizioneServizioEnterpriseCorrente

                            ' 
                            ' Calcola la lunghezza in pixel della stringa che va a scrivere
                            Dim TestoDimensioniModificato As System.Drawing.Size
                            TestoDimensioniModificato = System.Windows.Forms.TextRenderer.MeasureText(ICImageControlItem.Text, Me.ListaDati.Font)

                            ' Se la lunghezza supera quella storica allora memorizzala
                            If TestoDimensioniModificato.Width > Me.LunghezzaPixelStringaPiùLunga_internal Then
                                Me.LunghezzaPixelStringaPiùLunga_internal = TestoDimensioniModificato.Width
                            End If

                            ' Aggiungi l'elemento alla lista
                            Me.ListaDati.AddItem(ICImageControlItem)

                        End While

                    End If

                    '
                    ' Chiude il reader
                    .Close()

                End With

            Else

                ''
                '' Gestione centralizzata degli errori
                MsgBox(MessaggioException, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End If

            '
            ' Chiude la connessione
            MyConnessione.Close()

        End If

        '
        ' Restituisce il numero di righe caricate nella tabella
        Return conta

    End Function

    ''' <summary>
    ''' Loads up to 20 suppliers whose description contains the key. There are no joins, and the
    ''' description alone is shown.
    ''' </summary>
    Public Function CaricaTabellaFornitori() As Integer
        '
        ' Dichiara le variabili di connessione
        Dim MyConnessione As SqlConnection
        Dim MyComando As SqlCommand
        Dim MyReader As SqlDataReader = Nothing
        Dim SQLQuery As String = ""

        ' Definisce le variabili relative alla gestione dell'errore
        Dim AvvenutaException As Boolean
        Dim MessaggioException As String = ""

        ' Istanzia le stored procedure e le icone
        Dim MySP As New SP(CShort(Me.ConnectionTimeOut_internal))
        Dim MyIcone As New Icone

        ' Definisce le variabili relative ai dati letti
        Dim SIDFornitoreCorrente As Guid
        Dim DescrizioneFornitoreCorrente As String = ""

        ' Contatori delle righe e delle colonne lette
        Dim conta As Integer
        Dim NumeroColonna As Integer

        '
        ' Crea la connessione
        MyConnessione = New SqlConnection(MySP.StringaConnessione(Me.NomeServer_internal, Me.NomeDataBase_internal))

        '
        ' Apre la connessione
        Try
            MyConnessione.Open()
        Catch e As Exception
            AvvenutaException = True
            MessaggioException = e.Message
        End Try

        '
        ' Se l'accesso alla connessione ha dato errore, allora considera inutile il proseguimento della procedura
        If AvvenutaException = False Then
            '
            ' Compone la stringa SQL
            SQLQuery = "Select top 20 Fornitori.SIDFornitore, Fornitori.DescrizioneFornitore"

            SQLQuery &= " from Fornitori"

            SQLQuery &= " where Fornitori.SIDOrganizzazione = @SIDOrganizzazione"
            SQLQuery &= "   and Fornitori.DescrizioneFornitore like '%' + @ChiaveDiRicerca + '%'"

            SQLQuery &= " order by Fornitori.DescrizioneFornitore"

            '
            ' Instanzia il comando e ne imposta i parametri
            MyComando = New SqlCommand(SQLQuery, MyConnessione)
            MyComando.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione_internal)
            MyComando.Parameters.AddWithValue("@ChiaveDiRicerca", Me.TextBoxChiaveDiRicerca.Text.Trim)

            '
            ' Esegue il comando
            Try
                MyReader = MyComando.ExecuteReader()
            Catch e As Exception
                AvvenutaException = True
                MessaggioException = e.Message
            End Try

            '
            ' Se l'accesso ai dati ha dato errore, allora considera inutile il proseguimento della procedura
            If AvvenutaException = False Then
                '
                ' Scorre il reader
                With MyReader

                    ' Legge le righe
                    If .HasRows = True Then

                        ' Carica tutte le righe nella lista
                        conta = 0
                        While .Read()

                            ' Incrementa il contatore
                            conta = conta + 1

                            ' Inizializza il numero della colonna corrente
                            NumeroColonna = 0

                            ' Memorizza le informazioni relative al fornitore corrente
                            SIDFornitoreCorrente = .GetGuid(NumeroColonna)
                            NumeroColonna = NumeroColonna + 1
                            ' The supplier SID goes in the fourth OggettoNodo position, after the
                            ' organization and the two service positions.
                            DescrizioneFornitoreCorrente = .GetString(NumeroColonna).Trim

                            'carico i dati nel controllo image listbox
                            Dim ICImageControlItem As New ImageControlItem

                            '
                            '' IMPOSTAZIONE DELLA ICONA DA ASSOCIARE AL NODO CORRENTE                        
                            '
                            ' Ritorna l'immagine dalla lista usando l'indice della icona specifica
                            ICImageControlItem.Image = MyIcone.ImageListDinamica.Images(MyIcone.IMMAGINE_FORNITORE)

                            '
                            ' Imposta l'oggetto nodo da associare al nodo della treeview
                            ICImageControlItem.Tag = New OggettoNodo( _
                                                         Me.SIDOrganizzazione_internal, _
                                                         ModuloFunzioni.GUID_NULLO, ModuloFunzioni.GUID_NULLO, _
                                                         SIDFornitoreCorrente, _
                                                         ModuloFunzioni.GUID_NULLO, _
                                                         ModuloFunzioni.GUID_NULLO, _
                                                         ModuloFunzioni.GUID_NULLO, _
                                                         ModuloFunzioni.GUID_NULLO, _
                                                         ModuloFunzioni.GUID_NULLO, _
                                                         ModuloFunzioni.GUID_NULLO, _
                                                         ModuloFunzioni.GUID_NULLO, _
                                                         ModuloFunzioni.GUID_NULLO, _
                                                         TipoNodoAlberoStruttura.FORNITORE)

                            ' Imposta la stringa associata al nodo da mostrare nella lista
                            ICImageControlItem.Text = DescrizioneFornitoreCorrente

                            ' 
                            ' Calcola la lunghezza in pixel della stringa che va a scrivere
                            Dim TestoDimensioniModificato As System.Drawing.Size
                            TestoDimensioniModificato = System.Windows.Forms.TextRenderer.MeasureText(ICImageControlItem.Text, Me.ListaDati.Font)

                            ' Se la lunghezza supera quella storica allora memorizzala
                            If TestoDimensioniModificato.Width > Me.LunghezzaPixelStringaPiùLunga_internal Then
                                Me.LunghezzaPixelStringaPiùLunga_internal = TestoDimensioniModificato.Width
                            End If

                            ' Aggiungi l'elemento alla lista
                            Me.ListaDati.AddItem(ICImageControlItem)

                        End While

                    End If

                    '
                    ' Chiude il reader
                    .Close()

                End With

            Else

                ''
                '' Gestione centralizzata degli errori
                MsgBox(MessaggioException, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End If

            '
            ' Chiude la connessione
            MyConnessione.Close()

        End If

        '
        ' Restituisce il numero di righe caricate nella tabella
        Return conta

    End Function

    ''' <summary>
    ''' Loads up to 20 contracts whose description contains the key. Only contract descriptions are
    ''' searched, not supplier names. The supplier name is shown first and is the first sort key, so
    ''' contracts of one supplier stay together.
    ''' </summary>
    Public Function CaricaTabellaContratti() As Integer
        '
        ' Dichiara le variabili di connessione
        Dim MyConnessione As SqlConnection
        Dim MyComando As SqlCommand
        Dim MyReader As SqlDataReader = Nothing
        Dim SQLQuery As String = ""

        ' Definisce le variabili relative alla gestione dell'errore
        Dim AvvenutaException As Boolean
        Dim MessaggioException As String = ""

        ' Istanzia le stored procedure e le icone
        Dim MySP As New SP(CShort(Me.ConnectionTimeOut_internal))
        Dim MyIcone As New Icone

        ' Definisce le variabili relative ai dati letti
        Dim SIDFornitoreCorrente As Guid
        Dim DescrizioneFornitoreCorrente As String = ""
        Dim SIDContrattoCorrente As Guid
        Dim DescrizioneContrattoCorrente As String = ""

        ' Contatori delle righe e delle colonne lette
        Dim conta As Integer
        Dim NumeroColonna As Integer

        '
        ' Crea la connessione
        MyConnessione = New SqlConnection(MySP.StringaConnessione(Me.NomeServer_internal, Me.NomeDataBase_internal))

        '
        ' Apre la connessione
        Try
            MyConnessione.Open()
        Catch e As Exception
            AvvenutaException = True
            MessaggioException = e.Message
        End Try

        '
        ' Se l'accesso alla connessione ha dato errore, allora considera inutile il proseguimento della procedura
        If AvvenutaException = False Then
            '
            ' Compone la stringa SQL
            SQLQuery = "Select top 20 Fornitori.SIDFornitore, Fornitori.DescrizioneFornitore, Contratti.SIDContratto, Contratti.DescrizioneContratto"

            SQLQuery &= " from Contratti"
            ' The inner join lists a contract only when its supplier exists in the same
            ' organization.
            SQLQuery &= " inner join Fornitori"
            SQLQuery &= "   on Contratti.SIDOrganizzazione = Fornitori.SIDOrganizzazione"
            SQLQuery &= "   and Contratti.SIDFornitore = Fornitori.SIDFornitore"

            SQLQuery &= " where Contratti.SIDOrganizzazione = @SIDOrganizzazione"
            SQLQuery &= "   and Contratti.DescrizioneContratto like '%' + @ChiaveDiRicerca + '%'"

            SQLQuery &= " order by Fornitori.DescrizioneFornitore, Contratti.DescrizioneContratto"

            '
            ' Instanzia il comando e ne imposta i parametri
            MyComando = New SqlCommand(SQLQuery, MyConnessione)
            MyComando.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione_internal)
            MyComando.Parameters.AddWithValue("@ChiaveDiRicerca", Me.TextBoxChiaveDiRicerca.Text.Trim)

            '
            ' Esegue il comando
            Try
                MyReader = MyComando.ExecuteReader()
            Catch e As Exception
                AvvenutaException = True
                MessaggioException = e.Message
            End Try

            '
            ' Se l'accesso ai dati ha dato errore, allora considera inutile il proseguimento della procedura
            If AvvenutaException = False Then
                '
                ' Scorre il reader
                With MyReader

                    ' Legge le righe
                    If .HasRows = True Then

                        ' Carica tutte le righe nella lista
                        conta = 0
                        While .Read()

                            ' Incrementa il contatore
                            conta = conta + 1

                            ' Inizializza il numero della colonna corrente
                            NumeroColonna = 0

                            ' Memorizza le informazioni relative al fornitore corrente
                            SIDFornitoreCorrente = .GetGuid(NumeroColonna)
                            NumeroColonna = NumeroColonna + 1
                            DescrizioneFornitoreCorrente = .GetString(NumeroColonna).Trim
                            NumeroColonna = NumeroColonna + 1

                            ' Memorizza le informazioni relative al contratto corrente
                            SIDContrattoCorrente = .GetGuid(NumeroColonna)
                            NumeroColonna = NumeroColonna + 1
                            ' Shown as "supplier/contract" with a forward slash, e.g. "Supplier
                            ' A/Support", while location paths use backslashes. The supplier and
                            ' contract SIDs fill the fourth and fifth OggettoNodo positions.
                            DescrizioneContrattoCorrente = .GetString(NumeroColonna).Trim

                            'carico i dati nel controllo image listbox
                            Dim ICImageControlItem As New ImageControlItem

                            '
                            '' IMPOSTAZIONE DELLA ICONA DA ASSOCIARE AL NODO CORRENTE                        
                            '
                            ' Ritorna l'immagine dalla lista usando l'indice della icona specifica
                            ICImageControlItem.Image = MyIcone.ImageListDinamica.Images(MyIcone.IMMAGINE_CONTRATTO)


                            '
                            ' Imposta l'oggetto nodo da associare al nodo della treeview
                            ICImageControlItem.Tag = New OggettoNodo( _
                                                         Me.SIDOrganizzazione_internal, _
                                                         ModuloFunzioni.GUID_NULLO, ModuloFunzioni.GUID_NULLO, _
                                                         SIDFornitoreCorrente, _
                                                         SIDContrattoCorrente, _
                                                         ModuloFunzioni.GUID_NULLO, _
                                                         ModuloFunzioni.GUID_NULLO, _
                                                         ModuloFunzioni.GUID_NULLO, _
                                                         ModuloFunzioni.GUID_NULLO, _
                                                         ModuloFunzioni.GUID_NULLO, _
                                                         ModuloFunzioni.GUID_NULLO, _
                                                         ModuloFunzioni.GUID_NULLO, _
                                                         TipoNodoAlberoStruttura.CONTRATTO)

                            ' Imposta la stringa associata al nodo da mostrare nella lista
                            ICImageControlItem.Text = DescrizioneFornitoreCorrente & "/" & DescrizioneContrattoCorrente

                            ' 
                            ' Calcola la lunghezza in pixel della stringa che va a scrivere
                            Dim TestoDimensioniModificato As System.Drawing.Size
                            TestoDimensioniModificato = System.Windows.Forms.TextRenderer.MeasureText(ICImageControlItem.Text, Me.ListaDati.Font)

                            ' Se la lunghezza supera quella storica allora memorizzala
                            If TestoDimensioniModificato.Width > Me.LunghezzaPixelStringaPiùLunga_internal Then
                                Me.LunghezzaPixelStringaPiùLunga_internal = TestoDimensioniModificato.Width
                            End If

                            ' Aggiungi l'elemento alla lista
                            Me.ListaDati.AddItem(ICImageControlItem)

                        End While

                    End If

                    '
                    ' Chiude il reader
                    .Close()

                End With

            Else

                ''
                '' Gestione centralizzata degli errori
                MsgBox(MessaggioException, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End If

            '
            ' Chiude la connessione
            MyConnessione.Close()

        End If

        '
        ' Restituisce il numero di righe caricate nella tabella
        Return conta

    End Function

End Class
