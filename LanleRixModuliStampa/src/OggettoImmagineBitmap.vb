Imports System.Drawing.Printing
Imports System.IO
Imports LanleRix.ModuliStampa.FunzioniDiStampa

Public Class OggettoImmagineBitmap
    Inherits OggettoGrafico

#Region "Private - Costanti"

    Private NOME_ELEMENTO As String = "[" & PREFISSO_GB & ": " & My.Resources.Immagine.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.IMMAGINE
    Private TIPO_ELEMENTO As StoredProcedures.TipoElementoModuloStampa = StoredProcedures.TipoElementoModuloStampa.IMMAGINE
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_TUTTI_I_TIPI_DI_MODULO
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

#End Region

#Region "Private - Variabili"


    'Valido solo per questo controllo
    Private ImmagineMemoryStream_internal As MemoryStream

#End Region

    Public Sub New()

        'NOTA: la chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

    End Sub

    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As System.Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)

        'Verifico se l'oggetto è già stato inizializzato
        If SwControlloInizializzato_internal = True Then Exit Sub

        'Imposto una nuova inizializzazione
        SwControlloInizializzato_internal = True

        'Imposto le variabili generiche della classe padre in corso di inizializzazione
        Me.VersioneDatabase_internal = VersioneDatabase
        Me.FontStringaFormato_internal = FontFormatString
        Me.TipoModuloCorrente_internal = ModuloCorrente

        'Imposto le variabili generiche di questo oggetto partendo da quelle specifiche al controllo
        Me.NomeElemento_internal = NOME_ELEMENTO
        Me.TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
        Me.TipoElemento_internal = TIPO_ELEMENTO
        Me.ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
        Me.ControlloAutomatico_internal = CONTROLLO_AUTOMATICO

        'Non ha formattazione testo
        Me.FontHasFormat_internal = HAS_FORMAT

        'Reimposto le variabili specifiche di questo oggetto, e la proprietà Resizable
        Me.SwResizableNS_internal = RESIZABLE_NS_DEFAULT
        Me.SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
        Me.SwResizableNSLock_internal = RESIZABLE_NS_LOCK
        Me.SwResizableWE_internal = RESIZABLE_WE_DEFAULT
        Me.SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
        Me.SwResizableWELock_internal = RESIZABLE_WE_LOCK

        'Valorizzo Immagine e ImmagineBytes dell'oggetto
        ValorizzaImmagine(CompatibilitàConModulo)

    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            'Sempre compatibile
            CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
        End Get
    End Property

    ''' <summary>
    ''' Only an incompatible value changes the picture, replacing it with a private copy of the
    ''' placeholder. Passing the compatible value leaves the current image untouched.
    ''' </summary>
    Friend Sub ValorizzaImmagine(ByVal TipoCompatibilitàCorrente As TipoCompatibilitàElementoConModuloDiStampa)

        'Valorizzo immagine in base all'effettiva compatibilità con il modulo corrente di stampa
        If TipoCompatibilitàCorrente <> TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE Then
            'Non compatibile
            PictureBox.Image = PictureBoxNonCompatibile.Image.Clone
        End If


    End Sub

    Public Overridable Shadows Property Border As Boolean
        Get
            'Sempre senza bordo
            Return False
        End Get
        Set(ByVal value As Boolean)
            ' The value passed in is ignored and the flag is always cleared. Assigning through
            ' this property therefore never enables the printed border.
            SwBorder_internal = False
        End Set
    End Property

    ''' <summary>
    ''' This returns what is on screen, which may be the stretched copy or the placeholder, not the
    ''' original bytes.
    ''' </summary>
    Public Overrides ReadOnly Property Immagine As Image
        Get
            Immagine = PictureBox.Image
        End Get
    End Property

    Public Overrides ReadOnly Property ImmagineByte() As Byte()
        Get
            ' The stream is created only by ImpostaImmagineManuale; before then the bytes are taken
            ' from the picture currently shown. A failed Save leaves the stream
            ' empty, so this returns an empty array.
            If ImmagineMemoryStream_internal Is Nothing Then
                Return CType(New ImageConverter().ConvertTo(PictureBox.Image, GetType(Byte())), Byte())
            End If
            Return ImmagineMemoryStream_internal.ToArray
        End Get
    End Property

    Public Overrides Sub MostraProprietà()
        'Avvio la finestra di proprietà di questo oggetto
        Dim dlg As OggettoImmagineBitmapProprietà
        dlg = New OggettoImmagineBitmapProprietà
        Call dlg.ShowDialogConDati(Me, True, True)
        dlg.Dispose()
    End Sub

    Public Overrides Sub ImpostaImmagineManuale(ByRef Immagine As Image)

        '------------------------------------------------------------------------------------------------------------------------------------------------------
        'NOTA INTERNAL: 8 gen 2011
        'Questo oggetto deve memorizzare l'Immagine in formato MemoryStream.
        'Perchè quando viene ridimensionata la pictureBox utilizzata per visualizzare e stampare l'immagine
        'la chiarezza dell'immagine si sporca e perde di qualità; per poter quindi ridimensionare l'immagine al ripristino del modulo
        'è obbligatorio mantenere l'immagine originale in memoria.
        'Per gestire al meglio tale situazione viene ora diversificata la procedura di caricamento immagine tra l'operazione
        'eseguita manualmente e quella fatta da programma.
        'Quando si esegue manualmente, viene aggiornato anche MemoryStream
        'Quando l'operazione viene eseguita in automatico da programma per l'aggiornamento globale;
        'in questo caso non viene caricata in MemoryStream l'immagine.
        '------------------------------------------------------------------------------------------------------------------------------------------------------

        'Imposto l'immagine sull'oggetto
        Try
            ' If Immagine is Nothing, Clone throws. The exception is swallowed and PictureBox
            ' keeps whatever picture it already had.
            Dim ImmaginePrecedente As Image = PictureBox.Image
            PictureBox.Image = Immagine.Clone
            If ImmaginePrecedente IsNot Nothing Then ImmaginePrecedente.Dispose()
        Catch ex As Exception
            'Nessuna impostazione iniziale d immagine!
        End Try

        'Imposto l'Immagine in formato MemoryStream dell'oggetto
        ImmagineMemoryStream_internal = New System.IO.MemoryStream
        ' A new stream is created on every manual load, so bytes from an earlier picture never mix
        ' with the new ones. Saving in RawFormat keeps the source encoding instead of the resized
        ' on-screen bitmap.
        Try
            PictureBox.Image.Save(ImmagineMemoryStream_internal, PictureBox.Image.RawFormat)
        Catch ex As Exception
            MsgBox(My.Resources.Riscontrato_un_errore_durante_il_caricamento_di_un_immagine & ": " & ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        'IMPORTANTE
        'Imposto l'immagine della picturebox in formato Bitmap cosicchè l'operazione di resize non generi degli effetti collaterali imprevisti.
        'Quando si applica la formattazione dell'immagine in DataGridView, l'immagine diventa in formato Metafile (.EMF)
        'se non si esegue questa modifica, quando si ridimensiona l'immagine questa perde di qualità.
        'Tale modifica purtroppo non blocca l'allargamento dell'immagine.
        'Quindi ora rappresento l'immagine come Bitmap.
        ImpostaDimensioniImmagineBitmap(Width, Height)

    End Sub

    Public Overrides Sub StampaOggetto(ByRef e As PrintPageEventArgs)

        Dim DisplacedRectangle As RectangleF
        Dim RectangleBorder As Rectangle
        Dim myPen As Pen

        'Dimensioni effettive della pagina (non è importante assegnare da codice l'altezza e la larghezza,
        'dato che questa proprietà non viene alterata in caso di cambio di orientamento, visto che la pagina
        'viene ruotata del valore voluto).
        Dim Size As SizeF = New Size(DocumentoCorrenteWidth_global, DocumentoCorrenteHeight_global)

        'Definisco la penna per disegnare il bordo
        myPen = New Pen(Color.Black)

        'Ruoto il documento in base alla rotazione corrente
        Select Case DocumentoCorrenteRotazione_global
            ' A zero translation and rotation leave the graphics unchanged. This case only keeps
            ' all rotations handled the same way.
            Case GradiDiRotazione.G_0
                e.Graphics.TranslateTransform(0, 0)
                e.Graphics.RotateTransform(0)
                'Se in linea verticale parto in alto a sinistra, il punto zero è (0,0)
                'Se in linea orizzontale parto in basso a sinistra, il punto zero è (0,7 Pollici)
            Case GradiDiRotazione.G_90
                If DocumentoCorrenteLandscape_global = True Then
                    'In linea orizzontale (ES: se sono in linea orizzontale, parto in alto a sinistra, il punto zero è (0,0)
                    e.Graphics.TranslateTransform(Size.Height, 0)
                Else
                    'In linea verticale  (Se sono in linea verticale parto in basso a sinistra, il punto zero è (0,7 Pollici)
                    e.Graphics.TranslateTransform(Size.Width, 0)
                End If
                ' GDI+ prepends each new transform, so points are first rotated about the origin
                ' and then shifted by the translation above. A 90° turn moves content to negative
                ' X, and the translation by the page side brings it back onto the page.
                e.Graphics.RotateTransform(90)
            Case GradiDiRotazione.G_180
                If DocumentoCorrenteLandscape_global = True Then
                    'In linea orizzontale (Se sono in linea orizzontale parto in basso a destra, il punto zero è (7,5 Pollici; 11 Pollici))
                    e.Graphics.TranslateTransform(Size.Height, Size.Width)
                Else
                    'In linea verticale (Se sono in linea verticale parto in alto a destra, il punto zero è (5Pollici; 0)
                    e.Graphics.TranslateTransform(Size.Width, Size.Height)
                End If
                e.Graphics.RotateTransform(180)
            Case GradiDiRotazione.G_270
                If DocumentoCorrenteLandscape_global = True Then
                    'In linea orizzontale (Se sono in linea orizzontale parto in alto a destra, il punto zero è (7,5 Pollici; 0)
                    e.Graphics.TranslateTransform(0, Size.Width)
                Else
                    'In linea verticale  (Se sono in linea verticale parto in basso a sinistra, il punto zero è (0; 11Pollici))
                    e.Graphics.TranslateTransform(0, Size.Height)
                End If
                e.Graphics.RotateTransform(270)
        End Select

        'IMPORTANTE:
        'Definisco i margini di stampa a zero (penultimo parametro di PageSetup)
        'dato che poi in 'DisplacedRectangle.X è già stato considerato tale valore

        DisplacedRectangle.X = Left * CoefficienteDisplacement_X_global
        DisplacedRectangle.Y = Top * CoefficienteDisplacement_Y_global
        DisplacedRectangle.Width = Width * CoefficienteDisplacement_X_global
        DisplacedRectangle.Height = Height * CoefficienteDisplacement_Y_global
        ' Rectangle holds integers, so the scaled single values are rounded here. The border can
        ' sit up to half a unit away from the drawn image.
        RectangleBorder.X = DisplacedRectangle.X
        RectangleBorder.Y = DisplacedRectangle.Y
        RectangleBorder.Width = DisplacedRectangle.Width
        RectangleBorder.Height = DisplacedRectangle.Height

        'Stampo
        If SwControlloInizializzato_internal = True Then
            ' Objects that were never initialised print no image, but the border below is still
            ' drawn if its flag is set.
            If CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE Then
                'Compatibile
                e.Graphics.DrawImage(PictureBox.Image, DisplacedRectangle)
            Else
                'Non compatibile
                e.Graphics.DrawImage(PictureBoxNonCompatibile.Image, DisplacedRectangle)
            End If
        End If

        'Disegno il bordo
        If SwBorder_internal = True Then
            e.Graphics.DrawRectangle(myPen, RectangleBorder)
        End If

        'Ripristino la rotazione del documento a quella precedente
        e.Graphics.ResetTransform()

        myPen.Dispose()

    End Sub

    Public Sub ImpostaDimensioniOriginali()

        ' Without an image nothing changes. Otherwise the control takes the image's own pixel
        ' size, undoing any stretching.
        If PictureBox.Image IsNot Nothing Then
            Width = PictureBox.Image.Width
            Height = PictureBox.Image.Height
            PictureBox.Width = Width
            PictureBox.Height = Height
        End If

    End Sub

    ''' <summary>
    ''' The control and the picture box are both set here. Because of StretchImage the picture is
    ''' scaled to this box, while the saved stream keeps the original for later resizes.
    ''' </summary>
    Public Sub ImpostaDimensioniImmagineBitmap(ByVal Larghezza As Integer, ByVal Altezza As Integer)
        Width = Larghezza
        Height = Altezza
        PictureBox.Width = Larghezza
        PictureBox.Height = Altezza
    End Sub

    ''' <summary>
    ''' Height follows the control only when ResizableNS is True, and width only when ResizableWE is
    ''' True. A locked axis keeps its previous picture-box size.
    ''' </summary>
    Private Sub OggettoImmagineBitmap_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        'Nota: Questo metodo è importante,
        'dato che consente di cambiare i valori anche tramite programmazione.

        'Setto il default
        PictureBox.Left = 0
        PictureBox.Top = 0

        'Modifico la proprità in base all'abilitazione o il blocco dell'ajuste automatico
        If Me.ResizableNS = True Then PictureBox.Height = Height
        If Me.ResizableWE = True Then PictureBox.Width = Width

    End Sub

#Region "Gestione Grafica dell'oggetto"

    ''' <summary>
    ''' Me is passed as sender, so listeners see this object rather than the inner picture box.
    ''' </summary>
    Private Sub PictureBox_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox.MouseDown
        AvviaEventoMouseDown(Me, e)
    End Sub

    Private Sub PictureBox_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox.MouseUp
        AvviaEventoMouseUp(Me, e)
    End Sub

    Private Sub PictureBox_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox.MouseMove
        AvviaEventoMouseMove(Me, e)
    End Sub

    Private Sub PictureBox_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox.Click

    End Sub

#End Region

End Class
