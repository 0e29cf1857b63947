Imports LanleRix.StoredProcedures
Imports System.Data.SqlClient

''' <summary>
''' Body of the accessory services table for ticket layouts. It is two columns, description and
''' quantity, spread over as many pages as the call's services require.
''' </summary>
Public Class OggettoTabellaTicketServiziAccessori

#Region "Parametri di inizializzazione"
    ''' <summary>
    ''' The name is built from localized resources, so it follows the UI language.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" + PREFISSO_ST + ": " + My.Resources.Tabella_servizi_accessori.ToUpper + "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TABELLA
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.ST_TABELLA_SERVIZI_ACCESSORI_CORPO
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET
    Private RESIZABLE_NS_DEFAULT As Boolean = False            'Non viene considerato se 'RESIZABLE_NS_LOCK è impostato a True
    Private RESIZABLE_NS_LOCK As Boolean = True
    Private RESIZABLE_WE_DEFAULT As Boolean = True            'Non viene considerato se 'RESIZABLE_WE_LOCK è impostato a True
    Private RESIZABLE_WE_LOCK As Boolean = False
#End Region

    Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

    End Sub

    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version,
                                            ByVal ModuloCorrente As TipoModulo,
                                            ByVal FontFormatString As String)

        ' Initialization runs only once per instance. Later calls, even with a different module
        ' type, are ignored.
        If SwControlloInizializzato_internal = False Then

            'Setup della variabili standard 
            SwControlloInizializzato_internal = True
            VersioneDatabase_internal = VersioneDatabase
            FontStringaFormato_internal = FontFormatString

            TipoModuloCorrente_internal = ModuloCorrente

            NomeElemento_internal = NOME_ELEMENTO
            TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
            TipoElemento_internal = TIPO_ELEMENTO
            ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
            ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
            FontHasFormat_internal = HAS_FORMAT

            SwResizableNS_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSLock_internal = RESIZABLE_NS_LOCK
            SwResizableWE_internal = RESIZABLE_WE_DEFAULT
            SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
            SwResizableWELock_internal = RESIZABLE_WE_LOCK

            'Setup delle variabili specifiche dell'elemento della stampa
            Me.RigheElemento = 1              'Deve essere fissata a priori, per poter settare le larghezze fisse


            'Eventuali azioni aggiuntive nel caso l'inizializzazione avviene per la prima volta
            'Setup delle colonne e delle righe della tabella
            DisegnaTabella()

        End If

    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo() As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim SwCompatibile As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            ' The element is compatible only with these four ticket module types. Any other type
            ' gets the non-compatible text and a single page.
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_GENERICO Or
                TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Or
                TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or
                TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Then
                SwCompatibile = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
            End If

            Return SwCompatibile
        End Get
    End Property

    Public Sub DisegnaTabella()

        'Variabili locali
        Dim i As Integer

        'Pulisce la griglia dall'eventuale carattere di formato
        GrigliaDati.Rows.Clear()
        GrigliaDati.Columns.Clear()

        'Inserimento delle colonne
        For i = 1 To ColonneElemento
            Dim NewColonna = New DataGridViewTextBoxColumn
            GrigliaDati.Columns.Add(NewColonna)
        Next

        'Inseimento della righe
        For i = 1 To RigheElementoInterno_internal
            GrigliaDati.Rows.Add()
        Next

        'Inizializzazione delle variabili
        If RigheElementoInterno_internal > 0 Then
            ' At layout time the first cell shows the element name together with its compatibility
            ' state.
            CellaTabella = GrigliaDati.Rows(0).Cells(0)
            CellaTabella.Value = ValorizzaCella(NomeElemento_internal, CompatibilitàConModulo)
        End If

        'Settaggio variabili di proprietà dell'oggetto
        GrigliaDati.Left = 0
        GrigliaDati.Top = 0

        ' Width is copied from the grid before the column widths are set, and the 80/20 split is
        ' then taken from this width.
        Me.Width = GrigliaDati.Width
        If SwBorder_internal = True Then
            ' Height is the template row height times the row count, plus 2 for the border lines.
            ' For example, rows 22 high × 3 rows + 2 = 68.
            Me.Height = GrigliaDati.RowTemplate.Height * GrigliaDati.Rows.Count + 2
        Else
            Me.Height = GrigliaDati.RowTemplate.Height * GrigliaDati.Rows.Count
        End If

        'Indica l'avvenuta inizializzazione della tabella
        SwControlloDaInizializzare_internal = False

        'Allargamento automatico della tabella, se possibile
        ImpostaAmpiezzaColonne()

    End Sub

    Public Overrides Function NumeroPagineRichieste(ByRef Oggetto As Object) As Integer
        'Variabili Locali
        Dim NumeroOccorrenze As Short

        'Definizione del tipo di oggetto chiamante
        Dim OggettoElementoChiamante As OggettoElencoServiziAccessori = Oggetto

        'Variabili necessarie per il load della tabella dello storico
        Dim SwErrore As Boolean
        Dim MyConnectionLocal As SqlConnection
        Dim Readers As SqlDataReader = Nothing
        Dim MyCommand As SqlCommand
        Dim Stringa As String


        'Load della tabella dei servizi accessori
        Dim SP As New SP(OggettoElementoChiamante.ConnectionTimeOut)
        SwErrore = False
        ' A non-compatible element always takes exactly one page and never opens a database
        ' connection. It only shows the compatibility text.
        If CompatibilitàConModulo <> TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE Then     'Se l'elemento non è compatibile, allora vado a caricare il testo della descrizione della compatibilità
            NumeroOccorrenze = 1
        Else
            ' The connection is built from the server and database names carried by the calling
            ' object, with that object's timeout.
            MyConnectionLocal = New SqlConnection(SP.StringaConnessione(OggettoElementoChiamante.NomeServer, OggettoElementoChiamante.NomeDataBase))
            Try
                ' Any failure while opening the connection is caught and only sets SwErrore. The
                ' caller then gets one page carrying the error text instead of an exception.
                MyConnectionLocal.Open()
            Catch ex As Exception
                SwErrore = True
            End Try

            'Apertura della connessione al database
            If SwErrore = False Then

                'Conteggio dei servizi accessori della chiamata
                Stringa = "Select count(*)"
                ' The filters here must stay the same as those on the list query in
                ' GeneraValoreAutomatico250. Otherwise the page count will not match the rows
                ' actually printed.
                Stringa = Stringa & " from StoricoChiamateServiziAccessori"
                Stringa = Stringa & " where SIDOrganizzazione = @SIDOrganizzazione"
                Stringa = Stringa & "   and AnnoRiferimento = @AnnoRiferimento"
                Stringa = Stringa & "   and NumeroChiamata = @NumeroChiamata"

                MyCommand = New SqlCommand(Stringa, MyConnectionLocal)
                ' The organization SID is sent as a string, so the parameter is typed as text.
                MyCommand.Parameters.AddWithValue("@SIDOrganizzazione", OggettoElementoChiamante.SIDOrganizzazione.ToString)
                ' CInt makes the year parameter an int, whatever numeric type AnnoRiferimento has.
                MyCommand.Parameters.AddWithValue("@AnnoRiferimento", CInt(OggettoElementoChiamante.AnnoRiferimento))
                MyCommand.Parameters.AddWithValue("@NumeroChiamata", OggettoElementoChiamante.NumeroChiamata)
                Try
                    Readers = MyCommand.ExecuteReader
                Catch ex As Exception
                    SwErrore = True
                End Try


                If SwErrore = False Then
                    With Readers

                        'Lettura del risultato
                        If .HasRows Then
                            Do While .Read
                                ' count(*) is an SQL int, which is why GetInt32 is used here.
                                NumeroOccorrenze = .GetInt32(0)


                                'L'elemento è obbligato ad essere presente una volta
                                If NumeroOccorrenze < 1 Then
                                    NumeroOccorrenze = 1
                                End If

                            Loop

                            'Chiusura del datareader
                            .Close()
                        Else
                            ' With no result row the element still gets a single page.
                            NumeroOccorrenze = 1

                        End If

                        'Chiusura del datareader
                        .Close()
                    End With
                Else
                    'In caso di errore di accesso, mette comunque una riga finta, così in caso di stampa viene cmq visualizzato l'errore
                    NumeroOccorrenze = 1

                End If

                'Chiusura della connessione con il database
                MyConnectionLocal.Close()
            Else
                'In caso di mancata connessione al database, mette comunque una riga finta, così in caso di stampa viene cmq visualizzato l'errore
                NumeroOccorrenze = 1

            End If
            ' Rows per page is forced to at least 1 so the page division below never divides by
            ' zero.
            If RigheElemento < 1 Then
                RigheElemento = 1
            End If

            ' Pages needed is the row count divided by the rows per page, rounded up. "/" gives a
            ' Double and Int truncates it, so an exact multiple keeps the quotient and anything
            ' else adds one. With 7 services and 3 rows per page, Int(7/3)*3 = 6 ≠ 7, giving 3
            ' pages; with 6 services it gives 2.
            If Int(NumeroOccorrenze / RigheElemento) * RigheElemento = NumeroOccorrenze Then
                NumeroOccorrenze = NumeroOccorrenze / RigheElemento
            Else
                NumeroOccorrenze = Int(NumeroOccorrenze / RigheElemento) + 1
            End If

        End If

        'Ritorna il numero di pagine calcolato
        Return NumeroOccorrenze

    End Function

    ''' <summary>
    ''' Returns True only when an error occurred. The non-compatible branch always returns False.
    ''' </summary>
    Public Overrides Function GeneraValoreAutomatico(ByRef Oggetto As Object) As Boolean

        'Varaibili locali
        Dim SwErrore As Boolean = False

        If CompatibilitàConModulo <> TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE Then     'Se l'elemento non è compatibile, allora vado a caricare il testo della descrizione della compatibilità
            SwErrore = GeneraValoreAutomaticoNonCompatibile()
        Else
            ' A compatible element loads the services from the database for the current page.
            SwErrore = GeneraValoreAutomatico250(Oggetto)
        End If
        'Ritorno di eventuali errori
        Return SwErrore

    End Function

    Private Function GeneraValoreAutomaticoNonCompatibile() As Boolean
        GrigliaDati.Rows.Clear()
        ' The rows are rebuilt from the internal row count, and every row gets the compact
        ' compatibility text.
        For i As Integer = 0 To RigheElementoInterno_internal - 1
            GrigliaDati.Rows.Add()
            CellaTabella = GrigliaDati.Rows(i).Cells(0)
            CellaTabella.Value = StringaCompatibilitàCompatta(CompatibilitàConModulo)
        Next

        Return False
    End Function

    Private Function GeneraValoreAutomatico250(ByRef Oggetto As Object) As Boolean
        'Definizione del tipo di oggetto chiamante
        Dim OggettoElementoChiamante As OggettoElencoServiziAccessori = Oggetto
        Dim SwErrore As Boolean

        'Variabili utilizzate nella funzione
        Dim MyConnectionLocal As SqlConnection
        Dim MyCommand As SqlCommand
        Dim Stringa As String
        Dim Readers As SqlDataReader = Nothing
        Dim j As Integer

        'Load della tabella dei servizi accessori
        Dim SP As New SP(OggettoElementoChiamante.ConnectionTimeOut)
        MyConnectionLocal = New SqlConnection(SP.StringaConnessione(OggettoElementoChiamante.NomeServer, OggettoElementoChiamante.NomeDataBase))
        Try
            MyConnectionLocal.Open()
        Catch ex As Exception
            SwErrore = True
        End Try

        'Inizializzazione dell'elenco dei servizi
        For Each RigaServizio As DataGridViewRow In GrigliaDati.Rows
            RigaServizio.Cells(0).Value = ""
            RigaServizio.Cells(1).Value = ""
        Next

        'Apertura della connessione al database
        If SwErrore = False Then

            'Apertura della lista dei servizi accessori della chiamata
            Stringa = "Select ServiziAccessori.DescrizioneServizioAccessorio,"
            Stringa = Stringa & " StoricoChiamateServiziAccessori.ServizioAccessorioQuantità"
            Stringa = Stringa & " from StoricoChiamateServiziAccessori"
            Stringa = Stringa & " inner join ServiziAccessori"
            Stringa = Stringa & "   on (StoricoChiamateServiziAccessori.SIDServizioAccessorio = ServiziAccessori.SIDServizioAccessorio)"
            Stringa = Stringa & " where StoricoChiamateServiziAccessori.SIDOrganizzazione = @SIDOrganizzazione"
            Stringa = Stringa & "   and StoricoChiamateServiziAccessori.AnnoRiferimento = @AnnoRiferimento"
            Stringa = Stringa & "   and StoricoChiamateServiziAccessori.NumeroChiamata = @NumeroChiamata"

            ' The query runs again for every page, so this ordering is what keeps each page's
            ' slice consistent with the previous ones. Without a fixed order the same service
            ' could appear on two pages or on none.
            Stringa = Stringa & " order by ServiziAccessori.DescrizioneServizioAccessorio"

            MyCommand = New SqlCommand(Stringa, MyConnectionLocal)
            MyCommand.Parameters.AddWithValue("@SIDOrganizzazione", OggettoElementoChiamante.SIDOrganizzazione.ToString)
            MyCommand.Parameters.AddWithValue("@AnnoRiferimento", CInt(OggettoElementoChiamante.AnnoRiferimento))
            MyCommand.Parameters.AddWithValue("@NumeroChiamata", OggettoElementoChiamante.NumeroChiamata)
            Try
                Readers = MyCommand.ExecuteReader
            Catch ex As Exception
                SwErrore = True
            End Try

            j = 0
            'Se non c'è stato un errore di accesso... aggiungo la descrizione
            If SwErrore = False Then
                With Readers
                    'Lettura del risultato
                    If .HasRows Then
                        Do While .Read
                            ' Only the rows for the current page are placed, assuming NumeroPagina
                            ' starts at 1. Page N covers reader indexes from (N-1)*RigheElemento
                            ' up to that start plus the grid row count. With NumeroPagina 2,
                            ' RigheElemento 3 and 3 grid rows, reader rows 3, 4 and 5 go into grid
                            ' rows 0, 1 and 2, and all other rows are skipped.
                            If (j >= (OggettoElementoChiamante.NumeroPagina - 1) * RigheElemento) AndAlso
                                (j - ((OggettoElementoChiamante.NumeroPagina - 1) * RigheElemento) < GrigliaDati.Rows.Count) Then
                                CellaTabella = GrigliaDati.Rows(j - ((OggettoElementoChiamante.NumeroPagina - 1) * RigheElemento)).Cells(0)
                                ' GetString throws on a NULL description. Trim removes padding
                                ' from fixed-length values before printing.
                                CellaTabella.Value = Trim(.GetString(0))
                                CellaTabella = GrigliaDati.Rows(j - ((OggettoElementoChiamante.NumeroPagina - 1) * RigheElemento)).Cells(1)
                                ' GetInt16 does no conversion, so the quantity column must be a
                                ' smallint. Any other SQL type makes this read throw.
                                CellaTabella.Value = .GetInt16(1)
                            End If
                            j += 1
                        Loop

                        'Chiusura del datareader
                        .Close()
                    End If
                    'Chiusura del datareader
                    .Close()
                End With
            Else
                'In caso di errore di accesso, mette comunque una descrizione finta, così in caso di stampa viene cmq visualizzato l'errore
                CellaTabella = GrigliaDati.Rows(j).Cells(0)
                CellaTabella.Value = My.Resources.ACCESSO_NEGATO
            End If

            'Chiusura della connessione con il database
            MyConnectionLocal.Close()
        Else
            'In caso di mancata connessione al database, mette comunque una descrizione finta, così in caso di stampa viene cmq visualizzato l'errore
            CellaTabella = GrigliaDati.Rows(j).Cells(0)
            CellaTabella.Value = My.Resources.ACCESSO_NEGATO

        End If

        Return SwErrore

    End Function

    Public Overrides Sub StampaOggetto(ByRef e As System.Drawing.Printing.PrintPageEventArgs)

        'Inizializzazione delle variabili
        Dim RectPos As RectangleF         'Poszione e dimansione del controllo 
        Dim BorderPos As Rectangle         'Poszione e dimansione del border  
        Dim BorderPenStyle As Pen

        Dim SfondoBrush As SolidBrush
        Dim SfondoCaratterePieno As SolidBrush

        'Formattazione sottostringhe quando eccendono la riga
        Dim StrFormatAllinea = New StringFormat

        Dim Dimensione As Size

        'variabili per lo scroll delle colonne e delle righe
        Dim Index_col As Short = Nothing
        Dim OffSet_colonna As Integer = Nothing
        Dim OffSet_riga As Integer = Nothing

        '==========================================================================================
        'Configurazione della stampa
        Dim DimensioneFoglio As SizeF

        'Dimensione del documento
        DimensioneFoglio = New Size(DocumentoCorrenteWidth_global, DocumentoCorrenteHeight_global)

        'Allineamento della pagina
        StrFormatAllinea.Trimming = StringTrimming.Word

        'Rotazione del foglio
        Select Case DocumentoCorrenteRotazione_global
            ' Before drawing, the origin is moved to the corner that becomes top-left after
            ' rotating, and then the axes are rotated, so rotated content stays on the sheet. In
            ' landscape the sheet's width and height swap roles. For example, at 90 degrees in
            ' portrait the origin moves right by the sheet width and then turns 90 degrees.
            Case GradiDiRotazione.G_0
                e.Graphics.TranslateTransform(0, 0)
                e.Graphics.RotateTransform(0)
            Case GradiDiRotazione.G_90
                If DocumentoCorrenteLandscape_global = True Then
                    e.Graphics.TranslateTransform(DimensioneFoglio.Height, 0)
                Else
                    e.Graphics.TranslateTransform(DimensioneFoglio.Width, 0)
                End If
                e.Graphics.RotateTransform(90)
            Case GradiDiRotazione.G_180
                If DocumentoCorrenteLandscape_global = True Then
                    e.Graphics.TranslateTransform(DimensioneFoglio.Height, DimensioneFoglio.Width)
                Else
                    e.Graphics.TranslateTransform(DimensioneFoglio.Width, DimensioneFoglio.Height)
                End If
                e.Graphics.RotateTransform(180)
            Case GradiDiRotazione.G_270
                If DocumentoCorrenteLandscape_global = True Then
                    e.Graphics.TranslateTransform(0, DimensioneFoglio.Width)
                Else
                    e.Graphics.TranslateTransform(0, DimensioneFoglio.Height)
                End If
                e.Graphics.RotateTransform(270)
        End Select
        'Fine della configurazione della pagina
        '==========================================================================================


        For Each RigaTabella In GrigliaDati.Rows
            For Each ColonnaTabella In GrigliaDati.Columns

                'Estrazione della cella corrente
                CellaTabella = RigaTabella.Cells(ColonnaTabella.Index)

                'Valori di offset della cella della tabella (necessario per ottenere le posizioni assolute della cella all'interno della tabella)
                Dimensione = CellaTabella.Size

                'Ciclo for utilizzato per calcolare l'offset della cella
                OffSet_colonna = 0
                For Index_col = 0 To (ColonnaTabella.Index - 1)
                    OffSet_colonna += GrigliaDati.Columns(Index_col).Width
                Next

                OffSet_riga = 0
                For Index_col = 0 To (RigaTabella.Index - 1)
                    OffSet_riga += GrigliaDati.Rows(Index_col).Height
                Next

                'Conversione delle dimensioni e della posizione in base alle dimensioni e alla risoluzione del foglio
                RectPos.X = (Me.Left + OffSet_colonna) * CoefficienteDisplacement_X_global
                RectPos.Y = (Me.Top + OffSet_riga) * CoefficienteDisplacement_Y_global
                RectPos.Width = (Dimensione.Width) * CoefficienteDisplacement_X_global
                RectPos.Height = (Dimensione.Height) * CoefficienteDisplacement_Y_global

                ' The border uses an integer Rectangle, so its coordinates are the rounded
                ' floating-point values. It can differ by a fraction of a unit from the filled
                ' area.
                BorderPos.X = RectPos.X
                BorderPos.Y = RectPos.Y
                BorderPos.Width = RectPos.Width
                BorderPos.Height = RectPos.Height

                ' Background and text colors come from the grid's selection colors, not its normal
                ' colors. Changing those grid styles changes the printed output.
                SfondoBrush = New SolidBrush(GrigliaDati.DefaultCellStyle.SelectionBackColor)
                e.Graphics.FillRectangle(SfondoBrush, RectPos)
                SfondoBrush.Dispose()

                'Stampo a video il riquadro rappresentante il controllo
                If SwBorder_internal = True Then
                    BorderPenStyle = New Pen(Color.Black)
                    e.Graphics.DrawRectangle(BorderPenStyle, BorderPos)
                    BorderPenStyle.Dispose()
                End If

                'Stampo il testo del controllo
                SfondoCaratterePieno = New SolidBrush(GrigliaDati.DefaultCellStyle.SelectionForeColor)
                ' In the body the description is left-aligned and the quantity right-aligned. In
                ' the header both labels are left-aligned.
                Select Case ColonnaTabella.Index
                    Case 0
                        StrFormatAllinea.Alignment = StringAlignment.Near
                    Case 1
                        StrFormatAllinea.Alignment = StringAlignment.Far
                End Select


                StrFormatAllinea.LineAlignment = StringAlignment.Center
                ' NoWrap combined with word trimming keeps each cell on one line. Text wider than
                ' the cell is cut at a word boundary.
                StrFormatAllinea.FormatFlags = StrFormatAllinea.FormatFlags Or StringFormatFlags.NoWrap
                e.Graphics.DrawString(CellaTabella.Value, GrigliaDati.Font, SfondoCaratterePieno, RectPos, StrFormatAllinea)
                SfondoCaratterePieno.Dispose()

            Next
        Next

        'ReSetta delle impostazione della pagina (rimuove le rotazioni)
        e.Graphics.ResetTransform()
        StrFormatAllinea.Dispose()

    End Sub

    Friend Overrides Sub ImpostaAmpiezzaColonne()

        ' Widths are set only after DisegnaTabella has created the columns and cleared this flag.
        ' Before that, the columns indexed below may not exist.
        If SwControlloDaInizializzare_internal = False Then
            'Allargamento automatico della tabella
            'IMPOSTAZIONE DIMENSIONE FORZATA
            GrigliaDati.Columns(0).Width = Me.Width * 80 / 100
            GrigliaDati.Columns(1).Width = Me.Width * 20 / 100
        End If

    End Sub

    ''' <summary>
    ''' There are always two columns, description and quantity. Code elsewhere in this class reads
    ''' Cells(1) and Columns(1), so this cannot drop below 2.
    ''' </summary>
    Public Overrides ReadOnly Property ColonneElemento() As Byte
        Get
            Return (2)
        End Get
    End Property
End Class

''' <summary>
''' Single header row for the accessory services table, with fixed labels above the description and
''' quantity columns.
''' </summary>
Public Class OggettoTabellaTicketServiziAccessoriIntestazione

#Region "Parametri di inizializzazione"
    Private NOME_ELEMENTO As String = "[" + PREFISSO_ST + ": " + My.Resources.Tabella_servizi_accessori.ToUpper + " (" + My.Resources.Intestazione.ToUpper + ")]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TABELLA
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.ST_TABELLA_SERVIZI_ACCESSORI_INTESTAZIONE
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET
    Private RESIZABLE_NS_DEFAULT As Boolean = False            'Non viene considerato se 'RESIZABLE_NS_LOCK è impostato a True
    Private RESIZABLE_NS_LOCK As Boolean = True
    Private RESIZABLE_WE_DEFAULT As Boolean = True            'Non viene considerato se 'RESIZABLE_WE_LOCK è impostato a True
    Private RESIZABLE_WE_LOCK As Boolean = False
#End Region

    Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

    End Sub

    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version,
                                            ByVal ModuloCorrente As TipoModulo,
                                            ByVal FontFormatString As String)

        If SwControlloInizializzato_internal = False Then

            'Setup della variabili standard 
            SwControlloInizializzato_internal = True
            VersioneDatabase_internal = VersioneDatabase
            FontStringaFormato_internal = FontFormatString

            TipoModuloCorrente_internal = ModuloCorrente

            NomeElemento_internal = NOME_ELEMENTO
            TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
            TipoElemento_internal = TIPO_ELEMENTO
            ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
            ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
            FontHasFormat_internal = HAS_FORMAT

            SwResizableNS_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSLock_internal = RESIZABLE_NS_LOCK
            SwResizableWE_internal = RESIZABLE_WE_DEFAULT
            SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
            SwResizableWELock_internal = RESIZABLE_WE_LOCK

            'Setup delle variabili specifiche dell'elemento della stampa
            Me.RigheElemento = 1              'Deve essere fissata a priori, per poter settare le larghezze fisse

            'Eventuali azioni aggiuntive nel caso l'inizializzazione avviene per la prima volta
            'Setup delle colonne e delle righe della tabella
            DisegnaTabella()

        End If

    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo() As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim SwCompatibile As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            ' Compatibility uses the same four ticket module types as the body table, so header
            ' and body are accepted or rejected together.
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_GENERICO Or
                TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Or
                TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or
                TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Then
                SwCompatibile = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
            End If

            Return SwCompatibile
        End Get
    End Property

    Public Sub DisegnaTabella()

        'Variabili locali
        Dim i As Integer

        'Pulisce la griglia dall'eventuale carattere di formato
        GrigliaDati.Rows.Clear()
        GrigliaDati.Columns.Clear()

        'Inserimento delle colonne
        For i = 1 To ColonneElemento
            Dim NewColonna = New DataGridViewTextBoxColumn
            GrigliaDati.Columns.Add(NewColonna)
        Next

        'Inseimento della righe
        For i = 1 To RigheElementoInterno_internal
            GrigliaDati.Rows.Add()
        Next

        'Inizializzazione delle variabili
        If RigheElementoInterno_internal > 0 Then
            ' The header row holds fixed resource labels for description and quantity and never
            ' reads the database.
            CellaTabella = GrigliaDati.Rows(0).Cells(0)
            CellaTabella.Value = My.Resources.Descrizione_servizio
            CellaTabella = GrigliaDati.Rows(0).Cells(1)
            CellaTabella.Value = My.Resources.Quantità

        End If

        'Settaggio variabili di proprietà dell'oggetto
        GrigliaDati.Left = 0
        GrigliaDati.Top = 0

        Me.Width = GrigliaDati.Width
        If SwBorder_internal = True Then
            Me.Height = GrigliaDati.RowTemplate.Height * GrigliaDati.Rows.Count + 2
        Else
            Me.Height = GrigliaDati.RowTemplate.Height * GrigliaDati.Rows.Count
        End If

        'Indica l'avvenuta inizializzazione della tabella
        SwControlloDaInizializzare_internal = False

        'Allargamento automatico della tabella, se possibile
        ImpostaAmpiezzaColonne()

    End Sub

    Public Overrides Sub StampaOggetto(ByRef e As System.Drawing.Printing.PrintPageEventArgs)

        'Inizializzazione delle variabili
        Dim RectPos As RectangleF         'Poszione e dimansione del controllo 
        Dim BorderPos As Rectangle         'Poszione e dimansione del border  
        Dim BorderPenStyle As Pen

        Dim SfondoBrush As SolidBrush
        Dim SfondoCaratterePieno As SolidBrush

        'Formattazione sottostringhe quando eccendono la riga
        Dim StrFormatAllinea = New StringFormat

        Dim Dimensione As Size

        'variabili per lo scroll delle colonne e delle righe
        Dim Index_col As Short = Nothing
        Dim OffSet_colonna As Integer = Nothing
        Dim OffSet_riga As Integer = Nothing

        '==========================================================================================
        'Configurazione della stampa
        Dim DimensioneFoglio As SizeF

        'Dimensione del documento
        DimensioneFoglio = New Size(DocumentoCorrenteWidth_global,
                        DocumentoCorrenteHeight_global)

        'Allineamento della pagina
        StrFormatAllinea.Trimming = StringTrimming.Word

        'Rotazione del foglio
        Select Case DocumentoCorrenteRotazione_global
            Case GradiDiRotazione.G_0
                e.Graphics.TranslateTransform(0, 0)
                e.Graphics.RotateTransform(0)
            Case GradiDiRotazione.G_90
                If DocumentoCorrenteLandscape_global = True Then
                    e.Graphics.TranslateTransform(DimensioneFoglio.Height, 0)
                Else
                    e.Graphics.TranslateTransform(DimensioneFoglio.Width, 0)
                End If
                e.Graphics.RotateTransform(90)
            Case GradiDiRotazione.G_180
                If DocumentoCorrenteLandscape_global = True Then
                    e.Graphics.TranslateTransform(DimensioneFoglio.Height, DimensioneFoglio.Width)
                Else
                    e.Graphics.TranslateTransform(DimensioneFoglio.Width, DimensioneFoglio.Height)
                End If
                e.Graphics.RotateTransform(180)
            Case GradiDiRotazione.G_270
                If DocumentoCorrenteLandscape_global = True Then
                    e.Graphics.TranslateTransform(0, DimensioneFoglio.Width)
                Else
                    e.Graphics.TranslateTransform(0, DimensioneFoglio.Height)
                End If
                e.Graphics.RotateTransform(270)
        End Select
        'Fine della configurazione della pagina
        '==========================================================================================


        For Each RigaTabella In GrigliaDati.Rows
            For Each ColonnaTabella In GrigliaDati.Columns

                'Estrazione della cella corrente
                CellaTabella = RigaTabella.Cells(ColonnaTabella.Index)

                'Valori di offset della cella della tabella (necessario per ottenere le posizioni assolute della cella all'interno della tabella)
                Dimensione = CellaTabella.Size

                'Ciclo for utilizzato per calcolare l'offset della cella
                OffSet_colonna = 0
                For Index_col = 0 To (ColonnaTabella.Index - 1)
                    OffSet_colonna += GrigliaDati.Columns(Index_col).Width
                Next

                OffSet_riga = 0
                For Index_col = 0 To (RigaTabella.Index - 1)
                    OffSet_riga += GrigliaDati.Rows(Index_col).Height
                Next

                'Conversione delle dimensioni e della posizione in base alle dimensioni e alla risoluzione del foglio
                RectPos.X = (Me.Left + OffSet_colonna) * CoefficienteDisplacement_X_global
                RectPos.Y = (Me.Top + OffSet_riga) * CoefficienteDisplacement_Y_global
                RectPos.Width = (Dimensione.Width) * CoefficienteDisplacement_X_global
                RectPos.Height = (Dimensione.Height) * CoefficienteDisplacement_Y_global

                BorderPos.X = RectPos.X
                BorderPos.Y = RectPos.Y
                BorderPos.Width = RectPos.Width
                BorderPos.Height = RectPos.Height

                SfondoBrush = New SolidBrush(GrigliaDati.DefaultCellStyle.SelectionBackColor)
                e.Graphics.FillRectangle(SfondoBrush, RectPos)
                SfondoBrush.Dispose()

                'Stampo a video il riquadro rappresentante il controllo
                If SwBorder_internal = True Then
                    BorderPenStyle = New Pen(Color.Black)
                    e.Graphics.DrawRectangle(BorderPenStyle, BorderPos)
                    BorderPenStyle.Dispose()
                End If

                'Stampo il testo del controllo
                SfondoCaratterePieno = New SolidBrush(GrigliaDati.DefaultCellStyle.SelectionForeColor)
                Select Case ColonnaTabella.Index
                    Case 0
                        StrFormatAllinea.Alignment = StringAlignment.Near
                    Case 1
                        StrFormatAllinea.Alignment = StringAlignment.Near
                End Select


                StrFormatAllinea.LineAlignment = StringAlignment.Center
                StrFormatAllinea.FormatFlags = StrFormatAllinea.FormatFlags Or StringFormatFlags.NoWrap
                e.Graphics.DrawString(CellaTabella.Value, GrigliaDati.Font, SfondoCaratterePieno, RectPos, StrFormatAllinea)
                SfondoCaratterePieno.Dispose()

            Next
        Next

        'ReSetta delle impostazione della pagina (rimuove le rotazioni)
        e.Graphics.ResetTransform()
        StrFormatAllinea.Dispose()

    End Sub

    Friend Overrides Sub ImpostaAmpiezzaColonne()

        If SwControlloDaInizializzare_internal = False Then
            'Allargamento automatico della tabella
            'IMPOSTAZIONE DIMENSIONE FORZATA
            GrigliaDati.Columns(0).Width = Me.Width * 80 / 100
            GrigliaDati.Columns(1).Width = Me.Width * 20 / 100
        End If

    End Sub

    ''' <summary>
    ''' The header has two columns, matching the body, and its labels are written to Cells(0) and
    ''' Cells(1).
    ''' </summary>
    Public Overrides ReadOnly Property ColonneElemento() As Byte
        Get
            Return (2)
        End Get
    End Property
End Class
