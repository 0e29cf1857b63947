' Turns a print-form element into a two-column table that is drawn on screen with a DataGridView
' and printed cell by cell onto a page. InizializzaOggetto runs once: it copies the element's
' fixed settings into the inherited state, sets one row and calls DisegnaTabella, which builds the
' grid and then clears the "to be initialised" flag. After that flag is false, RigheElemento adds
' or removes grid rows and the Resize handler keeps column widths and height in step.
' StampaOggetto then rotates the page graphics and paints every cell from the grid's sizes,
' colours and font. The font and colour properties write straight into the grid, so on-screen look
' and printed output share one source.
Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls

Public Class OggettoTabella

#Region "Proprietà ereditate dalla finestra base e nascoste"

#Region "Proprietà ereditate dalla finestra base e non implementate"
#End Region

#Region "Proprietà ereditate dalla finestra base e nascoste per il modulo specifico"
#End Region

#End Region

#Region "Dichiarazioni Private"
    ''' <summary>
    ''' Set only by ImpostaTestoManuale.
    ''' </summary>
    Friend SwTestoManualeImpostato As Boolean = False
    ''' <summary>
    ''' The row, column and cell fields below are shared working slots. DisegnaTabella and
    ''' StampaOggetto use them as loop variables, so after printing they point at the last cell
    ''' visited.
    ''' </summary>
    Friend CellaTabella As DataGridViewCell
    Friend CellaImmagineTabella As DataGridViewImageAndTextCellModuloStampa
    Friend RigaTabella As DataGridViewRow
    Friend ColonnaTabella As DataGridViewColumn
    Friend ColonnaImmagineTabella As DataGridViewImageAndTextColumnModuloStampa
#End Region

#Region "PREPARAZIONE"

#Region "Dichiarazioni"
    ''' <summary>
    ''' Label written into the first cell. It is built from the global prefix and the upper-cased
    ''' Tabella resource.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_GB & ": " & My.Resources.Tabella.ToUpper & "]"
    ''' <summary>
    ''' These values are copied into the inherited *_internal fields by InizializzaOggetto, which is
    ''' where the rest of the code reads them.
    ''' </summary>
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TABELLA   'da valorizzare OBBLIGATORIAMENTE
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.Tabella   'da valorizzare OBBLIGATORIAMENTE
    Private CONTROLLO_AUTOMATICO As Boolean = False   'da valorizzare OBBLIGATORIAMENTE
    Private HAS_FORMAT As Boolean = False   'da valorizzare OBBLIGATORIAMENTE
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_TUTTI_I_TIPI_DI_MODULO   'da valorizzare OBBLIGATORIAMENTE
    ''' <summary>
    ''' Height is not user-resizable and is locked, because the height is always derived from the
    ''' row count; width stays freely resizable.
    ''' </summary>
    Private RESIZABLE_NS_DEFAULT As Boolean = False
    Private RESIZABLE_NS_LOCK As Boolean = True
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False
#End Region

#Region "Creazione Oggetto"
    Public Sub New()
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent.

    End Sub
#End Region

#Region "Inizializzazione proprietà"
    Public Overrides Sub InizializzaOggetto(VersioneDatabase As Version, ModuloCorrente As TipoModulo, FontFormatString As String)

        'vedere la necessità di includere nel controllo di inizializzazione anche la versione del database, il font format string o il modulo corrente
        If SwControlloInizializzato_internal = False Then

            SwControlloInizializzato_internal = True

            VersioneDatabase_internal = VersioneDatabase
            FontStringaFormato_internal = FontFormatString
            TipoModuloCorrente_internal = ModuloCorrente

            'inizializzo le proprietà di tipo CONST
            NomeElemento_internal = NOME_ELEMENTO
            TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
            TipoElemento_internal = TIPO_ELEMENTO
            ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
            ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
            FontHasFormat_internal = HAS_FORMAT

            'inizializzo le proprietà di resize dell'oggetto grafico con i valori impostati nell'oggetto di progetto
            SwResizableNS_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSLock_internal = RESIZABLE_NS_LOCK
            SwResizableWE_internal = RESIZABLE_WE_DEFAULT
            SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
            SwResizableWELock_internal = RESIZABLE_WE_LOCK

            ' Goes through the RigheElemento setter before DisegnaTabella. While
            ' SwControlloDaInizializzare_internal is still true the setter only records the count,
            ' and DisegnaTabella then adds that many rows.
            RigheElemento = 1
            DisegnaTabella()

        End If

    End Sub

    ''' <summary>
    ''' Prefixes the text with a bracketed, upper-cased resource label chosen by the compatibility
    ''' state, e.g. a deprecated element becomes "[&lt;Deprecato resource&gt;] text". A value that
    ''' matches no case returns an empty string.
    ''' </summary>
    Friend Function ValorizzaCella(StringaTesto As String, TipoCompatibilitàCorrente As TipoCompatibilitàElementoConModuloDiStampa) As String

        Dim Testo As String = ""

        Select Case TipoCompatibilitàCorrente

            Case TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                Testo = StringaTesto
            Case TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_DEPRECATO
                Testo = "[" & My.Resources.Deprecato.ToUpper & "] " & StringaTesto
            Case TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Testo = "[" & My.Resources.Non_supportato.ToUpper & "] " & StringaTesto
            Case TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
                Testo = "[" & My.Resources.Non_compatibile.ToUpper & "] " & StringaTesto
            Case TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_RICONOSCIUTO
                Testo = "[" & My.Resources.Non_riconosciuto.ToUpper & "] " & StringaTesto

        End Select

        Return Testo

    End Function

    ''' <summary>
    ''' Builds the grid from scratch: ColonneElemento columns, RigheElementoInterno_internal rows,
    ''' and the element label in cell (0,0). It then sizes the control and turns on the live row and
    ''' width handling.
    ''' </summary>
    Friend Sub DisegnaTabella()

        Dim i As Integer

        'aggiunge le colonne
        For i = 1 To ColonneElemento

            Dim NuovaColonna As New DataGridViewImageAndTextColumnModuloStampa
            GrigliaDati.Columns.Add(NuovaColonna)

        Next

        'aggiunge le righe del template di default
        For i = 1 To RigheElementoInterno_internal
            GrigliaDati.Rows.Add()
        Next

        ' With zero rows there is no cell (0,0) to label.
        If RigheElementoInterno_internal > 0 Then
            CellaImmagineTabella = GrigliaDati.Rows(0).Cells(0)
            CellaImmagineTabella.Testo = ValorizzaCella(NomeElemento_internal, CompatibilitàConModulo)
        End If

        'ridimensiona la griglia in modo tale che la dimensione delle banda sia la sommatoria di tutte le altezze delle righe

        GrigliaDati.Left = 0
        GrigliaDati.Top = 0

        'ora che l'oggetto è inizializzato, è possibile disegnarlo
        Me.Width = GrigliaDati.Width
        ' Height is row height times row count, plus 2 pixels for the border lines when the border
        ' is on. For example, 22 × 3 rows gives 66, or 68 with the border.
        If SwBorder_internal Then
            Me.Height = CInt((GrigliaDati.RowTemplate.Height) * RigheElemento) + 2
        Else
            Me.Height = (GrigliaDati.RowTemplate.Height) * RigheElemento
        End If

        ' Must be cleared before ImpostaAmpiezzaColonne, which does nothing while the flag is
        ' true. From here on, RigheElemento also edits the grid's rows.
        SwControlloDaInizializzare_internal = False

        ImpostaAmpiezzaColonne()

    End Sub

    'METODO PER RIDIMENSIONARE LE COLONNE DELLA TABELLA
    Friend Overridable Sub ImpostaAmpiezzaColonne()
        ' Each of the two columns gets half the control width. CInt rounds half to even, so a
        ' width of 301 gives 150.5 and becomes 150 for both columns. Indexes 0 and 1 require at
        ' least two columns, so a subclass with a different ColonneElemento is expected to
        ' override this.
        If SwControlloDaInizializzare_internal = False Then     'Impostazione colonne
            'determina la larghezza delle colonne
            GrigliaDati.Columns(0).Width = CInt(Me.Width * 50 / 100)
            GrigliaDati.Columns(1).Width = CInt(Me.Width * 50 / 100)
        End If
    End Sub

#End Region

#Region "Inizializzazione proprietà aggiuntive"

    Public Overrides Sub StampaOggetto(ByRef e As Printing.PrintPageEventArgs)
        Dim PosizioneElemento As RectangleF
        Dim PosizioneElementoDrawRectAngle As Rectangle
        Dim PosizioneImmagine, PosizioneTesto As RectangleF
        Dim TastoFont As Font
        Dim SfondoBrush, TastoBrush As SolidBrush
        Dim Format As New StringFormat
        Dim DimensioneBox As Size
        Dim i As Short
        Dim CoeffX, CoeffY As Integer
        ' Page size taken from the globals. It is used only to offset the origin after rotation.
        Dim DimensioneFoglio As SizeF = New Size(FunzioniDiStampa.DocumentoCorrenteWidth_global, FunzioniDiStampa.DocumentoCorrenteHeight_global)

        Format.Trimming = StringTrimming.Word

        ' Cells are printed with the selection colours; the FontBackColor and FontForeColor
        ' setters keep these equal to the normal colours.
        SfondoBrush = New SolidBrush(GrigliaDati.DefaultCellStyle.SelectionBackColor)
        TastoBrush = New SolidBrush(GrigliaDati.DefaultCellStyle.SelectionForeColor)

        'ruota il foglio in base all'orientamento dell'oggetto
        'le dimensioni del foglio sono invertite a seconda di della rotazione impostata
        Select Case FunzioniDiStampa.DocumentoCorrenteRotazione_global
            ' Each rotation first moves the origin to the page corner that the rotation carries
            ' back into view, then rotates about it. In landscape the page's width and height are
            ' swapped, so the other dimension is used as the offset.
            Case GradiDiRotazione.G_0
                e.Graphics.TranslateTransform(0, 0)
                e.Graphics.RotateTransform(0)
            Case GradiDiRotazione.G_90
                If FunzioniDiStampa.DocumentoCorrenteLandscape_global Then
                    e.Graphics.TranslateTransform(DimensioneFoglio.Height, 0)
                Else
                    e.Graphics.TranslateTransform(DimensioneFoglio.Width, 0)
                End If
                e.Graphics.RotateTransform(90)
            Case GradiDiRotazione.G_180
                If FunzioniDiStampa.DocumentoCorrenteLandscape_global Then
                    e.Graphics.TranslateTransform(DimensioneFoglio.Height, DimensioneFoglio.Width)
                Else
                    e.Graphics.TranslateTransform(DimensioneFoglio.Width, DimensioneFoglio.Height)
                End If
                e.Graphics.RotateTransform(180)
            Case GradiDiRotazione.G_270
                If FunzioniDiStampa.DocumentoCorrenteLandscape_global Then
                    e.Graphics.TranslateTransform(0, DimensioneFoglio.Width)
                Else
                    e.Graphics.TranslateTransform(0, DimensioneFoglio.Height)
                End If
                e.Graphics.RotateTransform(270)
        End Select

        'stampa testo e immagine delle celle della tabella
        Format.Alignment = StringAlignment.Near
        Format.LineAlignment = StringAlignment.Center
        ' NoWrap together with word trimming keeps each cell's text on one line, cut at a word
        ' inside the cell rectangle.
        Format.FormatFlags = Format.FormatFlags Or StringFormatFlags.NoWrap
        For Each RigaTabella In GrigliaDati.Rows
            For Each ColonnaImmagineTabella In GrigliaDati.Columns
                ' Assumes every cell is a DataGridViewImageAndTextCellModuloStampa. DisegnaTabella
                ' guarantees this by creating only that column type.
                CellaImmagineTabella = CType((RigaTabella.Cells.Item(ColonnaImmagineTabella.Index)), DataGridViewImageAndTextCellModuloStampa)
                DimensioneBox = CellaImmagineTabella.Size
                'sottrae l'offset calcolato dalla colonna corrente
                CoeffX = 0
                ' CoeffX is the total width of all columns to the left. For column 0 the loop runs
                ' from 0 to -1 and does nothing. For column 1 with column 0 at 150 wide, the
                ' offset is 150.
                For i = 0 To CShort(ColonnaImmagineTabella.Index - 1)
                    CoeffX += GrigliaDati.Columns(i).Width
                Next i
                'sottrae l'offset calcolato dalla riga corrente
                CoeffY = 0
                ' Same for rows: CoeffY is the total height of all rows above the current one.
                For i = 0 To CShort(RigaTabella.Index - 1)
                    CoeffY += GrigliaDati.Rows(i).Height
                Next i
                ' Control position plus cell offset, scaled to print units. For example, Left 40
                ' with offset 150 and an X coefficient of 2 gives X = 380.
                PosizioneElemento.X = CSng((Me.Left + CoeffX) * FunzioniDiStampa.CoefficienteDisplacement_X_global)
                PosizioneElemento.Y = CSng((Me.Top + CoeffY) * FunzioniDiStampa.CoefficienteDisplacement_Y_global)
                PosizioneElemento.Width = CSng(DimensioneBox.Width * FunzioniDiStampa.CoefficienteDisplacement_X_global)
                PosizioneElemento.Height = CSng(DimensioneBox.Height * FunzioniDiStampa.CoefficienteDisplacement_Y_global)

                ' DrawRectangle is given an integer copy of the same rectangle, rounded with CInt.
                PosizioneElementoDrawRectAngle.X = CInt(PosizioneElemento.X)
                PosizioneElementoDrawRectAngle.Y = CInt(PosizioneElemento.Y)
                PosizioneElementoDrawRectAngle.Width = CInt(PosizioneElemento.Width)
                PosizioneElementoDrawRectAngle.Height = CInt(PosizioneElemento.Height)

                'rettangolo corrispondente all'immagine
                PosizioneImmagine.X = PosizioneElemento.X
                PosizioneImmagine.Y = PosizioneElemento.Y
                ' The image occupies a 16×16 square at the cell's top-left. The text starts 18
                ' units in, leaving a 2-unit gap, and its width shrinks by the same 18.
                PosizioneImmagine.Width = CSng(16 * FunzioniDiStampa.CoefficienteDisplacement_X_global)
                PosizioneImmagine.Height = CSng(16 * FunzioniDiStampa.CoefficienteDisplacement_Y_global)

                'rettangolo corrispondente al testo
                PosizioneTesto.X = PosizioneElemento.X + CSng(18 * FunzioniDiStampa.CoefficienteDisplacement_X_global)
                PosizioneTesto.Y = PosizioneElemento.Y
                PosizioneTesto.Width = PosizioneElemento.Width - CSng(18 * FunzioniDiStampa.CoefficienteDisplacement_X_global)
                PosizioneTesto.Height = PosizioneElemento.Height

                'disegna lo sfondo delle celle selezionate
                e.Graphics.FillRectangle(SfondoBrush, PosizioneElemento)

                If SwBorder_internal Then
                    Dim BorderPen As New Pen(Color.Black)
                    e.Graphics.DrawRectangle(BorderPen, PosizioneElementoDrawRectAngle)
                    BorderPen.Dispose()
                End If

                'disegna il testo e l'immagine di ogni cella
                TastoFont = GrigliaDati.Font
                ' A compatibility value of 0 prints the real cell content. Any other value prints
                ' the compact compatibility description, and swaps in the not-compatible picture
                ' only for cells that carry an image.
                If CType(Me.CompatibilitàConModulo, Short) = 0 Then
                    e.Graphics.DrawString(CellaImmagineTabella.Testo, TastoFont, TastoBrush, PosizioneTesto, Format)
                    If CellaImmagineTabella.Immagine IsNot Nothing Then
                        e.Graphics.DrawImage(CellaImmagineTabella.Immagine, PosizioneImmagine)
                    End If
                Else
                    e.Graphics.DrawString(Me.DescrizioneCompatibilitàCompatta, TastoFont, TastoBrush, PosizioneTesto, Format)
                    If CellaImmagineTabella.Immagine IsNot Nothing Then
                        e.Graphics.DrawImage(Me.PictureBoxNonCompatibile.Image, PosizioneImmagine)
                    End If
                End If
            Next ColonnaImmagineTabella
        Next RigaTabella

        'annulla gli effetti della rotazione del foglio sulla stampa
        e.Graphics.ResetTransform()
        SfondoBrush.Dispose()
        TastoBrush.Dispose()
        Format.Dispose()
    End Sub

    ''' <summary>
    ''' Keeps the grid filling the control's width and recomputes the height from the row count, so
    ''' a user drag can change only the width. Setting Me.Height here raises Resize again only if
    ''' the height actually changes, and that second pass finds everything already matching.
    ''' </summary>
    Private Sub OggettoTabella_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize

        GrigliaDati.Left = 0
        GrigliaDati.Top = 0

        GrigliaDati.Width = Me.Width

        ImpostaAmpiezzaColonne()

        If SwBorder_internal Then
            Me.Height = CInt((GrigliaDati.RowTemplate.Height) * RigheElemento) + 2
        Else
            Me.Height = (GrigliaDati.RowTemplate.Height) * RigheElemento
        End If

        GrigliaDati.Height = Me.Height

    End Sub

    Public Overrides Property RigheElemento As Byte
        Get
            Return RigheElementoInterno_internal
        End Get
        Set(value As Byte)

            ' Byte cannot go below 0, so the first check only catches 0. The count is clamped to
            ' 1..100: 0 becomes 1 and 150 becomes 100.
            If value < 1 Or value > 100 Then
                If value < 1 Then
                    value = 1
                Else
                    value = 100
                End If
            End If

            'aggiunge le righe
            If SwControlloDaInizializzare_internal = False Then
                Dim i As Integer
                ' Shrinking removes rows from the bottom up, index count-1 down to value. For
                ' example, going from 5 to 3 removes rows 4 and 3. Growing appends rows at indexes
                ' count to value-1.
                If RigheElementoInterno_internal > value Then
                    For i = RigheElementoInterno_internal - 1 To value Step -1
                        GrigliaDati.Rows.Remove(GrigliaDati.Rows(i))
                    Next
                Else
                    For i = RigheElementoInterno_internal To value - 1
                        GrigliaDati.Rows.Add()
                    Next
                End If
            End If

            RigheElementoInterno_internal = value

            ' Runs whether or not the grid was touched, so the control's height always follows the
            ' stored count.
            If SwBorder_internal Then
                Me.Height = CInt((GrigliaDati.RowTemplate.Height) * RigheElemento) + 2
            Else
                Me.Height = (GrigliaDati.RowTemplate.Height) * RigheElemento
            End If

        End Set
    End Property

    ''' <summary>
    ''' Fixed at two columns. DisegnaTabella uses it to create the columns and
    ''' ImpostaAmpiezzaColonne assumes it.
    ''' </summary>
    Public Overridable ReadOnly Property ColonneElemento As Byte
        Get
            Return 2
        End Get
    End Property

    Public Overrides Sub MostraProprietà()
        ' Opens the properties dialog modally for this element and releases it once the dialog
        ' closes.
        Dim Fm As New OggettoTabellaProprietà
        Fm.ShowDialogConDati(Me)
        Fm.Dispose()
    End Sub

#Region "Proprietà"

    Public Overrides Property Border As Boolean
        Get
            Return SwBorder_internal
        End Get
        Set(value As Boolean)

            SwBorder_internal = value

            ' The border flag also switches the grid line colour. It affects the printed border
            ' and the +2 height margin used elsewhere.
            If SwBorder_internal Then
                GrigliaDati.BorderStyle = BorderStyle.FixedSingle
                GrigliaDati.GridColor = SystemColors.ControlDark
            Else
                GrigliaDati.BorderStyle = BorderStyle.None
                GrigliaDati.GridColor = Color.LightGray
            End If

        End Set
    End Property

    Public Overrides ReadOnly Property FontFont As Font
        Get
            Return GrigliaDati.Font
        End Get
    End Property


    ''' <summary>
    ''' Both alignments are only stored. StampaOggetto always prints left-aligned and vertically
    ''' centred.
    ''' </summary>
    Public Overrides Property FontHorizontalAlignment As TipoAllineamentoOrizzontale
        Get
            Return SwFontHorizontalAlignment_internal
        End Get
        Set(value As TipoAllineamentoOrizzontale)
            SwFontHorizontalAlignment_internal = value
        End Set
    End Property

    Public Overrides Property FontVerticalAlignment As TipoAllineamentoVerticale
        Get
            Return SwFontVerticalAlignment_internal
        End Get
        Set(value As TipoAllineamentoVerticale)
            SwFontVerticalAlignment_internal = value
        End Set
    End Property

    Public Overrides Property FontName As String
        Get
            Return GrigliaDati.Font.Name
        End Get
        Set(value As String)
            Dim TastoFontStyle As FontStyle

            ' A font built from a name and size has regular style, so the current bold, italic and
            ' underline flags are collected first and reapplied. Other style flags are not carried
            ' over.
            TastoFontStyle = 0 'azzera lo stile del font
            If GrigliaDati.Font.Bold = True Then TastoFontStyle = TastoFontStyle Or FontStyle.Bold
            If GrigliaDati.Font.Italic = True Then TastoFontStyle = TastoFontStyle Or FontStyle.Italic
            If GrigliaDati.Font.Underline = True Then TastoFontStyle = TastoFontStyle Or FontStyle.Underline

            ' If the font cannot be created, for example because the name is not installed, the
            ' exception is swallowed and the grid keeps its current font.
            Try
                Using FontBase As New Font(value, GrigliaDati.Font.Size)
                    GrigliaDati.Font = New Font(FontBase, TastoFontStyle)
                End Using
            Catch ex As Exception

            End Try

        End Set
    End Property

    Public Overrides Property FontSize As Single
        Get
            Return GrigliaDati.Font.Size
        End Get
        Set(value As Single)
            Dim TastoFontStyle As FontStyle

            TastoFontStyle = 0 'azzera lo stile del font
            If GrigliaDati.Font.Bold = True Then TastoFontStyle = TastoFontStyle Or FontStyle.Bold
            If GrigliaDati.Font.Italic = True Then TastoFontStyle = TastoFontStyle Or FontStyle.Italic
            If GrigliaDati.Font.Underline = True Then TastoFontStyle = TastoFontStyle Or FontStyle.Underline

            Try
                Using FontBase As New Font(GrigliaDati.Font.Name, value)
                    GrigliaDati.Font = New Font(FontBase, TastoFontStyle)
                End Using
            Catch ex As Exception

            End Try

        End Set
    End Property

    Public Overrides Property FontForeColor As Color
        Get
            ' Returns the selection colour, which the setter keeps equal to the normal colour and
            ' which StampaOggetto prints with.
            Return GrigliaDati.DefaultCellStyle.SelectionForeColor
        End Get
        Set(value As Color)
            ' The colour is written to the grid default, to each existing row and to the selection
            ' colour, so selected and unselected cells look the same on screen.
            GrigliaDati.DefaultCellStyle.ForeColor = value

            For Each RigaTabella In GrigliaDati.Rows
                RigaTabella.DefaultCellStyle.ForeColor = value
            Next

            GrigliaDati.DefaultCellStyle.SelectionForeColor = value
        End Set
    End Property

    Public Overrides Property FontBackColor As Color
        Get
            Return GrigliaDati.DefaultCellStyle.SelectionBackColor
        End Get
        Set(value As Color)
            GrigliaDati.DefaultCellStyle.BackColor = value

            For Each RigaTabella In GrigliaDati.Rows
                RigaTabella.DefaultCellStyle.BackColor = value
            Next

            GrigliaDati.DefaultCellStyle.SelectionBackColor = value
        End Set
    End Property

    Public Overrides Property FontBold As Boolean
        Get
            Return GrigliaDati.Font.Bold
        End Get
        Set(value As Boolean)
            ' Starts from the current font so that a failed construction leaves the grid font
            ' unchanged when it is reassigned below.
            Dim TastoFont As Font = GrigliaDati.Font
            If value = True Then
                Try
                    TastoFont = New Font(GrigliaDati.Font, GrigliaDati.Font.Style Or FontStyle.Bold)
                Catch ex As Exception

                End Try
            Else
                Try
                    ' Clearing takes the style from the font FontSenzaStyle returns for the
                    ' current font and the bold flag. Any other flags kept there stay set.
                    TastoFont = New Font(GrigliaDati.Font, FontSenzaStyle(GrigliaDati.Font, FontStyle.Bold).Style)
                Catch ex As Exception

                End Try
            End If
            GrigliaDati.Font = TastoFont
        End Set
    End Property

    Public Overrides Property FontItalic As Boolean
        Get
            Return GrigliaDati.Font.Italic
        End Get
        Set(value As Boolean)
            Dim TastoFont As Font = GrigliaDati.Font
            If value = True Then
                Try
                    TastoFont = New Font(GrigliaDati.Font, GrigliaDati.Font.Style Or FontStyle.Italic)
                Catch ex As Exception

                End Try
            Else
                Try
                    ' Same pattern as FontBold, applied to italic.
                    TastoFont = New Font(GrigliaDati.Font, FontSenzaStyle(GrigliaDati.Font, FontStyle.Italic).Style)
                Catch ex As Exception

                End Try
            End If
            GrigliaDati.Font = TastoFont
        End Set
    End Property

    Public Overrides Property FontUnderline As Boolean
        Get
            Return GrigliaDati.Font.Underline
        End Get
        Set(value As Boolean)
            Dim TastoFont As Font = GrigliaDati.Font
            If value = True Then
                Try
                    TastoFont = New Font(GrigliaDati.Font, GrigliaDati.Font.Style Or FontStyle.Underline)
                Catch ex As Exception

                End Try
            Else
                Try
                    ' Same pattern as FontBold, applied to underline.
                    TastoFont = New Font(GrigliaDati.Font, FontSenzaStyle(GrigliaDati.Font, FontStyle.Underline).Style)
                Catch ex As Exception

                End Try
            End If
            GrigliaDati.Font = TastoFont
        End Set
    End Property

#End Region

#End Region

#End Region

#Region "METODI"

    Public Overrides Function Testo() As String
        ' Returns the grid's Text, which ImpostaTestoManuale writes. It is not the text of any
        ' cell.
        Return GrigliaDati.Text
    End Function

    Public Overrides Function GeneraValoreAutomatico(ByRef Oggetto As Object) As Boolean
        ' The table never produces an automatic value, which matches CONTROLLO_AUTOMATICO being
        ' False.
        Return False
    End Function

    ''' <summary>
    ''' Shadows the inherited method, so it runs only when called through an OggettoTabella
    ''' reference. It also records that the text was set by hand.
    ''' </summary>
    Public Shadows Sub ImpostaTestoManuale(Testo As String)
        GrigliaDati.Text = Testo
        SwTestoManualeImpostato = True
    End Sub

#End Region

#Region "GESTIONE MOVIMENTO E RIDIMENSIONAMENTO OGGETTO"

    ''' <summary>
    ''' The grid covers the whole control and would receive all mouse input. These handlers forward
    ''' it with Me as the sender, so dragging and resizing work on the element as a whole.
    ''' </summary>
    Private Sub GrigliaDati_MouseDown(sender As Object, e As MouseEventArgs) Handles GrigliaDati.MouseDown
        AvviaEventoMouseDown(Me, e)
    End Sub

    Private Sub GrigliaDati_MouseUp(sender As Object, e As MouseEventArgs) Handles GrigliaDati.MouseUp
        AvviaEventoMouseUp(Me, e)
    End Sub

    Private Sub GrigliaDati_MouseMove(sender As Object, e As MouseEventArgs) Handles GrigliaDati.MouseMove
        AvviaEventoMouseMove(Me, e)
    End Sub

#End Region

End Class
