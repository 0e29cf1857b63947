Imports System.Globalization
Imports System.Threading

Imports LanleRix.StoredProcedures
Imports System.Data.SqlClient



''' <summary>
''' Ticket element that draws a contract's weekly coverage periods as bars on a calendar bitmap
''' chosen by UI culture. If the query fails it falls back to the not-available image.
''' </summary>
Public Class OLD_OggettoImmagineTicketPeriodiCopertura
    Inherits OggettoImmagineBitmap



    REM COSTANTI CLASSE
    '***************************************************************************************
    '***************************************************************************************
    Dim NOME_ELEMENTO As String = "[" & PREFISSO_ST & ": " & My.Resources.Grafico_periodi_di_copertura.ToUpper & "]"
    ''' <summary>
    ''' These values are copied into the base fields once, in InizializzaOggetto.
    ''' </summary>
    Dim TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.IMMAGINE
    Dim TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.GRAFICO_PERIODI_COPERTURA
    ''' <summary>
    ''' True marks the element as filled automatically through GeneraValoreAutomatico.
    ''' </summary>
    Dim CONTROLLO_AUTOMATICO As Boolean = True
    Dim HAS_FORMAT As Boolean = False

    Dim TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET

    ''' <summary>
    ''' Resizing is on by default and not locked in either direction.
    ''' </summary>
    Dim RESIZABLE_NS_DEFAULT As Boolean = True
    Dim RESIZABLE_NS_LOCK As Boolean = False
    Dim RESIZABLE_WE_DEFAULT As Boolean = True
    Dim RESIZABLE_WE_LOCK As Boolean = False
    '***************************************************************************************
    '***************************************************************************************



    REM VARIABILI CLASSE
    '***************************************************************************************
    '***************************************************************************************
    REM ARRAY IMMAGINE PER GENERAZIONE DINAMICA DEL MODULO
    Dim ArrayImmagine() As Byte = New Byte(1) {}
    '***************************************************************************************
    '***************************************************************************************



    REM ROUTINES PUBBLICHE CLASSE
    '***************************************************************************************
    '***************************************************************************************
    Sub New()

        REM QUESTA CHIAMATA E' RICHIESTA DAL DISEGNATORE.
        InitializeComponent()

        REM AGGIUNGI EVENTUALI ROUTINE DI INIZIALIZZAZIONE DOPO LA CHIAMATA INITIALIZECOMPONENT().

    End Sub

    Public Overloads Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As System.Version, _
                                                      ByVal ModuloCorrente As TipoModulo, _
                                                      ByVal FontFormatString As String)

        ' CultureInfo.Equals compares the culture name, so de-AT or en-GB do not match here and
        ' fall to the Italian images.
        Dim ci As CultureInfo = Thread.CurrentThread.CurrentUICulture
        ' Runs only once. Later calls with different arguments are ignored.
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True
            VersioneDatabase_internal = VersioneDatabase
            FontStringaFormato_internal = FontFormatString
            TipoModuloCorrente_internal = ModuloCorrente

            REM INIZIALIZZAZIONE VARIABILI SPECIFICHE AL CONTROLLO.
            REM ***********************************************************
            '***********************************************************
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
            '***********************************************************
            REM ***********************************************************

            REM DETERMINAZIONE CULTURA VERSO CUI ORIENTARE L'OGGETTO.
            If ci.Equals(New CultureInfo("de-DE")) Then
                ' The field now points at the language box. The designer's default box stays in
                ' Controls but is no longer reached through this field.
                PictureBoxDefault = PictureBoxGER
                PictureBoxDefaultVietato = PictureBoxVietatoGER
            ElseIf ci.Equals(New CultureInfo("en-US")) Then
                PictureBoxDefault = PictureBoxENG
                PictureBoxDefaultVietato = PictureBoxVietatoENG
            ElseIf ci.Equals(New CultureInfo("es-ES")) Then
                PictureBoxDefault = PictureBoxESP
                PictureBoxDefaultVietato = PictureBoxVietatoESP
            ElseIf ci.Equals(New CultureInfo("fr-FR")) Then
                PictureBoxDefault = PictureBoxFRA
                PictureBoxDefaultVietato = PictureBoxVietatoFRA
            ElseIf ci.Equals(New CultureInfo("it-IT")) Then
                PictureBoxDefault = PictureBoxITA
                PictureBoxDefaultVietato = PictureBoxVietatoITA
            ElseIf ci.Equals(New CultureInfo("pt-PT")) Then
                PictureBoxDefault = PictureBoxPOR
                PictureBoxDefaultVietato = PictureBoxVietatoPOR
            Else
                PictureBoxDefault = PictureBoxITA
                PictureBoxDefaultVietato = PictureBoxVietatoITA
            End If

            ' Shows the empty calendar until GeneraValoreAutomatico draws the periods.
            PictureBox.Image = PictureBoxDefault.Image
            ImpostaDimensioniOriginali()

            ValorizzaImmagine(CompatibilitàConModulo)
        End If

    End Sub
    ''' <summary>
    ''' Compatible only with the four ticket module types below. Every other module gets
    ''' ELEMENTO_NON_COMPATIBILE.
    ''' </summary>
    Public Overrides ReadOnly Property CompatibilitàConModulo() As TipoCompatibilitàElementoConModuloDiStampa
        Get

            REM SE NESSUNA DELLE CONDIZIONI DI COMPATIBILIZZAZIONE E' VERIFICATA PER
            REM IL MODULO CORRENTE - "ELEMENTO_NON_COMPATIBILE"

            CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            REM VALIDITA' SPAZIO OCCUPATO IN ALTEZZA ("ELEMENTO_COMPATIBILE")
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_GENERICO Or _
               TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Or _
               TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or _
               TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Then
                CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
            End If
        End Get

    End Property
    Sub GlobalizzaControlli()
        ' Writes into whichever boxes the two fields point at. After InizializzaOggetto those are
        ' the language boxes. Clone keeps later drawing off the returned resource object.
        PictureBoxDefault.Image = CType(My.Resources.IMG_CALENDARIO.Clone, Image)
        PictureBoxDefaultVietato.Image = CType(My.Resources.IMG_CALENDARIO_VIETATO.Clone, Image)
    End Sub
    ''' <summary>
    ''' Returns the same two-byte array on every call, so a caller that changes it changes it for
    ''' the next call too.
    ''' </summary>
    Public Overrides ReadOnly Property ImmagineByte() As Byte()
        Get
            REM ARRAY DI VALORI PER IMMAGINE DI SEGNAPOSTO UTILIZZATO PER
            REM COMPOSIZIONE GRAFICA A VIDEO DEL TICKET.
            REM IL PRIMO BYTE DELL'IMMAGINE HA SEMPRE VALORE '0'
            REM AFFINCHE' IL PARSER DEL MODULO NON LO PRENDA IN CONSIDERAZIONE
            REM NEL CALCOLO DEI BYTES CORRISPONDENTI ALL'IMMAGINE BITMAP.
            ArrayImmagine(0) = 0

            ImmagineByte = ArrayImmagine
        End Get

    End Property
    ''' <summary>
    ''' Oggetto must be an OggettoCopertura, otherwise the CType below throws InvalidCastException.
    ''' </summary>
    Public Overrides Function GeneraValoreAutomatico(ByRef Oggetto As Object) As Boolean

        REM ---------------------------------------------------------
        REM ROUTINE PER LA CHIAMATA DEL CONTROLLO DA PARTE DEL TICKET
        REM AL FINE DI OTTENERE IL VOLORE AUTOMATICO
        REM DEVE USARE SOLO COME VALORI CORRENTI
        REM QUELLI AL DI FUORI DEL CONTROLLO
        REM ---------------------------------------------------------

        REM PROPRIETA RECUPERATE IN RISPOSTA
        REM DALLA CHIAMATA DI STORED OPPORTUNA
        REM          OGGETTO PROVENIENTE DAL TICKET
        REM          CHE ADDIZIONA CONTROLLI E PROPRIETA
        REM          CONSENTENTI LA CONTESTUALIZZAZIONE
        REM          DELL'ARRIVO DEL CONTROLLO
        '***********************************************************************
        Dim OB As OggettoCopertura = CType(Oggetto, OggettoCopertura)
        '***********************************************************************

        REM SQL
        Dim SDR As SqlDataReader
        '***********************************************************************
        Dim SP As SP
        Dim CONNESSIONE As SqlConnection
        Dim COMANDO As SqlCommand
        '***********************************************************************
        Dim SQL As String
        ' GetByte requires the column to come back as a byte value, otherwise it throws. Day 1 is
        ' the first column. Day 0 would give x = 43 - 22 = 21, to the left of the grid.
        Dim GiornoDellaSettimana As Byte
        ' Only Hour and Minute feed the drawing, but the midnight check below compares the full
        ' DateTime values.
        Dim OraInizio As Date
        Dim OraFine As Date
        '***********************************************************************

        REM VARIABILI AUSILIARIE
        Dim SwErroreSQL As Boolean
        '***********************************************************************
        Dim ScalaSingoloMinutoInTwips As Double
        Dim OrdinataInizioGiorno_LONG As Long

        ' Each of these holds minutes first and is then overwritten with a pixel row.
        Dim MinutiInizioDalleOreZero As Single ''DAL TIPO SINGLE
        Dim MinutiFineDalleOreZero As Single ''DAL TIPO SINGLE

        Dim COORDINATA_ORIZZONTALE_ASSOLUTA_INIZIALE As Long
        Dim COORDINATA_ORIZZONTALE_ASSOLUTA_FINALE As Long


        REM LARGHEZZA DEL SINGOLO GIORNO IN PIXELS
        Dim ValoreDefaultLarghezzaGiorno As Integer

        REM POSIZIONE ORIZZONTALE INIZIALE E FINALE DEL RETTANGOLO NELLA COLONNA DEL GIORNO
        Dim COORDINATA_ORIZZONTALE_ASSOLUTA_DATA_COLONNA As Long
        Dim COORDINATA_ORIZZONTALE_ASSOLUTA_DATA_COLONNA_FINE As Long

        REM DATA PICTUREBOX MATRICE
        Dim ITEM_DATA_MATRIX_LEFT As Integer

        REM LARGHEZZA DEL RETTANGOLO DI COPERTURA
        Dim ITEM_DATE_ROW_WIDTH As Integer
        '***********************************************************************
        '***********************************************************************


        REM CONNESSIONE A DATABASE
        SP = New SP(OB.ConnectionTimeOut)
        ' Any failure in Open is caught and only sets SwErroreSQL, so the caller sees only False.
        CONNESSIONE = New SqlConnection(SP.StringaConnessione(OB.NomeServer, OB.NomeDataBase))
        Try
            CONNESSIONE.Open()
        Catch ex As Exception
            REM ERRORE DI CONNESSIONE A DATABASE
            SwErroreSQL = True
            Dim st_ As String
            st_ = ex.Message
        End Try

        ' If the connection failed, PictureBox.Image keeps whatever it showed before, and the
        ' not-available image is not set.
        If Not SwErroreSQL Then

            REM CALCOLO DELLA SCALA PIXEL - MINUTO
            OrdinataInizioGiorno_LONG = 15
            ' Layout of the calendar image: rows 15 to 83 span 00:00 to 24:00, the grid starts at
            ' x = 43, each day is 22 pixels wide and each bar is 11 pixels wide.
            Dim OrdinataFineGiorno_LONG As Long = 83
            ITEM_DATA_MATRIX_LEFT = 43
            ValoreDefaultLarghezzaGiorno = 22
            ITEM_DATE_ROW_WIDTH = 11
            ' Pixel rows per minute on the calendar image: (83 - 15) / 1440 = 68 / 1440, about
            ' 0.0472. For example, 12:00 is 720 minutes and lands on row 720 * 0.0472 + 15 = 49.
            ScalaSingoloMinutoInTwips = (OrdinataFineGiorno_LONG - OrdinataInizioGiorno_LONG) / 1440

            SQL = "Select GiornoDellaSettimana, OraInizio, OraFine"
            SQL += " from ContrattiTipiCoperturaPeriodi"
            SQL = SQL + " where SIDOrganizzazione = @SIDOrganizzazione"
            SQL = SQL + "   and SIDContratto = @SIDContratto"
            SQL = SQL + "   and SIDCopertura = @SIDCopertura"
            ' Periods are drawn in this order. Where periods overlap on the same day, a later
            ' rectangle paints over an earlier one.
            SQL += " order by GiornoDellaSettimana, OraInizio"

            REM COSTRUZIONE COMANDO SQL
            COMANDO = New SqlCommand(SQL, CONNESSIONE)
            ' The identifiers are sent as strings, so AddWithValue makes string parameters and the
            ' server converts them for the comparison.
            COMANDO.Parameters.AddWithValue("@SIDOrganizzazione", OB.SIDOrganizzazione.ToString)
            COMANDO.Parameters.AddWithValue("@SIDContratto", OB.SIDContratto.ToString)
            COMANDO.Parameters.AddWithValue("@SIDCopertura", OB.SIDCopertura.ToString)
            Try
                SDR = COMANDO.ExecuteReader()

            Catch ex As Exception
                REM ERRORE DI CONNESSIONE A DATABASE
                SwErroreSQL = True
                Dim st_ As String
                st_ = ex.Message

            End Try

            If Not SwErroreSQL Then
                REM RECUPERO DATI

                REM CREAZIONE NUOVO CAMPO IMAGE PULITO
                PictureBox.Image = CType(PictureBoxDefault.Image.Clone, Image)

                With SDR
                    Try
                    If .HasRows Then
                        Do While .Read
                            REM RECUPERO DATI DAL RECORDSET IN VARIABILI

                            REM GIORNO DELLA SETTIMANA
                            GiornoDellaSettimana = .GetByte(0)
                            REM ORA INIZIO COPERTURA
                            OraInizio = .GetDateTime(1)
                            REM ORA FINE COPERTURA
                            OraFine = .GetDateTime(2)

                            REM GESTIONE INTERVALLI A CAVALLO DI MEZZANOTTE

                            REM INIZIO COPERTURA
                            MinutiInizioDalleOreZero = OraInizio.Hour * 60 + OraInizio.Minute

                            REM FINE COPERTURA
                            MinutiFineDalleOreZero = OraFine.Hour * 60 + OraFine.Minute

                            REM CASO PARTICOLARE - INTERVALLO DI COPERTURA A CAVALLO DI MEZZANOTTE

                            REM VERIFICA COPERTURA AL DI FUORI DELL'INTERVALLO UTILE z=(23:00 - 01:00)
                            If OraFine > OraInizio And MinutiFineDalleOreZero = 0 Then
                                REM IMPOSTA FINE COPERTURA ALLA MEZZANOTTE DEL GIORNO SUCCESSIVO NELLA CASISTICA
                                REM z=(23:00 - 00:00)
                                MinutiFineDalleOreZero = 24 * 60
                            End If
                            If MinutiFineDalleOreZero < MinutiInizioDalleOreZero Then
                                If MinutiFineDalleOreZero > 0 Then
                                    Dim ColonnaGiornoSuccessivo As Long = ITEM_DATA_MATRIX_LEFT + _
                                                                          (GiornoDellaSettimana Mod 7) * ValoreDefaultLarghezzaGiorno
                                    DisegnaRettangolo(PictureBox.Image, _
                                                      ColonnaGiornoSuccessivo, _
                                                      OrdinataInizioGiorno_LONG, _
                                                      ColonnaGiornoSuccessivo + ITEM_DATE_ROW_WIDTH, _
                                                      CLng(MinutiFineDalleOreZero * ScalaSingoloMinutoInTwips + OrdinataInizioGiorno_LONG), _
                                                      Color.Magenta, Color.Black)
                                End If
                                MinutiFineDalleOreZero = 24 * 60
                            End If

                            REM COORDINATA ASSOLUTA DI ORIGINE
                            MinutiInizioDalleOreZero = CSng(MinutiInizioDalleOreZero * ScalaSingoloMinutoInTwips + OrdinataInizioGiorno_LONG)
                            ' Both variables now hold pixel rows, not minutes. An end of 00:00
                            ' that is later than the start as a full DateTime was raised to 1440
                            ' above and maps to row 83. An end earlier than the start had its part
                            ' after midnight drawn on the next day, was raised to 1440 and maps to row 83.
                            MinutiFineDalleOreZero = CSng(MinutiFineDalleOreZero * ScalaSingoloMinutoInTwips + OrdinataInizioGiorno_LONG)

                            REM POSIZIONE ORIZZONTALE VARIABILE PER VISUALIZZAZIONE ORARIO DI COPERTURA NEL GIORNO DELLA SETTIMANA INDICATO
                            REM X DEL SINGOLO GIORNO DELLA SETTIMANA = DATA_MATIX_LEFT + (GiornoDellaSettimana - 1) * LARGHEZZA_DEL_GIORNO_IN_PIXELS;
                            COORDINATA_ORIZZONTALE_ASSOLUTA_DATA_COLONNA = ITEM_DATA_MATRIX_LEFT + _
                                                                           (GiornoDellaSettimana - 1) * _
                                                                          ValoreDefaultLarghezzaGiorno
                            ' CLng rounds to the nearest integer, with halves going to the even
                            ' number. For example, 49.5 and 50.5 both become 50, so two adjacent
                            ' periods can share a boundary row.
                            COORDINATA_ORIZZONTALE_ASSOLUTA_INIZIALE = CLng(MinutiInizioDalleOreZero)
                            ' The right edge is the day column plus the bar width. Day 3 gives 43
                            ' + 2 * 22 = 87 to 87 + 11 = 98.
                            COORDINATA_ORIZZONTALE_ASSOLUTA_DATA_COLONNA_FINE = ITEM_DATA_MATRIX_LEFT + _
                                                                                (GiornoDellaSettimana - 1) * _
                                                                                ValoreDefaultLarghezzaGiorno + ITEM_DATE_ROW_WIDTH
                            COORDINATA_ORIZZONTALE_ASSOLUTA_FINALE = CLng(MinutiFineDalleOreZero)

                            REM SELEZIONE COLORE TICKET TRASPARENTE PER PLOTTING IMMAGINE
                            DisegnaRettangolo(PictureBox.Image, _
                                              COORDINATA_ORIZZONTALE_ASSOLUTA_DATA_COLONNA, _
                                              COORDINATA_ORIZZONTALE_ASSOLUTA_INIZIALE, _
                                              COORDINATA_ORIZZONTALE_ASSOLUTA_DATA_COLONNA_FINE, _
                                              COORDINATA_ORIZZONTALE_ASSOLUTA_FINALE, _
                                              Color.Magenta, Color.Black)
                        Loop
                    End If
                    Finally
                    ' The reader is closed before the connection.
                    .Close()
                    CONNESSIONE.Close()
                    End Try
                End With

            Else
                ' Only a failed query switches to the not-available image. A failed connection
                ' never reaches this line.
                PictureBox.Image = CType(PictureBoxDefaultVietato.Image.Clone, Image)
            End If


            REM PULIZIA STRUTTURE DATABASE
            CONNESSIONE.Close()

        End If

        REM RIMISURA E ADEGUA DIMENSIONI RIQUADRO PARTENDO DA DIMENSIONI ORIGINALI
        ImpostaDimensioniOriginali()
        ' Returns True whenever the connection and the query both succeeded. With no rows, that is
        ' a blank calendar and still True.
        GeneraValoreAutomatico = Not SwErroreSQL

    End Function
    ''' <summary>
    ''' Draws a filled rectangle with SetPixel, including both corner coordinates. Either point may
    ''' be the larger one, because each branch walks from the smaller to the larger value.
    ''' Coordinates outside the bitmap make SetPixel throw.
    ''' </summary>
    Private Sub DisegnaRettangolo(ByRef SupportoGrafico As Bitmap, _
                                       ByVal x1 As Long, ByVal y1 As Long, _
                                       ByVal x2 As Long, ByVal y2 As Long, _
                                       ByRef ColoreInterno As System.Drawing.Color, _
                                       ByRef ColoreEsterno As System.Drawing.Color)

        Dim CorrenteX As Long
        Dim CorrenteY As Long



        REM PLOTTA X1,Y1 -----------> X2, Y1

        REM CONTINUA1 -> PLOTTA X1,Y1+1 -----------> X2, Y1+1
        REM CONTINUA2 -> PLOTTA X1,Y1+2 -----------> X2, Y1+2
        REM .
        REM .
        REM .

        REM PLOTTA X1,Y2 -----------> X2, Y2

        REM PLOTTA X1,Y1 -----------> X1, Y2
        REM  .
        REM  .
        REM  .
        REM PLOTTA X2,Y1 -----------> X2, Y2

        If y1 < y2 Then

            For CorrenteY = y1 To y2

                If x1 < x2 Then
                    For CorrenteX = x1 To x2
                        ' Pixels on the first or last column get the border color.
                        If CorrenteX = x1 Or CorrenteX = x2 Then
                            SupportoGrafico.SetPixel(CorrenteX, CorrenteY, ColoreEsterno)
                        ElseIf CorrenteY = y1 Or CorrenteY = y2 Then
                            SupportoGrafico.SetPixel(CorrenteX, CorrenteY, ColoreEsterno)
                        Else
                            SupportoGrafico.SetPixel(CorrenteX, CorrenteY, ColoreInterno)
                        End If
                    Next
                Else
                    For CorrenteX = x2 To x1
                        If CorrenteX = x1 Or CorrenteX = x2 Then
                            SupportoGrafico.SetPixel(CorrenteX, CorrenteY, ColoreEsterno)
                        ElseIf CorrenteY = y1 Or CorrenteY = y2 Then
                            SupportoGrafico.SetPixel(CorrenteX, CorrenteY, ColoreEsterno)
                        Else
                            SupportoGrafico.SetPixel(CorrenteX, CorrenteY, ColoreInterno)
                        End If
                    Next

                End If

            Next

        Else

            For CorrenteY = y2 To y1

                If x1 < x2 Then
                    For CorrenteX = x1 To x2
                        If CorrenteX = x1 Or CorrenteX = x2 Then
                            SupportoGrafico.SetPixel(CorrenteX, CorrenteY, ColoreEsterno)
                        ElseIf CorrenteY = y1 Or CorrenteY = y2 Then
                            SupportoGrafico.SetPixel(CorrenteX, CorrenteY, ColoreEsterno)
                        Else
                            SupportoGrafico.SetPixel(CorrenteX, CorrenteY, ColoreInterno)
                        End If
                    Next
                Else
                    For CorrenteX = x2 To x1
                        If CorrenteX = x1 Or CorrenteX = x2 Then
                            SupportoGrafico.SetPixel(CorrenteX, CorrenteY, ColoreEsterno)
                        ElseIf CorrenteY = y1 Or CorrenteY = y2 Then
                            SupportoGrafico.SetPixel(CorrenteX, CorrenteY, ColoreEsterno)
                        Else
                            SupportoGrafico.SetPixel(CorrenteX, CorrenteY, ColoreInterno)
                        End If
                    Next

                End If

            Next

        End If


    End Sub

    Public Overrides Sub MostraProprietà()

        REM QUESTO METODO E' RICHIESTO IN QUANTO SOLITAMENTE
        REM LA CLASSE 'OggettoImmagineBitmapProprietà' E' UNA PROPRIETà
        REM EREDITATA PER CUI PER FORZA DI COSE STESSO VERRA' MOSTRATO
        REM IL DIALOGO DELLA FINESTRA MADRE 'OggettoImmagineBitmapProprietà'.
        REM OVVIO E NATURALE QUESTO COMPORTAMENTO NON E' ACCETTABILE NEL CASO DI UNA FINESTRA DI PROPRIETà
        REM AUTOGENERE COME 'OggettoImmagineBitmapProprietà', DOVE OVVIAMENTE LE PROPRIETà SONO
        REM ELEMENTI TRASPARENTI PER L'APPLICATIVO.

        REM PRENDE IL POSTO DELL'EREDITARIETA'
        Dim OBIP As New OggettoImmagineBitmapProprietà
        ' Passed as the base type so the shared properties dialog handles it.
        Dim SOURCE As OggettoImmagineBitmap = Me
        OBIP.ShowDialogConDati(SOURCE, False, True)
        OBIP.Dispose()
    End Sub

    '***************************************************************************************
    '***************************************************************************************
    REM ROUTINES PUBBLICHE CLASSE


End Class
