' Draws a weekly coverage chart inside a user control. For each period row read from
' ContrattiTipiCoperturaPeriodi, it paints a filled rectangle in the column of its day of the
' week, spanning its start-to-end time scaled over a fixed 24-hour height. CaricaDati must run
' first: it stores the server, database and timeout once and reads the database version.
' VisualizzaValori then uses that version to pick a query with or without the supplier filter.
' Both query paths load a culture-specific base image and have DisegnaRettangolo set pixels
' directly on PictureBoxDefault.Image, which the Image property exposes.
Option Explicit On

Imports System.Data
Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Threading
Imports LanleRix.StoredProcedures

Public Class ControlloPeriodiCopertura

   ''' <summary>
   ''' Guards InizializzaControllo so that only the first CaricaDati call stores connection
   ''' settings; later calls with another server, database or timeout are ignored.
   ''' </summary>
   Dim SwControlloInizializzato_internal As Boolean = False
   Dim NomeServer_internal As String
   Dim NomeDatabase_internal As String
   Dim ConnectionTimeOut_internal As Short
   ''' <summary>
   ''' Nothing until CaricaDati has run; VisualizzaValori compares it with 3.5.0 to choose which
   ''' query to run.
   ''' </summary>
   Dim VersioneDatabase_internal As Version
   ''' <summary>
   ''' Created in InizializzaControllo and used for the connection string, so calling
   ''' VisualizzaValori before CaricaDati ends in an exception.
   ''' </summary>
   Dim LogiXSP_internal As SP

   ''' <summary>
   ''' Size restored by DimensioniOriginali on Load; the pixel margins used for drawing are fixed
   ''' numbers and are not derived from this size.
   ''' </summary>
   Const DEFAULT_WIDTH As Integer = 201
   Const DEFAULT_HEIGHT As Integer = 89

   ''' <summary>
   ''' Keys looked up in both image lists by GlobalizzaControlli; each list is expected to hold an
   ''' image under every key, since the drawing code writes on whatever image is returned.
   ''' </summary>
   Const KEY_DEFAULT As String = "WEEK_DEFAULT"
   Const KEY_GER As String = "WEEK_GER"
   Const KEY_ENG As String = "WEEK_ENG"
   Const KEY_ESP As String = "WEEK_ESP"
   Const KEY_FRA As String = "WEEK_FRA"
   Const KEY_ITA As String = "WEEK_ITA"
   Const KEY_POR As String = "WEEK_POR"

   Public Event ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
   Public Event DataValida(ByVal SwDataValida As Boolean)

   Public Sub New()

      ' Chiamata richiesta da Progettazione Windows Form.
      InitializeComponent()

      ' Aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent

   End Sub

   ''' <summary>
   ''' The version is read once here, so a database change made later during the control's life is
   ''' not seen by VisualizzaValori.
   ''' </summary>
   Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)
      If Not SwControlloInizializzato_internal Then
         SwControlloInizializzato_internal = True
         NomeServer_internal = NomeServer
         NomeDatabase_internal = NomeDatabase
         ConnectionTimeOut_internal = ConnectionTimeOut
         LogiXSP_internal = New SP(ConnectionTimeOut)
         VersioneDatabase_internal = LogiXSP_internal.VersioneRidottaDatabase(NomeServer, NomeDatabase)
      End If
   End Sub

   ''' <summary>
   ''' Public entry point that only forwards to InizializzaControllo; it stores settings and draws
   ''' nothing, so VisualizzaValori must be called afterwards.
   ''' </summary>
   Public Sub CaricaDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)
      InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)
   End Sub

   ''' <summary>
   ''' Every load resets the control to the fixed default size, overriding any size set in the
   ''' designer.
   ''' </summary>
   Private Sub ControlloPeriodiCopertura_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
      DimensioniOriginali()
   End Sub

   ''' <summary>
   ''' CultureInfo.Equals compares the culture name, so only these six exact cultures switch images.
   ''' Any other culture, it-CH included, gets the default images.
   ''' </summary>
   Private Sub GlobalizzaControlli()
      ' Uses the UI culture of the calling thread, so the images follow the thread that calls
      ' VisualizzaValori.
      Dim CulturaCorrente As CultureInfo = Thread.CurrentThread.CurrentUICulture

      If CulturaCorrente.Equals(New CultureInfo("de-DE")) Then
         PictureBoxDefault.Image = ImageListGraficiCopertura.Images(KEY_GER)
         PictureBoxVietatoDefault.Image = ImageListGraficiCoperturaVietati.Images(KEY_GER)
      ElseIf CulturaCorrente.Equals(New CultureInfo("en-US")) Then
         PictureBoxDefault.Image = ImageListGraficiCopertura.Images(KEY_ENG)
         PictureBoxVietatoDefault.Image = ImageListGraficiCoperturaVietati.Images(KEY_ENG)
      ElseIf CulturaCorrente.Equals(New CultureInfo("es-ES")) Then
         PictureBoxDefault.Image = ImageListGraficiCopertura.Images(KEY_ESP)
         PictureBoxVietatoDefault.Image = ImageListGraficiCoperturaVietati.Images(KEY_ESP)
      ElseIf CulturaCorrente.Equals(New CultureInfo("fr-FR")) Then
         PictureBoxDefault.Image = ImageListGraficiCopertura.Images(KEY_FRA)
         PictureBoxVietatoDefault.Image = ImageListGraficiCoperturaVietati.Images(KEY_FRA)
      ElseIf CulturaCorrente.Equals(New CultureInfo("it-IT")) Then
         PictureBoxDefault.Image = ImageListGraficiCopertura.Images(KEY_ITA)
         PictureBoxVietatoDefault.Image = ImageListGraficiCoperturaVietati.Images(KEY_ITA)
      ElseIf CulturaCorrente.Equals(New CultureInfo("pt-PT")) Then
         PictureBoxDefault.Image = ImageListGraficiCopertura.Images(KEY_POR)
         PictureBoxVietatoDefault.Image = ImageListGraficiCoperturaVietati.Images(KEY_POR)
      Else
         PictureBoxDefault.Image = ImageListGraficiCopertura.Images(KEY_DEFAULT)
         PictureBoxVietatoDefault.Image = ImageListGraficiCoperturaVietati.Images(KEY_DEFAULT)
      End If
   End Sub

   Public Sub DimensioniOriginali()
      Me.Width = DEFAULT_WIDTH
      Me.Height = DEFAULT_HEIGHT
   End Sub

   Public Sub VisualizzaValori(ByVal SIDOrganizzazione As Guid, ByVal SIDFornitoreSupporto As Guid, ByVal SIDContratto As Guid, ByVal SIDCopertura As Guid)
      ' An older database has no supplier filter in its query, so SIDFornitoreSupporto is ignored
      ' there: for example, 3.4.9 goes to VisualizzaValori250 and 3.5.0 goes to
      ' VisualizzaValori350.
      If VersioneDatabase_internal < New Version(3, 5, 0) Then
         VisualizzaValori250(SIDOrganizzazione, SIDContratto, SIDCopertura)
      Else
         VisualizzaValori350(SIDOrganizzazione, SIDFornitoreSupporto, SIDContratto, SIDCopertura)
      End If
   End Sub

   ''' <summary>
   ''' Same drawing logic as VisualizzaValori350, differing only in the WHERE clause; a change to
   ''' the geometry or error handling has to be made in both.
   ''' </summary>
   Private Sub VisualizzaValori250(ByVal SIDOrganizzazione As Guid, ByVal SIDContratto As Guid, ByVal SIDCopertura As Guid)
      Dim Connessione As SqlConnection
      Dim Comando As SqlCommand
      Dim Lettore As SqlDataReader = Nothing
      Dim StrSQL As String = ""
      Dim SwErrore As Boolean = False
      Dim MessaggioErrore As String = ""
      Dim GiornoSettimana As Byte = 0
      Dim OraInizio, OraFine As DateTime
      Dim MargineSuperiore As Long = 0
      Dim MargineInferiore As Long = 0
      Dim Scala As Double = 0
      Dim MinutiInizio As Single = 0
      Dim MinutiFine As Single = 0
      Dim MargineSinistro As Integer = 0
      Dim LarghezzaColonna As Integer = 0
      Dim LarghezzaGiorno As Integer = 0
      Dim X1 As Long = 0
      Dim Y1 As Long = 0
      Dim X2 As Long = 0
      Dim Y2 As Long = 0

      ' If opening fails, the error is only recorded: nothing is drawn and the current image stays
      ' as it was.
      Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
      Try
         Connessione.Open()
      Catch ex As Exception
         SwErrore = True
         MessaggioErrore = ex.Message
      End Try

      If Not SwErrore Then
         ' Chart geometry in pixels: rows 15 to 83 cover 24 hours, giving Scala = 68 / 1440 ≈
         ' 0.0472 pixels per minute; day columns start at x 43 and step by 22, and each bar is 11
         ' wide.
         MargineSuperiore = 15
         MargineInferiore = 83
         MargineSinistro = 43
         LarghezzaGiorno = 22
         LarghezzaColonna = 11
         Scala = (MargineInferiore - MargineSuperiore) / 1440

         StrSQL = "Select GiornoDellaSettimana, OraInizio, OraFine"
         StrSQL &= " from ContrattiTipiCoperturaPeriodi"
         StrSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
         StrSQL &= "   and SIDContratto = @SIDContratto"
         StrSQL &= "   and SIDCopertura = @SIDCopertura"
         StrSQL &= " order by GiornoDellaSettimana, OraInizio"

         Comando = New SqlCommand(StrSQL, Connessione)
         Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
         Comando.Parameters.AddWithValue("@SIDContratto", SIDContratto)
         Comando.Parameters.AddWithValue("@SIDCopertura", SIDCopertura)
         Try
            Lettore = Comando.ExecuteReader()
         Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
         End Try

         If Not SwErrore Then
            Try
            ' Both picture boxes are reset to the culture's base images before the bars are drawn
            ' onto PictureBoxDefault.
            GlobalizzaControlli()
            With Lettore
               ' With no rows, the base image is shown without any bar.
               If .HasRows Then
                  While .Read()
                     ' GetByte needs a byte-sized column; day 1 maps to the first column at x 43.
                     GiornoSettimana = .GetByte(0)
                     OraInizio = .GetDateTime(1)
                     OraFine = .GetDateTime(2)

                     ' Only the time of day counts: the date part and seconds are dropped.
                     MinutiInizio = OraInizio.Hour * 60 + OraInizio.Minute
                     MinutiFine = OraFine.Hour * 60 + OraFine.Minute
                     ' A 00:00 end becomes 1440 only when the full end DateTime is later than the
                     ' start. For example, 18:00 to the next day's 00:00 gives 1440 and a bar down
                     ' to y 83; otherwise the end stays 0.
                     If DateTime.Compare(OraFine, OraInizio) > 0 And MinutiFine = 0 Then
                        MinutiFine = 1440
                     End If

                     ' Example: 08:00 to 12:00 gives 480 and 720 minutes, which scale to 22.67 +
                     ' 15 = 37.67 and 34 + 15 = 49; CLng then rounds these to rows 38 and 49.
                     MinutiInizio = CSng(MinutiInizio * Scala + MargineSuperiore)
                     MinutiFine = CSng(MinutiFine * Scala + MargineSuperiore)

                     ' Example: day 3 gives X1 = 43 + 2 * 22 = 87 and X2 = 87 + 11 = 98.
                     X1 = MargineSinistro + (GiornoSettimana - 1) * LarghezzaGiorno
                     Y1 = CLng(MinutiInizio)
                     X2 = MargineSinistro + (GiornoSettimana - 1) * LarghezzaGiorno + LarghezzaColonna
                     Y2 = CLng(MinutiFine)

                     ' Fill is magenta with a black outline, written straight into the displayed
                     ' image.
                     DisegnaRettangolo(PictureBoxDefault.Image, X1, Y1, X2, Y2, Color.Magenta, Color.Black)
                  End While
               End If
               .Close()
            End With
            Finally
               ' Runs even if drawing throws, so the reader and connection are released while the
               ' exception still propagates to the caller.
               Lettore.Close()
               Connessione.Close()
            End Try
         Else
            ' Reached only when the query failed. The chart is replaced by a clone, so the two
            ' picture boxes do not share one Image object.
            PictureBoxDefault.Image = CType(PictureBoxVietatoDefault.Image.Clone(), Image)
         End If

         Connessione.Close()
      End If
   End Sub

   ''' <summary>
   ''' Same as VisualizzaValori250 except that rows are also filtered by supplier.
   ''' </summary>
   Private Sub VisualizzaValori350(ByVal SIDOrganizzazione As Guid, ByVal SIDFornitoreSupporto As Guid, ByVal SIDContratto As Guid, ByVal SIDCopertura As Guid)
      Dim Connessione As SqlConnection
      Dim Comando As SqlCommand
      Dim Lettore As SqlDataReader = Nothing
      Dim StrSQL As String = ""
      Dim SwErrore As Boolean = False
      Dim MessaggioErrore As String = ""
      Dim GiornoSettimana As Byte = 0
      Dim OraInizio, OraFine As DateTime
      Dim MargineSuperiore As Long = 0
      Dim MargineInferiore As Long = 0
      Dim Scala As Double = 0
      Dim MinutiInizio As Single = 0
      Dim MinutiFine As Single = 0
      Dim MargineSinistro As Integer = 0
      Dim LarghezzaColonna As Integer = 0
      Dim LarghezzaGiorno As Integer = 0
      Dim X1 As Long = 0
      Dim Y1 As Long = 0
      Dim X2 As Long = 0
      Dim Y2 As Long = 0

      Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
      Try
         Connessione.Open()
      Catch ex As Exception
         SwErrore = True
         MessaggioErrore = ex.Message
      End Try

      If Not SwErrore Then
         MargineSuperiore = 15
         MargineInferiore = 83
         MargineSinistro = 43
         LarghezzaGiorno = 22
         LarghezzaColonna = 11
         Scala = (MargineInferiore - MargineSuperiore) / 1440

         StrSQL = "Select GiornoDellaSettimana, OraInizio, OraFine"
         StrSQL &= " from ContrattiTipiCoperturaPeriodi"
         StrSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
         ' The supplier column is queried only on this 3.5.0-or-later path.
         StrSQL &= "   and SIDFornitore = @SIDFornitore"
         StrSQL &= "   and SIDContratto = @SIDContratto"
         StrSQL &= "   and SIDCopertura = @SIDCopertura"
         StrSQL &= " order by GiornoDellaSettimana, OraInizio"

         Comando = New SqlCommand(StrSQL, Connessione)
         Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
         Comando.Parameters.AddWithValue("@SIDFornitore", SIDFornitoreSupporto)
         Comando.Parameters.AddWithValue("@SIDContratto", SIDContratto)
         Comando.Parameters.AddWithValue("@SIDCopertura", SIDCopertura)
         Try
            Lettore = Comando.ExecuteReader()
         Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
         End Try

         If Not SwErrore Then
            Try
            GlobalizzaControlli()
            With Lettore
               If .HasRows Then
                  While .Read()
                     GiornoSettimana = .GetByte(0)
                     OraInizio = .GetDateTime(1)
                     OraFine = .GetDateTime(2)

                     MinutiInizio = OraInizio.Hour * 60 + OraInizio.Minute
                     MinutiFine = OraFine.Hour * 60 + OraFine.Minute
                     If DateTime.Compare(OraFine, OraInizio) > 0 And MinutiFine = 0 Then
                        MinutiFine = 1440
                     End If

                     MinutiInizio = CSng(MinutiInizio * Scala + MargineSuperiore)
                     MinutiFine = CSng(MinutiFine * Scala + MargineSuperiore)

                     X1 = MargineSinistro + (GiornoSettimana - 1) * LarghezzaGiorno
                     Y1 = CLng(MinutiInizio)
                     X2 = MargineSinistro + (GiornoSettimana - 1) * LarghezzaGiorno + LarghezzaColonna
                     Y2 = CLng(MinutiFine)

                     DisegnaRettangolo(PictureBoxDefault.Image, X1, Y1, X2, Y2, Color.Magenta, Color.Black)
                  End While
               End If
               .Close()
            End With
            Finally
               Lettore.Close()
               Connessione.Close()
            End Try
         Else
            PictureBoxDefault.Image = CType(PictureBoxVietatoDefault.Image.Clone(), Image)
         End If

         Connessione.Close()
      End If
   End Sub

   ''' <summary>
   ''' Paints an axis-aligned rectangle pixel by pixel, with both corner coordinates inclusive. Edge
   ''' pixels get ColoreEsterno and inner pixels get ColoreInterno.
   ''' </summary>
   Private Sub DisegnaRettangolo(ByRef SupportoGrafico As Bitmap, ByVal x1 As Long, ByVal y1 As Long, ByVal x2 As Long, ByVal y2 As Long, ByRef ColoreInterno As Color, ByRef ColoreEsterno As Color)
      Dim Colonna, Riga As Long

      ' Corners may come in either order: each branch walks from the smaller to the larger
      ' coordinate, so (98,49)-(87,38) paints the same pixels as (87,38)-(98,49). Equal y values
      ' take the Else branch and draw a single row.
      If y1 < y2 Then
         For Riga = y1 To y2
            If x1 < x2 Then
               For Colonna = x1 To x2
                  ' A pixel on either edge column or edge row is outline, so a rectangle one pixel
                  ' wide or tall is all outline. From 87..98 by 38..49 this gives 12×12 pixels
                  ' with a 10×10 interior.
                  If Colonna = x1 Or Colonna = x2 Then
                     ' SetPixel throws for coordinates outside the bitmap, so bars must fit within
                     ' the base image.
                     SupportoGrafico.SetPixel(CInt(Colonna), CInt(Riga), ColoreEsterno)
                  ElseIf Riga = y1 Or Riga = y2 Then
                     SupportoGrafico.SetPixel(CInt(Colonna), CInt(Riga), ColoreEsterno)
                  Else
                     SupportoGrafico.SetPixel(CInt(Colonna), CInt(Riga), ColoreInterno)
                  End If
               Next
            Else
               For Colonna = x2 To x1
                  If Colonna = x1 Or Colonna = x2 Then
                     SupportoGrafico.SetPixel(CInt(Colonna), CInt(Riga), ColoreEsterno)
                  ElseIf Riga = y1 Or Riga = y2 Then
                     SupportoGrafico.SetPixel(CInt(Colonna), CInt(Riga), ColoreEsterno)
                  Else
                     SupportoGrafico.SetPixel(CInt(Colonna), CInt(Riga), ColoreInterno)
                  End If
               Next
            End If
         Next
      Else
         For Riga = y2 To y1
            If x1 < x2 Then
               For Colonna = x1 To x2
                  If Colonna = x1 Or Colonna = x2 Then
                     SupportoGrafico.SetPixel(CInt(Colonna), CInt(Riga), ColoreEsterno)
                  ElseIf Riga = y1 Or Riga = y2 Then
                     SupportoGrafico.SetPixel(CInt(Colonna), CInt(Riga), ColoreEsterno)
                  Else
                     SupportoGrafico.SetPixel(CInt(Colonna), CInt(Riga), ColoreInterno)
                  End If
               Next
            Else
               For Colonna = x2 To x1
                  If Colonna = x1 Or Colonna = x2 Then
                     SupportoGrafico.SetPixel(CInt(Colonna), CInt(Riga), ColoreEsterno)
                  ElseIf Riga = y1 Or Riga = y2 Then
                     SupportoGrafico.SetPixel(CInt(Colonna), CInt(Riga), ColoreEsterno)
                  Else
                     SupportoGrafico.SetPixel(CInt(Colonna), CInt(Riga), ColoreInterno)
                  End If
               Next
            End If
         Next
      End If
   End Sub

   ''' <summary>
   ''' Returns the same image object the bars were drawn on, not a copy.
   ''' </summary>
   Public ReadOnly Property Image() As Image
      Get
         Return PictureBoxDefault.Image
      End Get
   End Property

   ''' <summary>
   ''' Shadows hides the inherited BorderStyle only when the control is used through this type;
   ''' through a base-type reference, the control's own border is set instead of the picture box's.
   ''' </summary>
   Public Shadows Property BorderStyle() As BorderStyle
      Get
         Return PictureBoxDefault.BorderStyle
      End Get
      Set(ByVal value As BorderStyle)
         PictureBoxDefault.BorderStyle = value
      End Set
   End Property

End Class
