''' <summary>
''' Grid element for workstation print templates that lists the hardware objects of one workstation,
''' one object per row, each with an icon and a description. InizializzaOggetto runs once: it copies
''' the fixed characteristics below into the shared base state and calls DisegnaTabella, which
''' builds a placeholder grid. CompatibilitàConModulo is derived from the module type and the
''' database version, and it decides each later path. When it is fully compatible,
''' NumeroPagineRichieste counts the workstation's hardware to find how many pages the rows need,
''' and GeneraValoreAutomatico fills the grid for the page number carried by the passed object;
''' otherwise every drawn row is marked as not compatible. Each database read opens its own SQL
''' Server connection from the server and database names in the passed object.
''' </summary>
Public Class OggettoTabellaPostazioneManagerListaOggetti
    'CARATTERISTICHE DELL'OGGETTO
    Private NOME_ELEMENTO As String = "[" & PREFISSO_WSM & ": " & My.Resources.Lista_oggetti.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TABELLA
    Private TIPO_ELEMENTO As LanleRix.StoredProcedures.TipoElementoModuloStampa = StoredProcedures.TipoElementoModuloStampa.MWSM_LISTA_OGGETTI
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_POSTAZIONE
    ''' <summary>
    ''' Vertical resizing is off by default with its lock flag set, because DisegnaTabella sets the
    ''' height from the row count itself; horizontal resizing is on with its lock flag clear.
    ''' </summary>
    Private RESIZABLE_NS_DEFAULT As Boolean = False
    Private RESIZABLE_NS_LOCK As Boolean = True
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

    'COSTRUTTORE
    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

    End Sub

    'FUNZIONI PER LA GESTIONE DELL'OGGETTO
    '=====================================================================
    Public Overrides Sub InizializzaOggetto(VersioneDatabase As Version, ModuloCorrente As TipoModulo, FontFormatString As String)
        ' The guard lets initialization run only on the first call; a second call keeps the first
        ' version, module type and font string.
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True
            Me.VersioneDatabase_internal = VersioneDatabase
            Me.FontStringaFormato_internal = FontFormatString
            Me.TipoModuloCorrente_internal = ModuloCorrente
            Me.NomeElemento_internal = NOME_ELEMENTO
            Me.TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
            Me.TipoElemento_internal = TIPO_ELEMENTO
            Me.ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
            Me.ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
            Me.FontHasFormat_internal = HAS_FORMAT
            Me.SwResizableNS_internal = RESIZABLE_NS_DEFAULT
            Me.SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
            Me.SwResizableNSLock_internal = RESIZABLE_NS_LOCK
            Me.SwResizableWE_internal = RESIZABLE_WE_DEFAULT
            Me.SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
            Me.SwResizableWELock_internal = RESIZABLE_WE_LOCK
            ' Page size used by NumeroPagineRichieste and GeneraValoreAutomatico350 to split the
            ' hardware list; it starts at one row.
            Me.RigheElemento = 1
            ' Drawn last because DisegnaTabella reads the name, module type and version stored
            ' above, through ValorizzaCella and CompatibilitàConModulo.
            DisegnaTabella()
        End If
    End Sub
    '=====================================================================
    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim RitornoFunzione As TipoCompatibilitàElementoConModuloDiStampa

            ' Starts as not compatible; only the four module types tested below can change it.
            RitornoFunzione = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            ' These four module types are compatible, but a database below 3.5.0 yields
            ' compatible-but-not-yet-supported: 3.4.9 gives that value, while 3.5.0 or later gives
            ' fully compatible.
            If Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or _
                Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Or _
                Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_POSTAZIONE Or _
                Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Then
                'modulo con elemento compatibile
                If Me.VersioneDatabase_internal < New System.Version(3, 5, 0) Then
                    'database obsoleto
                    RitornoFunzione = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    'database aggiornato
                    RitornoFunzione = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If
            End If

            Return RitornoFunzione
        End Get
    End Property
    '=====================================================================
    Friend Sub DisegnaTabella()
        Dim TotaleColonne As Integer
        Dim Colonna As Integer
        Dim TotaleRighe As Integer
        Dim Riga As Integer
        Dim CellaImmagine As ImageControls.DataGridViewImageAndTextColumnModuloStampa

        ' Rows and columns are both cleared, so each call rebuilds the grid from nothing and
        ' repeated calls do not stack extra columns or rows.
        GrigliaDati.Rows.Clear()
        GrigliaDati.Columns.Clear()

        ' ColonneElemento is fixed at 1 in this class, so exactly one image-and-text column is
        ' added.
        TotaleColonne = Me.ColonneElemento
        For Colonna = 1 To TotaleColonne
            CellaImmagine = New ImageControls.DataGridViewImageAndTextColumnModuloStampa
            Me.GrigliaDati.Columns.Add(CellaImmagine)
        Next

        ' The number of drawn rows comes from RigheElementoInterno_internal, not from
        ' RigheElemento.
        TotaleRighe = Me.RigheElementoInterno_internal
        For Riga = 1 To TotaleRighe
            Me.GrigliaDati.Rows.Add()
        Next

        ' Only the first cell gets the placeholder text and the unknown-object icon; the check
        ' matters because row 0 does not exist when no rows are drawn.
        If Me.RigheElementoInterno_internal > 0 Then
            Me.CellaImmagineTabella = Me.GrigliaDati.Rows.Item(0).Cells(0)
            Me.CellaImmagineTabella.Testo = Me.ValorizzaCella(Me.NomeElemento_internal, Me.CompatibilitàConModulo)
            Me.CellaImmagineTabella.Immagine = Icone_global.ImageListDinamica.Images(Icone_global.IMMAGINE_ICONA_IGNOTO)
        End If

        'allineo la griglia alla finestra
        Me.GrigliaDati.Left = 0
        Me.GrigliaDati.Top = 0
        Me.Width = Me.GrigliaDati.Width
        ' The control fits the grid exactly: height is the row template height times the row
        ' count, plus 2 with a border, e.g. 22 x 3 + 2 = 68.
        If Me.SwBorder_internal = True Then
            Me.Height = Me.GrigliaDati.RowTemplate.Height * Me.GrigliaDati.Rows.Count + 2
        Else
            Me.Height = Me.GrigliaDati.RowTemplate.Height * Me.GrigliaDati.Rows.Count
        End If

        ' Cleared before ImpostaAmpiezzaColonne, which does nothing while this flag is True.
        Me.SwControlloDaInizializzare_internal = False

        ' Column 0 then takes the control's full width.
        Me.ImpostaAmpiezzaColonne()
    End Sub
    '=====================================================================
    Overrides Function NumeroPagineRichieste(ByRef Oggetto As Object) As Integer
        ' Returns how many pages are needed to print all the workstation's hardware at
        ' RigheElemento rows per page, never less than 1. Oggetto must hold an
        ' OggettoElencoOggettiInPostazione; its timeout, server, database, organization and
        ' workstation identifiers drive the query.
        Dim OggettoSelezionato As OggettoElencoOggettiInPostazione
        Dim NumeroTotaleOggettiInPostazione As Int16
        Dim ConnessioneDati_SqlConnection As SqlClient.SqlConnection
        Dim Comando_SqlCommand As SqlClient.SqlCommand
        Dim DatiOggetto_SqlDataReader As SqlClient.SqlDataReader = Nothing
        Dim Stringa As String
        OggettoSelezionato = Oggetto
        Dim SPCorrente As New StoredProcedures.SP(OggettoSelezionato.ConnectionTimeOut)

        ' An element that is not fully compatible needs one page and never touches the database.
        Select Case Me.CompatibilitàConModulo
            Case TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                'connessione
                ConnessioneDati_SqlConnection = New SqlClient.SqlConnection(SPCorrente.StringaConnessione(OggettoSelezionato.NomeServer, OggettoSelezionato.NomeDataBase))
                Dim SwErrore As Boolean
                Try
                    ' A failed open is caught and only sets the error flag, which leads to the
                    ' one-page result instead of an exception.
                    ConnessioneDati_SqlConnection.Open()
                Catch Errore As Exception
                    SwErrore = True
                    Dim MessaggioErrore As String = Errore.Message
                End Try

                If Not SwErrore Then
                    'definisco la stringa per determinare il numero degli oggetti in postazione
                    Stringa = "Select count(*)"
                    Stringa &= " from Hardware"
                    Stringa = Stringa & " where SIDOrganizzazione = @SIDOrganizzazione"
                    Stringa = Stringa & "   and SIDPostazione = @SIDPostazione"

                    Comando_SqlCommand = New SqlClient.SqlCommand(Stringa, ConnessioneDati_SqlConnection)
                    Comando_SqlCommand.Parameters.AddWithValue("@SIDOrganizzazione", OggettoSelezionato.SIDOrganizzazione.ToString)
                    Comando_SqlCommand.Parameters.AddWithValue("@SIDPostazione", OggettoSelezionato.SIDPostazione.ToString)

                    Try
                        DatiOggetto_SqlDataReader = Comando_SqlCommand.ExecuteReader
                    Catch Errore As Exception
                        SwErrore = True
                        Dim MessaggioErrore As String = Errore.Message
                    End Try

                    If Not SwErrore Then
                        With DatiOggetto_SqlDataReader
                            'visualizzo il valore o il titolo
                            If .HasRows Then
                                Do While .Read
                                    NumeroTotaleOggettiInPostazione = .GetInt32(0)
                                    ' A count of zero is raised to 1, so an empty workstation
                                    ' still prints one page.
                                    If NumeroTotaleOggettiInPostazione < 1 Then NumeroTotaleOggettiInPostazione = 1
                                Loop
                                .Close()
                            Else
                                NumeroTotaleOggettiInPostazione = 1
                            End If
                            .Close()
                        End With
                    Else
                        ' A failed query counts as one page, just as a failed connection does
                        ' below.
                        NumeroTotaleOggettiInPostazione = 1
                    End If 'not swerrore

                    ConnessioneDati_SqlConnection.Close()
                Else
                    NumeroTotaleOggettiInPostazione = 1
                End If 'of not swerrore if

                ' Keeps the division below from using a zero page size; the corrected value is
                ' written back to RigheElemento.
                If Me.RigheElemento < 1 Then Me.RigheElemento = 1

                ' Ceiling division: 6 objects at 3 rows give exactly 6 / 3 = 2 pages; 7 objects
                ' give Int(7 / 3) + 1 = 3 pages.
                If Int(NumeroTotaleOggettiInPostazione / Me.RigheElemento) * Me.RigheElemento = NumeroTotaleOggettiInPostazione Then
                    NumeroTotaleOggettiInPostazione = NumeroTotaleOggettiInPostazione / Me.RigheElemento
                Else
                    NumeroTotaleOggettiInPostazione = Int(NumeroTotaleOggettiInPostazione / Me.RigheElemento) + 1
                End If

            Case Else
                NumeroTotaleOggettiInPostazione = 1
        End Select

        Return NumeroTotaleOggettiInPostazione
    End Function
    ''' <summary>
    ''' Fills each drawn row with the not-compatible picture and the short compatibility text, so
    ''' the printout shows the element's compatibility state instead of data.
    ''' </summary>
    Private Function GeneraValoreAutomaticoNonCompatibile() As Boolean
        Dim SwErrore As Boolean

        Me.GrigliaDati.Rows.Clear()
        Dim Riga As Integer
        ' Rows are recreated from RigheElementoInterno_internal, the same count DisegnaTabella
        ' draws.
        For Riga = 0 To Me.RigheElementoInterno_internal - 1
            Me.GrigliaDati.Rows.Add()
            Me.CellaImmagineTabella = Me.GrigliaDati.Rows(Riga).Cells(0)
            Me.CellaImmagineTabella.Immagine = Me.PictureBoxNonCompatibile.Image
            Me.CellaImmagineTabella.Testo = StringaCompatibilitàCompatta(Me.CompatibilitàConModulo)
        Next

        Return SwErrore
    End Function
    ''' <summary>
    ''' Fills the grid for printing: only a fully compatible element queries the database, and any
    ''' other state shows not-compatible rows.
    ''' </summary>
    Overrides Function GeneraValoreAutomatico(ByRef Oggetto As Object) As Boolean
        Dim SwErrore As Boolean

        Select Case Me.CompatibilitàConModulo
            Case TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                ' This version switch has only a Case Else, so every database version takes the
                ' 3.5.0 query.
                Select Case Me.VersioneDatabase_internal
                    Case Else
                        SwErrore = GeneraValoreAutomatico350(Oggetto)
                End Select
            Case Else
                SwErrore = GeneraValoreAutomaticoNonCompatibile()
        End Select

        Return SwErrore
    End Function
    ''' <summary>
    ''' Loads the hardware objects on the page named by Oggetto.NumeroPagina into the grid, one
    ''' object per row.
    ''' </summary>
    Private Function GeneraValoreAutomatico350(ByRef Oggetto As Object) As Boolean
        Dim SwErrore As Boolean
        Dim OggettoSelezionato As OggettoElencoOggettiInPostazione
        Dim ConnessioneDati_SqlConnection As SqlClient.SqlConnection
        Dim Comando_SqlCommand As SqlClient.SqlCommand
        Dim DatiOggetto_SqlDataReader As SqlClient.SqlDataReader = Nothing
        OggettoSelezionato = Oggetto
        Dim SwErrore1 As Boolean
        Dim Stringa As String
        Dim SIDHardware As Guid
        Dim RigaCorrente As Integer
        Dim SPCorrente As New StoredProcedures.SP(OggettoSelezionato.ConnectionTimeOut)

        'connessione
        ConnessioneDati_SqlConnection = New SqlClient.SqlConnection(SPCorrente.StringaConnessione(OggettoSelezionato.NomeServer, OggettoSelezionato.NomeDataBase))
        ' A failed open is recorded, but the rows are still rebuilt below so the access-denied
        ' text has a row to go in.
        Try
            ConnessioneDati_SqlConnection.Open()
        Catch Errore As Exception
            SwErrore1 = True
            Dim MessaggioErrore As String = Errore.Message
        End Try

        ' Rows are rebuilt empty first; rows with no matching hardware on this page stay blank.
        Me.GrigliaDati.Rows.Clear()
        Dim Riga As Integer
        For Riga = 1 To Me.RigheElementoInterno_internal
            Me.GrigliaDati.Rows.Add()
        Next

        If Not SwErrore1 Then
            'definisco la stringa per determinare il numero degli oggetti in postazione
            Stringa = "Select Hardware.SIDHardware"
            Stringa &= " from Hardware"
            Stringa &= " inner join TipiHardware"
            Stringa &= "   on Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione"
            Stringa &= "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware"
            Stringa &= " inner join ProduttoriHardware"
            Stringa &= "   on Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione"
            Stringa &= "   and Hardware.SIDTipoHardware = ProduttoriHardware.SIDTipoHardware"
            Stringa &= "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware"
            Stringa &= " inner join ModelliHardware"
            Stringa &= "   on Hardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione"
            Stringa &= "   and Hardware.SIDTipoHardware = ModelliHardware.SIDTipoHardware"
            Stringa &= "   and Hardware.SIDProduttoreHardware = ModelliHardware.SIDProduttoreHardware"
            Stringa &= "   and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware"
            Stringa = Stringa & " where Hardware.SIDOrganizzazione = @SIDOrganizzazione"
            Stringa = Stringa & "   and Hardware.SIDPostazione = @SIDPostazione"
            Stringa &= " order by TipiHardware.DescrizioneTipoHardware, ProduttoriHardware.DescrizioneProduttore, ModelliHardware.DescrizioneModello"

            Comando_SqlCommand = New SqlClient.SqlCommand(Stringa, ConnessioneDati_SqlConnection)
            Comando_SqlCommand.Parameters.AddWithValue("@SIDOrganizzazione", OggettoSelezionato.SIDOrganizzazione.ToString)
            Comando_SqlCommand.Parameters.AddWithValue("@SIDPostazione", OggettoSelezionato.SIDPostazione.ToString)

            Try
                DatiOggetto_SqlDataReader = Comando_SqlCommand.ExecuteReader
            Catch Errore As Exception
                SwErrore1 = True
                Dim MessaggioErrore As String = Errore.Message
            End Try

            ' RigaCorrente is the zero-based position of the object in the ordered result, counted
            ' across all pages.
            RigaCorrente = 0
            If Not SwErrore1 Then
                With DatiOggetto_SqlDataReader
                    'visualizzo il valore o il titolo
                    If .HasRows Then
                        Do While .Read
                            ' Only objects on the requested page are written: the page starts at
                            ' (NumeroPagina - 1) * RigheElemento and spans as many rows as the
                            ' grid has. With page 2, 3 rows per page and a 3-row grid, objects 3,
                            ' 4 and 5 go to grid rows 0, 1 and 2; the others are skipped but still
                            ' counted.
                            If RigaCorrente >= (OggettoSelezionato.NumeroPagina - 1) * Me.RigheElemento AndAlso RigaCorrente - (OggettoSelezionato.NumeroPagina - 1) * Me.RigheElemento < Me.GrigliaDati.Rows.Count Then
                                SIDHardware = .GetGuid(0)
                                Me.CellaImmagineTabella = Me.GrigliaDati.Rows.Item(RigaCorrente - (OggettoSelezionato.NumeroPagina - 1) * Me.RigheElemento).Cells(0)
                                ' The icon is looked up by a code derived from the connection
                                ' data, the organization and the hardware identifier.
                                Me.CellaImmagineTabella.Immagine = Icone_global.ImageListDinamica.Images(Icone_global.CodiceIconaDinamicaPerSIDHardware(OggettoSelezionato.NomeServer, OggettoSelezionato.NomeDataBase, OggettoSelezionato.SIDOrganizzazione, SIDHardware))
                                Me.CellaImmagineTabella.Testo = SIDHardware.ToString
                                ' The text becomes the extended hardware description when one can
                                ' be generated; otherwise it stays the identifier.
                                If Icone_global.GeneraStringaEstesaDescrizioneOggettoHardwarePerModuloStampaPostazione(OggettoSelezionato.NomeServer, OggettoSelezionato.NomeDataBase, OggettoSelezionato.SIDOrganizzazione, SIDHardware) Then
                                    Me.CellaImmagineTabella.Testo = Icone_global.StringaHardwareCorrente
                                Else
                                    Me.CellaImmagineTabella.Testo = SIDHardware.ToString
                                End If

                            End If
                            RigaCorrente = RigaCorrente + 1
                        Loop
                        .Close()
                    End If 'of .hasrows if
                    .Close()
                End With

            Else
                ' A failed query puts the access-denied text and the forbidden-unknown icon in the
                ' first row, which needs at least one drawn row.
                Me.CellaImmagineTabella = Me.GrigliaDati.Rows.Item(RigaCorrente).Cells(0)
                Me.CellaImmagineTabella.Testo = My.Resources.ACCESSO_NEGATO
                Me.CellaImmagineTabella.Immagine = Icone_global.ImageListDinamica.Images(Icone_global.IMMAGINE_ICONA_IGNOTO_VIETATO)
            End If 'not swerrore

            ConnessioneDati_SqlConnection.Close()

        Else
            'in caso di errore nell'apertura della connessione
            Me.CellaImmagineTabella = Me.GrigliaDati.Rows.Item(RigaCorrente).Cells(0)
            ' Same marking when the connection could not be opened; RigaCorrente is still 0 here,
            ' so it lands in the first row.
            Me.CellaImmagineTabella.Testo = My.Resources.ACCESSO_NEGATO
            Me.CellaImmagineTabella.Immagine = Icone_global.ImageListDinamica.Images(Icone_global.IMMAGINE_ICONA_IGNOTO_VIETATO)
        End If 'of not swerrore if

        Return SwErrore
    End Function
    Friend Overrides Sub ImpostaAmpiezzaColonne()
        ' DisegnaTabella clears this flag only after adding the column, so column 0 exists when it
        ' runs from there.
        If Not Me.SwControlloDaInizializzare_internal Then
            Me.GrigliaDati.Columns.Item(0).Width = Me.Width
        End If
    End Sub
    '=====================================================================
    Public Overrides ReadOnly Property ColonneElemento As Byte
        Get
            ' A single column holds both the icon and the text of each object.
            Return 1
        End Get
    End Property
    '=====================================================================
End Class
