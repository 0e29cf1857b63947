Imports LanleRix.ImageControls
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports LanleRix.IconeHardware

Partial Public Class OggettoTabellaOggettoHardwareComponentiSoftwareDueColonne
    Inherits OggettoTabella

    'Definizione delle caratteristiche predefinite dell'oggetto.
    Private NOME_ELEMENTO As String = "[" & PREFISSO_HO & ": " & My.Resources.Tabella_applicazioni_software.ToUpper & " (" & My.Resources.Due_colonne.ToUpper & ")]"
    ''' <summary>
    ''' These defaults are copied into the base-class fields once, in InizializzaOggetto, which
    ''' returns early on any later call.
    ''' </summary>
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TABELLA
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.StampaComponentiSoftwareDueColonne
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_OGGETTO_HARDWARE

    'Per la tabella.
    Private RESIZABLE_NS_DEFAULT As Boolean = False
    ''' <summary>
    ''' Height is locked because DisegnaTabella derives it from the row count; only the width stays
    ''' resizable, and ImpostaAmpiezzaColonne splits it between the two columns.
    ''' </summary>
    Private RESIZABLE_NS_LOCK As Boolean = True
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

    '''<summary>
    '''Metodo di inizializzazione del controllo OggettoTabellaOggettoHardwareComponentiSoftwareDueColonne.
    '''</summary>
    '''<param name="VersioneDatabase">Contiene la versione del database a cui è collegato.</param>
    '''<param name="ModuloCorrente">Contiene il tipo del modulo di stampa su cui è inserito.</param>
    '''<param name="FontFormatString">Format string da applicare alla stringa di testo.</param>
    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)

        'Verifica se già inizializzato.
        If SwControlloInizializzato_internal Then Exit Sub

        'Inizializza il controllo per l'utilizzo.
        SwControlloInizializzato_internal = True

        'Inizializza gli attributi del controllo.
        VersioneDatabase_internal = VersioneDatabase
        FontStringaFormato_internal = FontFormatString
        TipoModuloCorrente_internal = ModuloCorrente

        'Inizializza gli attributi di identificazione del controllo.
        NomeElemento_internal = NOME_ELEMENTO
        TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
        TipoElemento_internal = TIPO_ELEMENTO
        ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
        ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
        FontHasFormat_internal = HAS_FORMAT

        'Inizializza gli attributi sul ridimensionamento del controllo.
        SwResizableNS_internal = RESIZABLE_NS_DEFAULT
        SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
        SwResizableNSLock_internal = RESIZABLE_NS_LOCK
        SwResizableWE_internal = RESIZABLE_WE_DEFAULT
        SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
        SwResizableWELock_internal = RESIZABLE_WE_LOCK

        'Numero di righe da disegnare inizialmente nell'elemento.
        Me.RigheElemento = 1

        'Disegna la tabella.
        DisegnaTabella()

    End Sub

    '''<summary>
    '''Disegna la tabella nel controllo.
    '''</summary>
    Public Sub DisegnaTabella()

        Dim iRiga As Integer         'Contatore delle righe.
        Dim iColonna As Integer      'Contatore delle colonne.

        'Svuota la tabella.
        GrigliaDati.Rows.Clear()
        ' Columns are rebuilt from ColonneElemento, fixed at 2. ImpostaAmpiezzaColonne and the
        ' fill paths index column 1 directly, so the count must stay at least 2.
        GrigliaDati.Columns.Clear()

        'Crea le colonne della tabella.
        For iColonna = 1 To ColonneElemento
            GrigliaDati.Columns.Add(New DataGridViewImageAndTextColumnModuloStampa)
        Next

        'Crea le righe della tabella.
        For iRiga = 1 To RigheElementoInterno_internal
            GrigliaDati.Rows.Add()
        Next

        'Nome dell'elemento.
        If RigheElementoInterno_internal > 0 Then
            ' Only the first cell of the first row shows the placeholder name and install icon. It
            ' is skipped when the grid has no rows.
            CellaImmagineTabella = GrigliaDati.Rows(0).Cells(0)
            CellaImmagineTabella.Testo = ValorizzaCella(NomeElemento_internal, CompatibilitàConModulo)
            CellaImmagineTabella.Immagine = Icone_global.ImageListDinamica.Images.Item(Icone_global.IMMAGINE_ICONA_INSTALLAZIONE)
        End If

        'Imposta la posizione del controllo.
        GrigliaDati.Left = 0
        GrigliaDati.Top = 0
        ' Width follows the grid. The initialization flag cleared below must be False before
        ' ImpostaAmpiezzaColonne runs, or the column split is skipped.
        Me.Width = GrigliaDati.Width
        If SwBorder_internal Then
            ' Height is the row template height times the row count, plus 2 pixels with a border.
            ' For example, rows of 22 and 3 rows give 66, or 68 with a border.
            Me.Height = GrigliaDati.RowTemplate.Height * GrigliaDati.Rows.Count + 2
        Else
            Me.Height = GrigliaDati.RowTemplate.Height * GrigliaDati.Rows.Count
        End If

        'Il controllo è stato inizializzato.
        SwControlloDaInizializzare_internal = False

        'Imposta le metriche dell'elemento.
        ImpostaAmpiezzaColonne()

    End Sub

    '''<summary>
    '''Ritorna la compatibilità dell'elemento con il modulo.
    '''</summary>
    '''<return>Ritorna le capacità dell'elemento da mostrare nella ToolBar.</return>
    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim CapacitaToolBar As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            ' Compatible only in the hardware item module and its ticket variant. In any other
            ' module the table shows placeholders and takes a single page.
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Then
                CapacitaToolBar = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
            End If

            Return CapacitaToolBar

        End Get
    End Property

    '''<summary>
    '''Determina il numero di pagine da stampare per il dato elemento.
    '''</summary>
    '''<returns>Ritorna il numero richiesto di pagine.</returns>
    Public Overrides Function NumeroPagineRichieste(ByRef Oggetto As Object) As Integer

        ' The object passed in must be an OggettoElencoComponentiSoftware, or the conversion
        ' fails.
        Dim Postazione As OggettoElencoComponentiSoftware = Oggetto

        Dim NumeroSlotRichiesti As Int16
        Dim sc As New SP(Postazione.ConnectionTimeOut)
        Dim SqlConnection1 As SqlClient.SqlConnection
        Dim SqlCommand1 As SqlClient.SqlCommand
        Dim SqlDataReader2 As SqlClient.SqlDataReader
        Dim strQuery As String
        Dim swErrore As Boolean

        'Verifica la compatibilità dell'elemento con il modulo.
        If Me.CompatibilitàConModulo <> TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE Then

            'Numero di slot pari ad 1.
            NumeroSlotRichiesti = 1

        Else

            'Recupera il numero di programmi installati.
            SqlConnection1 = New SqlClient.SqlConnection(sc.StringaConnessione(Postazione.NomeServer, Postazione.NomeDataBase))
            ' A failure to open the connection or to run the query is swallowed and yields one
            ' page, so printing goes on without the list.
            Try
                SqlConnection1.Open()
            Catch exc As Exception
                swErrore = True
                Dim sMessaggio As String = exc.Message
            End Try
            If Not swErrore Then
                strQuery = "Select count(*)"
                strQuery = strQuery & " from HardwareComponentiSoftware"
                strQuery = strQuery & " where SIDOrganizzazione = @SIDOrganizzazione"
                strQuery = strQuery & "   and SIDHardware = @SIDHardware"
                ' Counts only rows with Patch = 0, the same filter the fill queries use, so the
                ' page count matches the rows printed.
                strQuery = strQuery & "   and Patch = 0"
                SqlCommand1 = New SqlClient.SqlCommand(strQuery, SqlConnection1)
                SqlCommand1.Parameters.AddWithValue("@SIDOrganizzazione", Postazione.SIDOrganizzazione.ToString)
                SqlCommand1.Parameters.AddWithValue("@SIDHardware", Postazione.SIDHardware.ToString)
                Try
                    SqlDataReader2 = SqlCommand1.ExecuteReader
                Catch exc As Exception
                    swErrore = True
                    Dim sMessaggio As String = exc.Message
                End Try
                If Not swErrore Then
                    'Controlla il risultato della query.
                    With SqlDataReader2
                        If .HasRows = True Then
                            'Legge la riga del risultato.
                            Do While .Read
                                NumeroSlotRichiesti = .GetInt32(0)
                                ' A count of zero still yields one slot, so the element prints on
                                ' at least one page.
                                If NumeroSlotRichiesti < 1 Then NumeroSlotRichiesti = 1
                            Loop
                            .Close()
                        Else
                            NumeroSlotRichiesti = 1
                        End If
                        .Close()
                    End With
                Else
                    NumeroSlotRichiesti = 1
                End If
                SqlConnection1.Close()
            Else
                NumeroSlotRichiesti = 1
            End If

            ' Guards the divisions below against zero rows per column.
            If Me.RigheElemento < 1 Then Me.RigheElemento = 1
            ' Ceiling division. With 23 programs and 5 rows per column, 23 / 5 = 4.6 becomes 5
            ' column blocks.
            If Int(NumeroSlotRichiesti / Me.RigheElemento) * Me.RigheElemento = NumeroSlotRichiesti Then
                NumeroSlotRichiesti /= Me.RigheElemento
            Else
                NumeroSlotRichiesti = Int(NumeroSlotRichiesti / Me.RigheElemento) + 1
            End If

            'Due colonne.
            If Int(NumeroSlotRichiesti / 2) * 2 = NumeroSlotRichiesti Then
                NumeroSlotRichiesti /= 2
            Else
                NumeroSlotRichiesti = Int(NumeroSlotRichiesti / 2) + 1
            End If

        End If

        'Emette il risultato della funzione.
        Return NumeroSlotRichiesti

    End Function

    '''<summary>
    '''Genera il valore dinamico da inserire automaticamente.
    '''</summary>
    '''<returns>Ritorna l'esito dell'operazione.</returns>
    Public Overrides Function GeneraValoreAutomatico(ByRef Oggetto As Object) As Boolean

        'Verifica la compatibilità dell'elemento con il modulo.
        If Me.CompatibilitàConModulo <> TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE Then

            'Elemento non compatibile.
            Return GeneraValoreAutomaticoNonCompatibile()

        Else

            'Gestione specifica per tipo di versione database.
            If VersioneDatabase_internal < New Version(3, 5, 0) Then
                Return GeneraValoreAutomatico250(Oggetto)
            Else
                Return GeneraValoreAutomatico350(Oggetto)
            End If

        End If

    End Function

    '''<summary>
    '''Elemento non compatibile.
    '''</summary>
    Private Function GeneraValoreAutomaticoNonCompatibile() As Boolean

        ' Fills every row of both columns with the not-compatible image and text. The columns must
        ' already exist, since cells 0 and 1 are indexed directly.
        Dim iRiga As Integer         'Indice di lavoro.

        'Svuota la tabella.
        GrigliaDati.Rows.Clear()

        'Crea le righe della tabella.
        For iRiga = 0 To RigheElementoInterno_internal - 1

            'Inserisce una riga nella tabella.
            GrigliaDati.Rows.Add()

            'Prima colonna.
            CellaImmagineTabella = GrigliaDati.Rows.Item(iRiga).Cells(0)
            ' Each cell gets its own copy of the image instead of sharing the PictureBox image.
            CellaImmagineTabella.Immagine = PictureBoxNonCompatibile.Image
            CellaImmagineTabella.Testo = StringaCompatibilitàCompatta(Me.CompatibilitàConModulo)

            'Seconda colonna.
            CellaImmagineTabella = GrigliaDati.Rows.Item(iRiga).Cells(1)
            CellaImmagineTabella.Immagine = PictureBoxNonCompatibile.Image
            CellaImmagineTabella.Testo = StringaCompatibilitàCompatta(Me.CompatibilitàConModulo)

        Next

        'Riga da inserire automaticamente.
        Return False

    End Function

    '''<summary>
    '''Versione 2.5.
    '''Elenco componenti software su due colonne.
    '''</summary>
    Private Function GeneraValoreAutomatico250(ByRef Oggetto As Object) As Boolean

        ' Shows the Patch = 0 components in description order. The current page's share runs down
        ' column 0 first and then down column 1.
        Dim Postazione As OggettoElencoComponentiSoftware = Oggetto
        Dim sc As New SP(Postazione.ConnectionTimeOut)
        Dim SqlConnection1 As SqlClient.SqlConnection
        Dim SqlCommand1 As SqlClient.SqlCommand
        Dim SqlDataReader2 As SqlClient.SqlDataReader
        Dim strQuery As String
        Dim swErrore As Boolean

        ' NumeroPagina is 1-based: page 1 starts at slot 0, and page p starts at (p - 1) * 2 *
        ' RigheElemento.
        Dim nPostazioneCorrente As Integer
        Dim nSlotCorrente As Integer
        Dim iRiga As Int16

        'Recupera il numero di pagina.
        nPostazioneCorrente = Postazione.NumeroPagina

        'Recupera l'elenco dei componenti software installati.
        SqlConnection1 = New SqlClient.SqlConnection(sc.StringaConnessione(Postazione.NomeServer, Postazione.NomeDataBase))
        Try
            SqlConnection1.Open()
        Catch exc As Exception
            swErrore = True
            Dim sMessaggio As String = exc.Message
        End Try

        'Svuota la tabella.
        GrigliaDati.Rows.Clear()

        'Crea le righe della tabella.
        For iRiga = 1 To RigheElementoInterno_internal
            ' The grid is rebuilt empty before reading, so rows without a program on the last
            ' page stay blank.
            GrigliaDati.Rows.Add()
        Next

        If Not swErrore Then
            strQuery = "Select DescrizioneComponenteSoftware"
            strQuery = strQuery & " from HardwareComponentiSoftware"
            strQuery = strQuery & " where SIDOrganizzazione = @SIDOrganizzazione"
            strQuery = strQuery & "   and SIDHardware = @SIDHardware"
            strQuery = strQuery & "   and Patch = 0"
            strQuery = strQuery & " order by DescrizioneComponenteSoftware"
            SqlCommand1 = New SqlClient.SqlCommand(strQuery, SqlConnection1)
            SqlCommand1.Parameters.AddWithValue("@SIDOrganizzazione", Postazione.SIDOrganizzazione.ToString)
            SqlCommand1.Parameters.AddWithValue("@SIDHardware", Postazione.SIDHardware.ToString)
            Try
                SqlDataReader2 = SqlCommand1.ExecuteReader
            Catch exc As Exception
                swErrore = True
                Dim sMessaggio As String = exc.Message
            End Try

            ' The slot counter advances for every row read, including rows of earlier pages, so
            ' the page window is found by position in the sorted result.
            nSlotCorrente = 0
            If Not swErrore Then
                'Inserisce solo due colonne.
                With SqlDataReader2
                    If .HasRows = True Then

                        'Legge tutte le righe.
                        Do While .Read

                            'Verifica se raggiunge lo slot d'inizio pagina corrente.
                            If nSlotCorrente >= (nPostazioneCorrente - 1) * 2 * RigheElemento Then

                                'Seleziona le colonne.
                                If nSlotCorrente - (nPostazioneCorrente - 1) * 2 * RigheElemento < GrigliaDati.Rows.Count Then

                                    'Inserisce nella prima colonna.
                                    CellaImmagineTabella = GrigliaDati.Rows.Item(nSlotCorrente - (nPostazioneCorrente - 1) * 2 * RigheElemento).Cells(0)
                                    CellaImmagineTabella.Immagine = Icone_global.ImageListDinamica.Images.Item(Icone_global.IMMAGINE_ICONA_INSTALLAZIONE)
                                    ' Trim drops padding around the stored description before
                                    ' display.
                                    CellaImmagineTabella.Testo = Trim(.GetString(0))

                                ElseIf nSlotCorrente + RigheElemento - nPostazioneCorrente * 2 * RigheElemento < GrigliaDati.Rows.Count Then

                                    'Inserisce nella seconda colonna.
                                    CellaImmagineTabella = GrigliaDati.Rows.Item(nSlotCorrente + RigheElemento - nPostazioneCorrente * 2 * RigheElemento).Cells(1)
                                    CellaImmagineTabella.Immagine = Icone_global.ImageListDinamica.Images.Item(Icone_global.IMMAGINE_ICONA_INSTALLAZIONE)
                                    CellaImmagineTabella.Testo = Trim(.GetString(0))

                                End If

                            End If

                            'Incrementa lo slot corrente.
                            nSlotCorrente += 1

                        Loop

                    End If
                    ' The reader is closed whether or not it returned rows, and the connection is
                    ' closed after it.
                    .Close()

                End With
            Else

                ' If the query fails, only the first cell shows the access-denied text and the
                ' forbidden icon. The other rows stay empty.
                CellaImmagineTabella = CType(GrigliaDati.Rows.Item(0), DataGridViewRow).Cells(0)
                CellaImmagineTabella.Testo = My.Resources.ACCESSO_NEGATO
                CellaImmagineTabella.Immagine = Icone_global.ImageListDinamica.Images.Item(Icone_global.IMMAGINE_ICONA_IGNOTO_VIETATO)

            End If
            SqlConnection1.Close()
        Else

            CellaImmagineTabella = CType(GrigliaDati.Rows.Item(0), DataGridViewRow).Cells(0)
            CellaImmagineTabella.Testo = My.Resources.ACCESSO_NEGATO
            CellaImmagineTabella.Immagine = Icone_global.ImageListDinamica.Images.Item(Icone_global.IMMAGINE_ICONA_IGNOTO_VIETATO)

        End If

        'Riga da inserire automaticamente.
        Return False

    End Function

    '''<summary>
    '''Versione 3.5.
    '''Elenco componenti software con 2 colonne.
    '''</summary>
    Private Function GeneraValoreAutomatico350(ByRef Oggetto As Object) As Boolean

        ' Same paging as the 2.5 variant. The text is the trimmed, upper-cased description, and
        ' the icon is looked up from the upper-cased SoftwareProvider.
        Dim Postazione As OggettoElencoComponentiSoftware = Oggetto
        Dim sc As New SP(Postazione.ConnectionTimeOut)
        Dim SqlConnection1 As SqlClient.SqlConnection
        Dim SqlCommand1 As SqlClient.SqlCommand
        Dim SqlDataReader2 As SqlClient.SqlDataReader
        Dim strQuery As String = ""
        Dim swErrore As Boolean

        Dim nPostazioneCorrente As Integer
        Dim nSlotCorrente As Integer
        Dim strNomeFornitore As String = ""
        Dim strComponente As String = ""
        Dim iRiga As Int16

        'Recupera il numero di pagina.
        nPostazioneCorrente = Postazione.NumeroPagina

        'Recupera l'elenco dei componenti software installati.
        SqlConnection1 = New SqlClient.SqlConnection(sc.StringaConnessione(Postazione.NomeServer, Postazione.NomeDataBase))
        Try
            SqlConnection1.Open()
        Catch exc As Exception
            swErrore = True
            Dim sMessaggio As String = exc.Message
        End Try

        'Svuota la tabella.
        GrigliaDati.Rows.Clear()

        'Crea le righe della tabella.
        For iRiga = 1 To RigheElementoInterno_internal
            GrigliaDati.Rows.Add()
        Next

        If Not swErrore Then
            strQuery = "Select SoftwareProvider, DescrizioneComponenteSoftware"
            strQuery = strQuery & " from HardwareComponentiSoftware"
            strQuery = strQuery & " where SIDOrganizzazione = @SIDOrganizzazione"
            strQuery = strQuery & "   and SIDHardware = @SIDHardware"
            strQuery = strQuery & "   and Patch = 0"
            strQuery = strQuery & " order by DescrizioneComponenteSoftware"
            SqlCommand1 = New SqlClient.SqlCommand(strQuery, SqlConnection1)
            SqlCommand1.Parameters.AddWithValue("@SIDOrganizzazione", Postazione.SIDOrganizzazione.ToString)
            SqlCommand1.Parameters.AddWithValue("@SIDHardware", Postazione.SIDHardware.ToString)
            Try
                SqlDataReader2 = SqlCommand1.ExecuteReader
            Catch exc As Exception
                swErrore = True
                Dim sMessaggio As String = exc.Message
            End Try

            nSlotCorrente = 0
            If Not swErrore Then
                With SqlDataReader2
                    If .HasRows = True Then

                        'Legge tutte le righe.
                        Do While .Read

                            'Decodifica dei nomi delle icone.
                            strNomeFornitore = .GetString(0).Trim.ToUpper
                            strComponente = .GetString(1).Trim.ToUpper

                            'Verifica se raggiunge lo slot d'inizio pagina corrente.
                            If nSlotCorrente >= (nPostazioneCorrente - 1) * 2 * RigheElemento Then

                                'Seleziona le colonne.
                                If nSlotCorrente - (nPostazioneCorrente - 1) * 2 * RigheElemento < GrigliaDati.Rows.Count Then

                                    'Inserisce nella prima colonna.
                                    CellaImmagineTabella = GrigliaDati.Rows.Item(nSlotCorrente - (nPostazioneCorrente - 1) * 2 * RigheElemento).Cells(0)
                                    ' The provider icon is resolved for each cell against the same
                                    ' server and database used for the query.
                                    CellaImmagineTabella.Immagine = Icone_global.ImageListDinamica.Images.Item(Icone_global.CodiceIconaDinamicaSoftwareProvider(Postazione.NomeServer, Postazione.NomeDataBase, strNomeFornitore))
                                    CellaImmagineTabella.Testo = strComponente

                                ElseIf nSlotCorrente + RigheElemento - nPostazioneCorrente * 2 * RigheElemento < GrigliaDati.Rows.Count Then

                                    'Inserisce nella seconda colonna.
                                    CellaImmagineTabella = GrigliaDati.Rows.Item(nSlotCorrente + RigheElemento - nPostazioneCorrente * 2 * RigheElemento).Cells(1)
                                    CellaImmagineTabella.Immagine = Icone_global.ImageListDinamica.Images.Item(Icone_global.CodiceIconaDinamicaSoftwareProvider(Postazione.NomeServer, Postazione.NomeDataBase, strNomeFornitore))
                                    CellaImmagineTabella.Testo = strComponente

                                End If

                            End If

                            'Incrementa lo slot corrente.
                            nSlotCorrente += 1

                        Loop

                    End If
                    .Close()

                End With
            Else

                CellaImmagineTabella = CType(GrigliaDati.Rows.Item(0), DataGridViewRow).Cells(0)
                CellaImmagineTabella.Testo = My.Resources.ACCESSO_NEGATO
                ' On query failure this path uses the software-forbidden icon, not the
                ' unknown-forbidden icon of the 2.5 path.
                CellaImmagineTabella.Immagine = Icone_global.ImageListDinamica.Images.Item(Icone_global.IMMAGINE_ICONA_SOFTWARE_VIETATO)

            End If
            SqlConnection1.Close()
        Else

            CellaImmagineTabella = CType(GrigliaDati.Rows.Item(0), DataGridViewRow).Cells(0)
            CellaImmagineTabella.Testo = My.Resources.ACCESSO_NEGATO
            CellaImmagineTabella.Immagine = Icone_global.ImageListDinamica.Images.Item(Icone_global.IMMAGINE_ICONA_SOFTWARE_VIETATO)

        End If

        'Riga da inserire automaticamente.
        Return False

    End Function

    '''<summary>
    '''Imposta l'ampiezza delle colonne sulla base dell'ampiezza dell'oggetto.
    '''</summary>
    '''<remarks>Non fa nulla se il documento è in inizializzazione.</remarks>
    Friend Overrides Sub ImpostaAmpiezzaColonne()

        'Non fa nulla se il documento è in inizializzazione.
        If SwControlloDaInizializzare_internal Then Exit Sub

        'Stabilisce le metriche della tabella.
        GrigliaDati.Columns.Item(0).Width = Me.Width / 2
        GrigliaDati.Columns.Item(1).Width = Me.Width / 2

    End Sub

    '''<summary>
    '''Riporta il numero delle colonne dell'oggetto.
    '''</summary>
    Public Overrides ReadOnly Property ColonneElemento As Byte
        Get
            ' Fixed at 2. DisegnaTabella creates this many columns, and both fill paths write to
            ' columns 0 and 1.
            Return 2
        End Get
    End Property

End Class
