Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls
Imports LanleRix.ModuliComuni
Imports LanleRix.IconeHardware
''' <summary>
''' Print element that lists the non-patch software recorded for one hardware item. It shows one
''' entry per row in a single column, paged by RigheElemento.
''' </summary>
Public Class OggettoTabellaOggettoHardwareComponentiSoftware
    Inherits OggettoTabella
    '-------------------------------------------------------------------------------------------------------------------
    '                                              PROPRIETA'
    '-------------------------------------------------------------------------------------------------------------------
    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim LocCompatibilità = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
            ' Only the two hardware-item print modules accept this element. Every other module
            ' reports it as not compatible.
            If (Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Or Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE) Then
                LocCompatibilità = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
            End If
            Return LocCompatibilità
        End Get
    End Property

    '-------------------------------------------------------------------------------------------------------------------
    '                                              VARIABILI
    '-------------------------------------------------------------------------------------------------------------------
    Private NOME_ELEMENTO As String = "[" & PREFISSO_HO & ": " & My.Resources.Tabella_applicazioni_software.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TABELLA
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.TABELLA_OGGETTO_HARDWARE_COMPONENTI_SOFTWARE
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_OGGETTO_HARDWARE
    ''' <summary>
    ''' Vertical resizing starts off and is locked, because DisegnaTabella sets the height from the
    ''' row count. Horizontal resizing starts on and is not locked.
    ''' </summary>
    Private RESIZABLE_NS_DEFAULT As Boolean = False
    Private RESIZABLE_NS_LOCK As Boolean = True
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

    '-------------------------------------------------------------------------------------------------------------------
    '                                              INIZIALIZZAZIONE
    '-------------------------------------------------------------------------------------------------------------------
    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)
        ' This runs only once per instance. The flag is set first, so a second call does nothing.
        If Not Me.SwControlloInizializzato_internal Then
            Me.SwControlloInizializzato_internal = True
            'Indirizzo ed inizializza le proprietà referenziate in issione di OggettoTabella
            Me.VersioneDatabase_internal = VersioneDatabase
            Me.FontStringaFormato_internal = FontFormatString
            Me.TipoModuloCorrente_internal = ModuloCorrente
            Me.NomeElemento_internal = Me.NOME_ELEMENTO
            Me.TipoElementoVirtuale_internal = Me.TIPO_ELEMENTO_VIRTUALE
            Me.TipoElemento_internal = Me.TIPO_ELEMENTO
            Me.ElementoPerModulo_internal = Me.TIPO_ELEMENTO_PER_MODULO
            Me.ControlloAutomatico_internal = Me.CONTROLLO_AUTOMATICO
            Me.FontHasFormat_internal = Me.HAS_FORMAT
            'N.B. posizionato su Me.SwResizableNS_internal in quanto l'impostazione di Me.SwResizableNSDefault_internal supera anche Me.TipoElementoVirtuale_internal
            Me.SwResizableNS_internal = Me.RESIZABLE_NS_DEFAULT
            Me.SwResizableNSDefault_internal = Me.RESIZABLE_NS_DEFAULT
            Me.SwResizableNSLock_internal = Me.RESIZABLE_NS_LOCK
            Me.SwResizableWE_internal = Me.RESIZABLE_WE_DEFAULT
            Me.SwResizableWEDefault_internal = Me.RESIZABLE_WE_DEFAULT
            Me.SwResizableWELock_internal = Me.RESIZABLE_WE_LOCK
            'Le proprietà non sono inizializzate in quanto non hanno uno stato predefinito
            '   CellaColoreCaratteri_internal
            '   NomeCaratteri_internal
            '   DimensioneCaratteri_internal
            'Imposta proprietà locali aggiuntive
            Me.RigheElemento = 1
            'Disegna tabella
            Me.DisegnaTabella()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from scratch, with one column per ColonneElemento and
    ''' RigheElementoInterno_internal rows. Row 0 shows the element name and icon.
    ''' SwControlloDaInizializzare_internal is cleared before ImpostaAmpiezzaColonne runs, because
    ''' that routine sets the column width only when the flag is False.
    ''' </summary>
    Public Sub DisegnaTabella()
        '-----------------------------------------
        '--- RIGE ELEMENTO PER ELEMENTI VIRTUALI DI TIPO TABELLA
        '-----------------------------------------
        '--- Aggiorna le righe di elemento virtuale di tipo tabella
        '--- Imposta i singoli controls contenuti nella griglia (la riga 0 è contenitore dell'immagine)
        '-----------------------------------------
        Dim Riga As Integer
        Dim Colonna As Integer
        Dim CellaTabella As DataGridViewImageAndTextColumnModuloStampa

        '--- Pulisce il controllo griglia dati
        Me.GrigliaDati.Rows.Clear()
        ' Columns are cleared as well as rows, so repeated calls do not pile up extra columns.
        Me.GrigliaDati.Columns.Clear()

        '--- Crea colonne di riferimento nella griglia dati
        For Colonna = 1 To Me.ColonneElemento
            CellaTabella = New DataGridViewImageAndTextColumnModuloStampa
            Me.GrigliaDati.Columns.Add(CellaTabella)
        Next

        '--- Crea righe di riferimento nella griglia dati
        For Riga = 1 To Me.RigheElementoInterno_internal
            Me.GrigliaDati.Rows.Add()
        Next

        'SOLO PER OGGETTI DI TIPO TABELLA VIRTUALE
        '--- Impostazione per la riga 0 , colonna 0, tabella IMMAGINE E TESTO
        If Me.RigheElementoInterno_internal > 0 Then
            Me.CellaImmagineTabella = Me.GrigliaDati.Rows(0).Cells(0)
            Me.CellaImmagineTabella.Testo = ValorizzaCella(Me.NomeElemento_internal, Me.CompatibilitàConModulo)
            Me.CellaImmagineTabella.Immagine = Icone_global.ImageListDinamica.Images.Item(Icone_global.IMMAGINE_ICONA_INSTALLAZIONE)
        End If
        '--- Posizionamento assoluto della tabella nell'elemento
        'offset carattere di sinistra su stampa spostato su offset testo
        Me.GrigliaDati.Left = 0
        Me.GrigliaDati.Top = 0

        '--- Imposta la larghezza dell'elemento e del controllo dati sulla larghezza del modulo di stampa
        'non impostare la dimensione dell'oggetto quando : tabella ad ampiezza libera / tabella vuote
        Me.Width = Me.GrigliaDati.Width

        'in due passaggi per impostare l'ultima riga
        If Me.SwBorder_internal Then
            ' Height is the row template height times the row count, plus 2 pixels for the border
            ' when borders are on. For example, 5 rows of 20 pixels give 100, or 102 with a
            ' border.
            Me.Height = (Me.GrigliaDati.RowTemplate.Height * Me.GrigliaDati.Rows.Count) + 2 'il bordo delle celle viene escluso
        Else
            Me.Height = (Me.GrigliaDati.RowTemplate.Height * Me.GrigliaDati.Rows.Count)
        End If
        '--- Informazione abbandono disegno della tabella
        Me.SwControlloDaInizializzare_internal = False
        '--- Imposta l'ampiezza delle colonne
        Me.ImpostaAmpiezzaColonne()
    End Sub

    '-------------------------------------------------------------------------------------------------------------------
    '                            NUMERO DI PAGINE CHE RICHIEDE UN ELEMENTO DI STAMPA
    '-------------------------------------------------------------------------------------------------------------------
    Public Overrides Function NumeroPagineRichieste(ByRef Oggetto As Object) As Integer
        ' Returns how many pages the software list needs for the hardware item in Oggetto. Every
        ' failure, and every incompatible module, yields 1.
        Dim LocOggettoElencoComponentiSoftware As OggettoElencoComponentiSoftware = CType(Oggetto, OggettoElencoComponentiSoftware)
        '--- Gestione errore
        Dim Loc_ERRORE_PROGRAMMA As Boolean
        Dim LocMessaggioErroreProgramma As String
        '--- Stored procedures
        Dim SPLocale As New SP(LocOggettoElencoComponentiSoftware.ConnectionTimeOut)
        Dim LocNumeroRecord As Short
        '--- Stringhe query SQL
        Dim LocStringaSQL As String
        '--- Connessione Database
        Dim LocSQLConnection As SqlClient.SqlConnection
        Dim LocSQLCommand As SqlClient.SqlCommand
        Dim LocSQLReader As SqlClient.SqlDataReader

        'solo se l'elemento è compatibile va a fare la query sul numero di record effettivi
        If Me.CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE Then
            'apre connessione
            LocSQLConnection = New SqlClient.SqlConnection(SPLocale.StringaConnessione(LocOggettoElencoComponentiSoftware.NomeServer, LocOggettoElencoComponentiSoftware.NomeDataBase))
            '-------------------------------------------------------------------------------------
            '--- Apertura connessione database
            '-------------------------------------------------------------------------------------
            Try
                LocSQLConnection.Open()
            Catch ex As Exception
                Loc_ERRORE_PROGRAMMA = True
                LocMessaggioErroreProgramma = ex.Message
            End Try
            '-------------------------------------------------------------------------------------
            '--- Lettura dei record dalla tabella con risultati caratteristica 
            '-------------------------------------------------------------------------------------
            If Not Loc_ERRORE_PROGRAMMA Then
                '--- Crea stringa caratteristica
                LocStringaSQL = "Select count(*)"
                LocStringaSQL = LocStringaSQL & " from HardwareComponentiSoftware"
                LocStringaSQL = LocStringaSQL & " where" & " SIDOrganizzazione = @SIDOrganizzazione"
                LocStringaSQL = LocStringaSQL & "   and" & " SIDHardware = @SIDHardware"
                ' This WHERE clause must match the one in both data queries. If the filters
                ' differ, the page count and the rows placed on each page no longer agree.
                LocStringaSQL = LocStringaSQL & "   and" & " Patch = 0"
                '--- Crea oggetto comando
                LocSQLCommand = New SqlClient.SqlCommand(LocStringaSQL, LocSQLConnection)
                ' Both identifiers are sent as text through ToString.
                LocSQLCommand.Parameters.AddWithValue("@SIDOrganizzazione", LocOggettoElencoComponentiSoftware.SIDOrganizzazione.ToString)
                LocSQLCommand.Parameters.AddWithValue("@SIDHardware", LocOggettoElencoComponentiSoftware.SIDHardware.ToString)
                '--- Esegue e crea un data reader
                Try
                    LocSQLReader = LocSQLCommand.ExecuteReader
                Catch ex As Exception
                    Loc_ERRORE_PROGRAMMA = True
                    LocMessaggioErroreProgramma = ex.Message
                End Try
                If Not Loc_ERRORE_PROGRAMMA Then
                    'vede se ci sono dei record
                    With LocSQLReader
                        ' COUNT(*) without GROUP BY yields exactly one row, so this loop reads a
                        ' single value.
                        If .HasRows Then
                            'legge il numero di record dalla colonna 0 del singolo record
                            Do While .Read
                                ' A count of zero is raised to 1, so a device with no software
                                ' still gets one page.
                                LocNumeroRecord = .GetInt32(0)
                                If LocNumeroRecord < 1 Then
                                    LocNumeroRecord = 1
                                End If
                            Loop
                            .Close()
                        Else
                            'non ci sono record del tipo caratteristica selezionato
                            LocNumeroRecord = 1
                        End If
                        .Close()
                    End With
                Else
                    ' A failed query falls back to one page.
                    LocNumeroRecord = 1
                End If
                ' The connection is closed only on the path where Open succeeded.
                LocSQLConnection.Close()
            Else
                ' A connection that cannot be opened also yields one page.
                LocNumeroRecord = 1
            End If
            '-------------------------------------------------------------------------------------
            '--- Conclusioni
            '-------------------------------------------------------------------------------------
            'controlla che righe elemento sia maggiore di zero
            If Me.RigheElemento < 1 Then
                ' The clamp is written back to RigheElemento, so the division below never divides
                ' by zero. The page count is the record count divided by RigheElemento, rounded
                ' up: 23 records with 10 rows give 3 pages, and 20 records give 2.
                Me.RigheElemento = 1
            End If
            'divide il risultato del conteggio per l'ampiezza dell'elemento tabella
            If Int(LocNumeroRecord / Me.RigheElemento) * Me.RigheElemento = LocNumeroRecord Then
                'NUMERO INTERO : la divisione è completa
                LocNumeroRecord = LocNumeroRecord / Me.RigheElemento
            Else
                'NUMERO DECIMALE: la divisione è completa - approssimazione per eccesso
                LocNumeroRecord = Int(LocNumeroRecord / Me.RigheElemento) + 1
            End If
        Else
            ' Incompatible elements always take exactly one page and run no query.
            LocNumeroRecord = 1
        End If
        '--- Risultati della query
        Return LocNumeroRecord
    End Function
    '-------------------------------------------------------------------------------------------------------------------
    '                                       GENERA IL VALORE AUTOMATICO
    '-------------------------------------------------------------------------------------------------------------------
    Public Overrides Function GeneraValoreAutomatico(ByRef Oggetto As Object) As Boolean
        ' An element placed outside a hardware print module gets the not-compatible placeholder
        ' and runs no query.
        If Me.CompatibilitàConModulo <> TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE Then
            Return Me.GeneraValoreAutomaticoNonCompatibile
        ElseIf VersioneDatabase_internal < New Version(3, 5, 0) Then
            Return Me.GeneraValoreAutomatico250(Oggetto)
        End If
        Return Me.GeneraValoreAutomatico350(Oggetto)
    End Function
    ''' <summary>
    ''' Fills every inner row with the not-compatible image and the compact compatibility text.
    ''' </summary>
    Private Function GeneraValoreAutomaticoNonCompatibile() As Boolean
        '--- Pulisce il controllo griglia dati
        Me.GrigliaDati.Rows.Clear()
        For Riga = 0 To Me.RigheElementoInterno_internal - 1
            Me.GrigliaDati.Rows.Add()
            ' The grid was just emptied, so index Riga is the row added on the line above. Only
            ' rows are cleared, so column 0 must already exist from DisegnaTabella.
            Me.CellaImmagineTabella = Me.GrigliaDati.Rows(Riga).Cells(0)
            ' Each cell gets its own clone of the placeholder image instead of sharing the
            ' PictureBox instance.
            Me.CellaImmagineTabella.Immagine = Me.PictureBoxNonCompatibile.Image
            Me.CellaImmagineTabella.Testo = StringaCompatibilitàCompatta(Me.CompatibilitàConModulo)
        Next
        ' This always returns False, even though the grid has been filled.
        Return False
    End Function
    ''' <summary>
    ''' Fills the page selected by NumeroPagina with descriptions only, each shown with the
    ''' installation icon.
    ''' </summary>
    Private Function GeneraValoreAutomatico250(ByRef Oggetto As Object) As Boolean
        Dim LocOggettoElencoComponentiSoftware As OggettoElencoComponentiSoftware = CType(Oggetto, OggettoElencoComponentiSoftware)
        '--- Gestione errore
        Dim Loc_ERRORE_PROGRAMMA As Boolean
        Dim LocMessaggioErroreProgramma As String
        '--- Stored procedures
        Dim SPLocale As New SP(LocOggettoElencoComponentiSoftware.ConnectionTimeOut)
        '--- Stringhe query SQL
        Dim LocStringaSQL As String
        '--- Connessione Database
        Dim LocSQLConnection As SqlClient.SqlConnection
        Dim LocSQLCommand As SqlClient.SqlCommand
        Dim LocSQLReader As SqlClient.SqlDataReader
        '-------------------------------------------------------------------------------------
        '--- Imposta connessione database
        '-------------------------------------------------------------------------------------
        LocSQLConnection = New SqlClient.SqlConnection(SPLocale.StringaConnessione(LocOggettoElencoComponentiSoftware.NomeServer, LocOggettoElencoComponentiSoftware.NomeDataBase))
        '-------------------------------------------------------------------------------------
        '--- Apertura connessione database
        '-------------------------------------------------------------------------------------
        Try
            LocSQLConnection.Open()
        Catch ex As Exception
            Loc_ERRORE_PROGRAMMA = True
            LocMessaggioErroreProgramma = ex.Message
        End Try

        '--- Pulisce il controllo griglia dati
        Me.GrigliaDati.Rows.Clear()
        '--- Crea elementi di riferimento per i record, creando le righe nella tabella
        '    Elimina una riga eccedente quando visualizza la Caption
        For Riga_Tabella = 1 To Me.RigheElementoInterno_internal
            Me.GrigliaDati.Rows.Add()
        Next
        '-------------------------------------------------------------------------------------
        '--- Lettura dei record dalla tabella
        '-------------------------------------------------------------------------------------
        If Not Loc_ERRORE_PROGRAMMA Then
            '--- Crea stringa caratteristica
            LocStringaSQL = "Select DescrizioneComponenteSoftware"
            LocStringaSQL = LocStringaSQL & " from HardwareComponentiSoftware"
            LocStringaSQL = LocStringaSQL & " where" & " SIDOrganizzazione = @SIDOrganizzazione"
            LocStringaSQL = LocStringaSQL & "   and" & " SIDHardware = @SIDHardware"
            LocStringaSQL = LocStringaSQL & "   and" & " Patch = 0"
            LocStringaSQL = LocStringaSQL & " order by" & " DescrizioneComponenteSoftware"
            '--- Crea oggetto comando
            LocSQLCommand = New SqlClient.SqlCommand(LocStringaSQL, LocSQLConnection)
            LocSQLCommand.Parameters.AddWithValue("@SIDOrganizzazione", LocOggettoElencoComponentiSoftware.SIDOrganizzazione.ToString)
            LocSQLCommand.Parameters.AddWithValue("@SIDHardware", LocOggettoElencoComponentiSoftware.SIDHardware.ToString)
            '--- Esegue e crea un data reader
            Try
                LocSQLReader = LocSQLCommand.ExecuteReader
            Catch ex As Exception
                Loc_ERRORE_PROGRAMMA = True
                LocMessaggioErroreProgramma = ex.Message
            End Try
            If Not Loc_ERRORE_PROGRAMMA Then
                '--- Aggiornamento dei campi nella tabella virtuale
                Dim Riga_Record As Integer = 0
                With LocSQLReader
                    If .HasRows Then
                        'inserisce il campo della query in una cella
                        Do While .Read
                            ' A record goes on page NumeroPagina only when its index falls in the
                            ' window that starts at (NumeroPagina - 1) * RigheElemento and is no
                            ' wider than the grid rows. With RigheElemento 10 and page 3, records
                            ' 20 to 29 land in grid rows 0 to 9. Other records are read and
                            ' skipped.
                            If Riga_Record >= (LocOggettoElencoComponentiSoftware.NumeroPagina - 1) * Me.RigheElemento AndAlso _
                            Riga_Record - (LocOggettoElencoComponentiSoftware.NumeroPagina - 1) * Me.RigheElemento < Me.GrigliaDati.Rows.Count Then
                                Me.CellaImmagineTabella = Me.GrigliaDati.Rows(Riga_Record - (LocOggettoElencoComponentiSoftware.NumeroPagina - 1) * Me.RigheElemento).Cells(0)
                                Me.CellaImmagineTabella.Immagine = Icone_global.ImageListDinamica.Images(Icone_global.IMMAGINE_ICONA_INSTALLAZIONE)
                                Me.CellaImmagineTabella.Testo = Trim(.GetString(0))
                            End If
                            Riga_Record = Riga_Record + 1
                        Loop
                        .Close()
                    End If
                    .Close()
                End With
            Else
                ' Rows were rebuilt above even though the query failed. The access-denied message
                ' therefore lands in row 0 whenever RigheElementoInterno_internal is at least 1.
                Me.CellaImmagineTabella = Me.GrigliaDati.Rows(0).Cells(0)
                Me.CellaImmagineTabella.Testo = My.Resources.ACCESSO_NEGATO
                Me.CellaImmagineTabella.Immagine = Icone_global.ImageListDinamica.Images(Icone_global.IMMAGINE_ICONA_IGNOTO_VIETATO)
            End If
            'chiude connessione
            LocSQLConnection.Close()
        Else
            ' The grid was rebuilt empty above, so no row of a previous page stays.
            Me.CellaImmagineTabella = Me.GrigliaDati.Rows(0).Cells(0)
            Me.CellaImmagineTabella.Testo = My.Resources.ACCESSO_NEGATO
            Me.CellaImmagineTabella.Immagine = Icone_global.ImageListDinamica.Images(Icone_global.IMMAGINE_ICONA_IGNOTO_VIETATO)
        End If
        ' This is True only when both opening the connection and running the query succeeded. An
        ' empty result still counts as success.
        Return Not Loc_ERRORE_PROGRAMMA
    End Function
    ''' <summary>
    ''' Fills the page selected by NumeroPagina and picks each row's icon from its software
    ''' provider.
    ''' </summary>
    Private Function GeneraValoreAutomatico350(ByRef Oggetto As Object) As Boolean
        '--- Gestione errore
        Dim Loc_ERRORE_PROGRAMMA As Boolean
        Dim LocMessaggioErroreProgramma As String
        '--- Stringhe query SQL
        Dim LocStringaSQL As String
        '--- Connessione Database
        Dim LocSQLConnection As SqlClient.SqlConnection
        Dim LocSQLCommand As SqlClient.SqlCommand
        Dim LocSQLReader As SqlClient.SqlDataReader
        Dim LocCodiceSoftwareProvider As String = ""
        Dim LocSoftwareProvider As String = ""
        Dim LocOggettoElencoComponentiSoftware350 As OggettoElencoComponentiSoftware = CType(Oggetto, OggettoElencoComponentiSoftware)
        Dim Riga_Record As Integer
        '--- Stored procedures
        Dim SPLocale As New SP(LocOggettoElencoComponentiSoftware350.ConnectionTimeOut)
        '-------------------------------------------------------------------------------------
        '--- Imposta connessione database
        '-------------------------------------------------------------------------------------
        LocSQLConnection = New SqlClient.SqlConnection(SPLocale.StringaConnessione(LocOggettoElencoComponentiSoftware350.NomeServer, LocOggettoElencoComponentiSoftware350.NomeDataBase))
        '-------------------------------------------------------------------------------------
        '--- Apertura connessione database
        '-------------------------------------------------------------------------------------
        Try
            LocSQLConnection.Open()
        Catch ex As Exception
            Loc_ERRORE_PROGRAMMA = True
            LocMessaggioErroreProgramma = ex.Message
        End Try

        '--- Pulisce il controllo griglia dati
        Me.GrigliaDati.Rows.Clear()
        '--- Crea elementi di riferimento per i record, creando le righe nella tabella
        '    Elimina una riga eccedente quando visualizza la Caption
        For Riga_Tabella = 1 To Me.RigheElementoInterno_internal
            Me.GrigliaDati.Rows.Add()
        Next
        '-------------------------------------------------------------------------------------
        '--- Lettura dei record dalla tabella
        '-------------------------------------------------------------------------------------
        If Not Loc_ERRORE_PROGRAMMA Then
            '--- Crea stringa caratteristica
            LocStringaSQL = "Select SoftwareProvider, DescrizioneComponenteSoftware"
            LocStringaSQL = LocStringaSQL & " from HardwareComponentiSoftware"
            LocStringaSQL = LocStringaSQL & " where" & " SIDOrganizzazione = @SIDOrganizzazione"
            LocStringaSQL = LocStringaSQL & "   and" & " SIDHardware = @SIDHardware"
            LocStringaSQL = LocStringaSQL & "   and" & " Patch = 0"
            ' Rows are ordered by provider, then by description. The page windows follow this
            ' order, so changing it moves entries between pages.
            LocStringaSQL = LocStringaSQL & " order by" & " SoftwareProvider," & " DescrizioneComponenteSoftware"
            '--- Crea oggetto comando
            LocSQLCommand = New SqlClient.SqlCommand(LocStringaSQL, LocSQLConnection)
            LocSQLCommand.Parameters.AddWithValue("@SIDOrganizzazione", LocOggettoElencoComponentiSoftware350.SIDOrganizzazione.ToString)
            LocSQLCommand.Parameters.AddWithValue("@SIDHardware", LocOggettoElencoComponentiSoftware350.SIDHardware.ToString)
            '--- Esegue e crea un data reader
            Try
                LocSQLReader = LocSQLCommand.ExecuteReader
            Catch ex As Exception
                Loc_ERRORE_PROGRAMMA = True
                LocMessaggioErroreProgramma = ex.Message
            End Try
            Riga_Record = 0
            If Not Loc_ERRORE_PROGRAMMA Then
                '--- Aggiornamento dei campi nella tabella virtuale
                With LocSQLReader
                    If .HasRows Then
                        'inserisce il campo della query in una cella
                        Do While .Read
                            ' This is the same page window as in the description-only query. With
                            ' RigheElemento 10 and page 3, records 20 to 29 fill grid rows 0 to 9.
                            ' Every record is still read, so Riga_Record always counts from the
                            ' start of the result.
                            If Riga_Record >= (LocOggettoElencoComponentiSoftware350.NumeroPagina - 1) * Me.RigheElemento AndAlso _
                            Riga_Record - (LocOggettoElencoComponentiSoftware350.NumeroPagina - 1) * Me.RigheElemento < Me.GrigliaDati.Rows.Count Then
                                ' Column 0 is only a lookup key for the provider icon, trimmed and
                                ' uppercased. The text shown in the cell is column 1, the
                                ' component description.
                                LocCodiceSoftwareProvider = .GetString(0).Trim.ToUpper
                                LocSoftwareProvider = .GetString(1).Trim
                                Me.CellaImmagineTabella = Me.GrigliaDati.Rows(Riga_Record - (LocOggettoElencoComponentiSoftware350.NumeroPagina - 1) * Me.RigheElemento).Cells(0)
                                Me.CellaImmagineTabella.Immagine = Icone_global.ImageListDinamica.Images(Icone_global.CodiceIconaDinamicaSoftwareProvider(LocOggettoElencoComponentiSoftware350.NomeServer, LocOggettoElencoComponentiSoftware350.NomeDataBase, LocCodiceSoftwareProvider))
                                Me.CellaImmagineTabella.Testo = LocSoftwareProvider
                            End If
                            Riga_Record = Riga_Record + 1
                        Loop
                        .Close()
                    End If
                    .Close()
                End With
            Else
                ' Riga_Record was reset to 0 just above, so the access-denied message goes into
                ' row 0.
                Me.CellaImmagineTabella = Me.GrigliaDati.Rows(Riga_Record).Cells(0)
                Me.CellaImmagineTabella.Testo = My.Resources.ACCESSO_NEGATO
                Me.CellaImmagineTabella.Immagine = Icone_global.ImageListDinamica.Images(Icone_global.IMMAGINE_ICONA_SOFTWARE_VIETATO)
            End If
            'chiude connessione
            LocSQLConnection.Close()
        Else
            ' Riga_Record still holds its default of 0 here. The grid was rebuilt empty above, so
            ' no row of a previous page stays.
            Me.CellaImmagineTabella = Me.GrigliaDati.Rows(Riga_Record).Cells(0)
            Me.CellaImmagineTabella.Testo = My.Resources.ACCESSO_NEGATO
            Me.CellaImmagineTabella.Immagine = Icone_global.ImageListDinamica.Images(Icone_global.IMMAGINE_ICONA_SOFTWARE_VIETATO)
        End If
        ' This is True only when both opening and executing succeeded. A device with no software
        ' returns True and leaves the rows blank.
        Return Not Loc_ERRORE_PROGRAMMA
    End Function
    '-------------------------------------------------------------------------------------------------------------------
    '                           IMPOSTA AMPIEZZA COLONNE SECONDO MODALITA'
    '-------------------------------------------------------------------------------------------------------------------
    Friend Overrides Sub ImpostaAmpiezzaColonne()
        '--- Se non serve impostare in modo misto
        If Not Me.SwControlloDaInizializzare_internal Then
            'Se le grigne dati non sono molto lunghe le imposta alla stessa larghezza della scheda
            Me.GrigliaDati.Columns.Item(0).Width = Me.Width
        End If
    End Sub

    '-------------------------------------------------------------------------------------------------------------------
    '                             PROPRIETA' : COLONNE CHE UN ELEMENTO DI STAMPA OCCUPA ALL'INTERNO DI UNA RIGA
    '-------------------------------------------------------------------------------------------------------------------
    Public Overrides ReadOnly Property ColonneElemento As Byte
        Get
            ' Fixed at one column, and every fill routine writes only Cells(0).
            Return 1
        End Get
    End Property
End Class
