' Builds a print-module table element that lists the hardware objects assigned to a workstation,
' one object per row, each with a dynamic icon and a description. InizializzaOggetto sets the
' base-class properties once and calls DisegnaTabella to build a one-column placeholder for design
' time. CompatibilitàConModulo decides, from the module type and the database version, whether
' real data is produced. At print time NumeroPagineRichieste counts the workstation's hardware to
' get the page count, and GeneraValoreAutomatico then fills only the rows that belong to the page
' number carried by the passed OggettoElencoOggettiInPostazione. Both queries use the same joins
' and filters, so the count matches the records the fill query walks.
Imports LanleRix.ImageControls
Imports LanleRix.StoredProcedures

Public Class OggettoTabellaTicketContattoPostazioneListaOggetti
    Inherits OggettoTabella

    ''' <summary>
    ''' Placeholder text for the design view: the shared prefix and the uppercased localized
    ''' resource, wrapped in square brackets.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & PREFISSO_STC & ": " & My.Resources.Lista_oggetti.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TABELLA
    ''' <summary>
    ''' Element kind that InizializzaOggetto copies into the base class; it marks this element as
    ''' the list of objects at the workstation.
    ''' </summary>
    Private TIPO_ELEMENTO As LanleRix.StoredProcedures.TipoElementoModuloStampa = LanleRix.StoredProcedures.TipoElementoModuloStampa.ListaOggettiInPostazione
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET
    ''' <summary>
    ''' Height is not resizable by default and its lock flag is set, while width is resizable and
    ''' unlocked; InizializzaOggetto copies these four values into the base-class switches.
    ''' </summary>
    Private RESIZABLE_NS_DEFAULT As Boolean = False
    Private RESIZABLE_NS_LOCK As Boolean = True
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False


    Public Sub New()
        InitializeComponent()
    End Sub

    'Inizializza l'oggetto nel Pannello di progettazione
    Public Overrides Sub InizializzaOggetto(VersioneDatabase As Version, ModuloCorrente As TipoModulo, FontFormatString As String)
        'Solo se controllo non inizializzato
        If Not SwControlloInizializzato_internal Then
            'Indico che il controllo è inizializzato
            SwControlloInizializzato_internal = True

            'Le proprietà del controllo base
            VersioneDatabase_internal = VersioneDatabase
            FontStringaFormato_internal = FontFormatString
            'Tipo di modulo di stampa corrente
            TipoModuloCorrente_internal = ModuloCorrente
            'Propriet? obbligatorie
            NomeElemento_internal = NOME_ELEMENTO
            TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
            TipoElemento_internal = TIPO_ELEMENTO
            ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
            ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
            FontHasFormat_internal = HAS_FORMAT


            'Propriet? specifiche
            'L'oggetto è ridimensionabile?
            SwResizableNS_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSLock_internal = RESIZABLE_NS_LOCK

            SwResizableWE_internal = RESIZABLE_WE_DEFAULT
            SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
            SwResizableWELock_internal = RESIZABLE_WE_LOCK

            'Inizializza il controllo
            RigheElemento = 1

            ' DisegnaTabella builds the grid from the row settings, so it runs only after
            ' RigheElemento has been set.
            Me.DisegnaTabella()
        End If
    End Sub

    'Determina il tipo di compatibilità del controllo con il tipo di modulo
    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            ' Any module type outside the four ticket types keeps this default of not compatible.
            Dim CompatibilitàRitornata As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            'Solo per ticket
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_GENERICO Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Then
                ' Version comparison goes component by component: a database at 3.4.9 gives
                ' compatible but not yet supported, while 3.5.0 or later gives fully compatible.
                If VersioneDatabase_internal < New Version(3, 5, 0) Then
                    CompatibilitàRitornata = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    CompatibilitàRitornata = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If
            End If

            Return CompatibilitàRitornata
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds the grid from scratch. It clears rows and columns, adds ColonneElemento
    ''' image-and-text columns and one empty row per internal row count, puts the element name and
    ''' the unknown icon in the top-left cell as a placeholder, then sizes the control to the grid.
    ''' </summary>
    Friend Sub DisegnaTabella()
        Dim Riga As Integer

        GrigliaDati.Rows.Clear()
        ' Columns are cleared as well as rows, so a repeated call does not pile up extra columns.
        GrigliaDati.Columns.Clear()

        'Aggiunge le colonne all'oggetto
        For Riga = 1 To ColonneElemento
            Dim ColonnaAggiunta As New DataGridViewImageAndTextColumnModuloStampa
            GrigliaDati.Columns.Add(ColonnaAggiunta)
        Next

        'Aggiunge le righe all'oggetto
        For Riga = 1 To RigheElementoInterno_internal
            GrigliaDati.Rows.Add()
        Next

        ' With zero internal rows there is no cell (0,0), so the placeholder step is skipped.
        If RigheElementoInterno_internal > 0 Then
            CellaImmagineTabella = GrigliaDati.Rows(0).Cells(0)

            ' The placeholder text combines the element name with the compatibility state, so the
            ' designer can see whether the element will print data.
            CellaImmagineTabella.Testo = ValorizzaCella(NomeElemento_internal, CompatibilitàConModulo)
            CellaImmagineTabella.Immagine = Icone_global.ImageListDinamica.Images(Icone_global.IMMAGINE_ICONA_IGNOTO)
        End If

        'L'oggetto tabella ha una colonna, posizione costante 0,0
        GrigliaDati.Left = 0
        GrigliaDati.Top = 0
        Me.Width = GrigliaDati.Width
        ' With a border the height adds 2 pixels to row height times row count; for example, a
        ' 22-pixel row template and 3 rows give 68 with a border and 66 without.
        If SwBorder_internal Then
            Me.Height = GrigliaDati.RowTemplate.Height * GrigliaDati.Rows.Count + 2
        Else
            Me.Height = GrigliaDati.RowTemplate.Height * GrigliaDati.Rows.Count
        End If

        ' Cleared before ImpostaAmpiezzaColonne, which sets the column width only when this flag
        ' is false; swapping the two lines would leave the column at its old width.
        SwControlloDaInizializzare_internal = False
        Me.ImpostaAmpiezzaColonne()
    End Sub


    ''' <summary>
    ''' Returns how many pages the list needs: the workstation's hardware count divided by the rows
    ''' per page, rounded up. The non-compatible state, and every path that cannot read a count,
    ''' yields one page.
    ''' </summary>
    Public Overrides Function NumeroPagineRichieste(ByRef Oggetto As Object) As Integer
        Dim oggettoModulo As OggettoElencoOggettiInPostazione
        Dim righeIniziali As Short
        Dim cn As SqlClient.SqlConnection
        Dim cmd As SqlClient.SqlCommand
        Dim RdPostazioni As SqlClient.SqlDataReader = Nothing

        ' The caller passes the print module object; its server, database, organization and
        ' workstation identifiers drive the connection and the query.
        oggettoModulo = Oggetto

        Dim Errore As Boolean
        Dim Comando As String
        Dim sp As New SP(oggettoModulo.ConnectionTimeOut)

        'Se il modulo non supporta l'elemento nella versione corrente il numero di pagine ? uno
        If CompatibilitàConModulo <> TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE Then
            righeIniziali = 1
        Else
            cn = New SqlClient.SqlConnection(sp.StringaConnessione(oggettoModulo.NomeServer, oggettoModulo.NomeDataBase))
            Try
                cn.Open()
            Catch ex As Exception
                ' A failed open is only recorded, and the method then falls back to one page.
                Errore = True
            End Try
            If Not Errore Then
                ' Counts the Hardware rows of the workstation with the same joins to the type,
                ' manufacturer and model tables as the fill query.
                Comando = "Select count(*)"
                Comando = Comando & " from Hardware"
                Comando = Comando & " inner join TipiHardware"
                Comando = Comando & "   on Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione"
                Comando = Comando & "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware"
                Comando = Comando & " inner join ProduttoriHardware"
                Comando = Comando & "   on Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione"
                Comando = Comando & "   and Hardware.SIDTipoHardware = ProduttoriHardware.SIDTipoHardware"
                Comando = Comando & "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware"
                Comando = Comando & " inner join ModelliHardware"
                Comando = Comando & "   on Hardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione"
                Comando = Comando & "   and Hardware.SIDTipoHardware = ModelliHardware.SIDTipoHardware"
                Comando = Comando & "   and Hardware.SIDProduttoreHardware = ModelliHardware.SIDProduttoreHardware"
                Comando = Comando & "   and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware"
                Comando = Comando & " where Hardware.SIDOrganizzazione = @SIDOrganizzazione"
                Comando = Comando & "   and Hardware.SIDPostazione = @SIDPostazione"
                cmd = New SqlClient.SqlCommand(Comando, cn)
                ' Both identifiers are bound as parameters in their string form rather than joined
                ' into the SQL text.
                cmd.Parameters.AddWithValue("@SIDOrganizzazione", oggettoModulo.SIDOrganizzazione.ToString)
                cmd.Parameters.AddWithValue("@SIDPostazione", oggettoModulo.SIDPostazione.ToString)
                Try
                    RdPostazioni = cmd.ExecuteReader
                Catch ex As Exception
                    Errore = True
                End Try
                If Not Errore Then
                    With RdPostazioni
                        'Il reader ha dei valori?
                        If .HasRows Then
                            'Lo legge
                            Do While .Read
                                'Chiave elemento
                                righeIniziali = .GetInt32(0)

                                ' A workstation with no hardware returns a count of 0, which is
                                ' raised to 1 so the element still takes one page.
                                If righeIniziali < 1 Then
                                    righeIniziali = 1
                                End If
                            Loop
                            .Close()
                        Else
                            righeIniziali = 1
                        End If

                        .Close()
                    End With
                Else
                    righeIniziali = 1
                End If
                cn.Close()
            Else
                righeIniziali = 1
            End If

            'Generazione del numero di paginee richieeste
            If Me.RigheElemento < 1 Then
                ' A rows-per-page value below 1 is forced to 1 before it is used as the divisor,
                ' which also prevents a division by zero.
                Me.RigheElemento = 1
            End If

            'Determina il numero di pagine richiesto dall'oggetto
            If Int(righeIniziali / Me.RigheElemento) * Me.RigheElemento = righeIniziali Then
                righeIniziali = righeIniziali / Me.RigheElemento
            Else
                righeIniziali = Int(righeIniziali / Me.RigheElemento) + 1
            End If
        End If

        Return righeIniziali
    End Function

    'Gerena il valore dell'oggetto per la stampa
    Public Overrides Function GeneraValoreAutomatico(ByRef Oggetto As Object) As Boolean
        ' Routes to the placeholder filler when the element is not fully compatible, and to the
        ' query-based filler otherwise; the returned flag is whatever the chosen routine returns.
        Dim ErroreEsecuzione As Boolean

        'Solo per le versioni compatibili
        If CompatibilitàConModulo <> TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE Then
            ErroreEsecuzione = GeneraValoreAutomaticoNonCompatibile()
        Else
            ' The Select has only Case Else, so every database version that reaches this point
            ' uses GeneraValoreAutomatico350.
            Select Case VersioneDatabase_internal
                Case Else
                    ErroreEsecuzione = GeneraValoreAutomatico350(Oggetto)
            End Select
        End If

        Return ErroreEsecuzione
    End Function

    ''' <summary>
    ''' Fills every internal row with the not-compatible picture and the compact compatibility text
    ''' instead of data, and returns False.
    ''' </summary>
    Private Function GeneraValoreAutomaticoNonCompatibile() As Boolean
        Dim rigaCorrente As Integer

        'Pulisce la grid
        GrigliaDati.Rows.Clear()

        For rigaCorrente = 0 To Me.RigheElementoInterno_internal - 1
            'Aggiunge la riga
            GrigliaDati.Rows.Add()

            'Contenuto riga
            CellaImmagineTabella = GrigliaDati.Rows(rigaCorrente).Cells(0)
            CellaImmagineTabella.Immagine = PictureBoxNonCompatibile.Image
            CellaImmagineTabella.Testo = StringaCompatibilitàCompatta(CompatibilitàConModulo)
        Next

        'Errore esecuzione
        Return False
    End Function

    ''' <summary>
    ''' Builds the grid with one empty row per internal row count. It then reads the workstation's
    ''' hardware, sorted by type, manufacturer and model descriptions, and writes only the current
    ''' page's records into those rows, each with the dynamic icon for that hardware and, when
    ''' available, its extended description. It returns False on every path.
    ''' </summary>
    Private Function GeneraValoreAutomatico350(ByRef Oggetto As Object) As Boolean
        Dim mdl As OggettoElencoOggettiInPostazione = Oggetto
        Dim cn As SqlClient.SqlConnection
        Dim cmd As SqlClient.SqlCommand
        Dim RdOggettiHardware As SqlClient.SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim Comando As String
        Dim idElemento As Guid
        Dim elementoCorrente As Integer
        Dim sp As New SP(mdl.ConnectionTimeOut)

        cn = New SqlClient.SqlConnection(sp.StringaConnessione(mdl.NomeServer, mdl.NomeDataBase))
        Try
            cn.Open()
        Catch ex As Exception
            Errore = True
        End Try

        'Cancella tutte le righe
        GrigliaDati.Rows.Clear()

        ' Rows are added even when the connection failed, so the access-denied marker further down
        ' has a row 0 to write into.
        For elementoCorrente = 1 To Me.RigheElementoInterno_internal
            'Aggiunge la riga
            GrigliaDati.Rows.Add()
        Next

        If Not Errore Then
            Comando = "Select Hardware.SIDHardware"
            Comando = Comando & " from Hardware"
            Comando = Comando & " inner join TipiHardware"
            Comando = Comando & "   on Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione"
            Comando = Comando & "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware"
            Comando = Comando & " inner join ProduttoriHardware"
            Comando = Comando & "   on Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione"
            Comando = Comando & "   and Hardware.SIDTipoHardware = ProduttoriHardware.SIDTipoHardware"
            Comando = Comando & "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware"
            Comando = Comando & " inner join ModelliHardware"
            Comando = Comando & "   on Hardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione"
            Comando = Comando & "   and Hardware.SIDTipoHardware = ModelliHardware.SIDTipoHardware"
            Comando = Comando & "   and Hardware.SIDProduttoreHardware = ModelliHardware.SIDProduttoreHardware"
            Comando = Comando & "   and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware"
            Comando = Comando & " where Hardware.SIDOrganizzazione = @SIDOrganizzazione"
            Comando = Comando & "   and Hardware.SIDPostazione = @SIDPostazione"
            ' The order by fixes the sequence that the page window below slices.
            Comando = Comando & " order by TipiHardware.DescrizioneTipoHardware, ProduttoriHardware.DescrizioneProduttore, ModelliHardware.DescrizioneModello"
            cmd = New SqlClient.SqlCommand(Comando, cn)
            cmd.Parameters.AddWithValue("@SIDOrganizzazione", mdl.SIDOrganizzazione.ToString)
            cmd.Parameters.AddWithValue("@SIDPostazione", mdl.SIDPostazione.ToString)
            Try
                RdOggettiHardware = cmd.ExecuteReader
            Catch ex As Exception
                Errore = True
            End Try

            ' From here elementoCorrente counts records read, starting at 0; it no longer has
            ' anything to do with the row-adding loop above.
            elementoCorrente = 0
            If Not Errore Then
                ' A record is written only when its index falls in the current page. The page
                ' starts at (NumeroPagina-1)*RigheElemento, and the row slot is the index minus
                ' that start, which must be below the grid row count. For example, with 5 rows per
                ' page on page 2, records 5 to 9 land in rows 0 to 4 and the rest are read and
                ' skipped.
                With RdOggettiHardware
                    'Il reader ha dei valori?
                    If .HasRows Then
                        'Lo legge
                        Do While .Read
                            'Vedo se rientra nella pagina
                            If elementoCorrente >= (mdl.NumeroPagina - 1) * RigheElemento AndAlso elementoCorrente - ((mdl.NumeroPagina - 1) * RigheElemento) < GrigliaDati.Rows.Count Then
                                'Id elemento
                                idElemento = .GetGuid(0)

                                'Aggiunge l'icona del risultato
                                CellaImmagineTabella = GrigliaDati.Rows(elementoCorrente - ((mdl.NumeroPagina - 1) * RigheElemento)).Cells(0)
                                ' The icon is taken from the dynamic image list, keyed by a code
                                ' that Icone_global derives for this hardware identifier.
                                CellaImmagineTabella.Immagine = Icone_global.ImageListDinamica.Images(Icone_global.CodiceIconaDinamicaPerSIDHardware(mdl.NomeServer, mdl.NomeDataBase, mdl.SIDOrganizzazione, idElemento))
                                CellaImmagineTabella.Testo = idElemento.ToString

                                ' On True the extended description is read from
                                ' Icone_global.StringaHardwareCorrente, shared state filled by the
                                ' call just made, so nothing should run between the two; on False
                                ' the cell keeps the identifier text.
                                If Icone_global.GeneraStringaEstesaDescrizioneOggettoHardwarePerModuloStampaPostazione(mdl.NomeServer, mdl.NomeDataBase, mdl.SIDOrganizzazione, idElemento) Then
                                    CellaImmagineTabella.Testo = Icone_global.StringaHardwareCorrente
                                Else
                                    CellaImmagineTabella.Testo = idElemento.ToString
                                End If
                            End If

                            ' Incremented for every record, including those outside the page, so
                            ' the index stays aligned with the sorted result.
                            elementoCorrente += 1
                        Loop

                        'Chiude il reader
                        .Close()
                    End If

                    .Close()
                End With
            Else
                'Aggiunge l'icona del risultato
                CellaImmagineTabella = GrigliaDati.Rows(elementoCorrente).Cells(0)
                ' A failed query marks only row 0 with the access-denied text and the forbidden
                ' icon; the other rows stay empty.
                CellaImmagineTabella.Testo = My.Resources.ACCESSO_NEGATO
                CellaImmagineTabella.Immagine = Icone_global.ImageListDinamica.Images(Icone_global.IMMAGINE_ICONA_IGNOTO_VIETATO)
            End If

            'Chiude la connessione
            cn.Close()
        Else
            ' Reset so that the access-denied marker below targets the first row.
            elementoCorrente = 0

            'Aggiunge l'icona del risultato
            CellaImmagineTabella = GrigliaDati.Rows(elementoCorrente).Cells(0)
            ' A failed connection marks only the first cell. The grid is rebuilt empty first, so
            ' the other rows are blank.
            CellaImmagineTabella.Testo = My.Resources.ACCESSO_NEGATO
            CellaImmagineTabella.Immagine = Icone_global.ImageListDinamica.Images(Icone_global.IMMAGINE_ICONA_IGNOTO_VIETATO)
        End If

        'Errore esecuzione
        Return False
    End Function

    ''' <summary>
    ''' Makes the single column as wide as the control itself. It is skipped while the control still
    ''' awaits initialization, which is why DisegnaTabella clears that flag first.
    ''' </summary>
    Friend Overrides Sub ImpostaAmpiezzaColonne()
        'Riposiziona il controllo dopo il controllo della griglia dati
        'L'ampiezza della colonna ? obbligatoriamente fissata (stessa ampiezza dell'intera grid)
        If Not SwControlloDaInizializzare_internal Then
            GrigliaDati.Columns.Item(0).Width = Me.Width
        End If
    End Sub

    ''' <summary>
    ''' Fixed at one column; DisegnaTabella uses this count when it adds columns, and
    ''' ImpostaAmpiezzaColonne sizes only column 0.
    ''' </summary>
    Public Overrides ReadOnly Property ColonneElemento As Byte
        Get
            Return 1
        End Get
    End Property

End Class
