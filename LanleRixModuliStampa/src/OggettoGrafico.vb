' Base element of a print form, built on a Windows Forms control, that the other element types
' override to supply their own text, images, fonts and printing. The control's own mouse events
' are relayed through same-named events, and Friend helpers let other code in the assembly raise
' those events for this element. Shared element state is kept in Friend fields that the public
' read-only properties expose: name, type, module type, resize flags, font flags, format string,
' root site and QR setting. Most overridable members return fixed defaults or do nothing here.
' FontSenzaStyle is a helper that rebuilds a font without one chosen style.
#Region "Imports"

Imports System.Drawing.Printing

#End Region

''' <summary>
''' Every overridable member below has a base body that is either empty or returns a constant, so a
''' derived element gets that default for anything it does not override.
''' </summary>
Public Class OggettoGrafico

    '============================================================================================
    '  REGION PER EVENTI
    '============================================================================================

#Region "Eventi"

    ''' <summary>
    ''' The sender is passed ByRef, so a listener can reassign it and a caller of RaiseEvent that
    ''' passes a variable would see the new object.
    ''' </summary>
    Public Event MouseDown(ByRef sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Event MouseUp(ByRef sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Event MouseMove(ByRef sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

    ' *******************************************************************************************
    '   Nome:       AvviaEventoMouseDown
    '   Parametri:  
    '   Ritorno:    
    '   
    '   Descrizione: Avvia l'evento nella forma o nel controllo che contiene l'oggetto
    ' *******************************************************************************************
    Friend Sub AvviaEventoMouseDown(ByRef sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' The caller chooses the sender, so a containing form or control can report a mouse action
        ' on a child as if it happened on this element.
        RaiseEvent MouseDown(sender, e)
    End Sub

    ' *******************************************************************************************
    '   Nome:       AvviaEventoMouseUp
    '   Parametri:  
    '   Ritorno:    
    '   
    '   Descrizione: Avvia l'evento nella forma o nel controllo che contiene l'oggetto
    ' *******************************************************************************************
    Friend Sub AvviaEventoMouseUp(ByRef sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        RaiseEvent MouseUp(sender, e)
    End Sub

    ' *******************************************************************************************
    '   Nome:       OggettoGrafico_MouseDown
    '   Parametri:  
    '   Ritorno:    
    '   
    '   Descrizione: Avvio sub evento
    ' *******************************************************************************************
    Private Sub OggettoGrafico_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        ' The handler's own sender is ByVal, so a listener that reassigns the ByRef sender only
        ' changes this local copy.
        RaiseEvent MouseDown(sender, e)
    End Sub

    ' *******************************************************************************************
    '   Nome:       OggettoGrafico_MouseUp
    '   Parametri:  
    '   Ritorno:    
    '   
    '   Descrizione: Avvio sub evento
    ' *******************************************************************************************
    Private Sub OggettoGrafico_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp
        RaiseEvent MouseUp(sender, e)
    End Sub


    ' *******************************************************************************************
    '   Nome:       OggettoGrafico_MouseMove
    '   Parametri:  
    '   Ritorno:    
    '   
    '   Descrizione: Avvio sub evento
    ' *******************************************************************************************
    Private Sub OggettoGrafico_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        ' Relays movement the same way as the down and up handlers, so listeners get every mouse
        ' event of the base control through this object's events.
        RaiseEvent MouseMove(sender, e)
    End Sub

    ' *******************************************************************************************
    '   Nome:       AvviaEventoMouseMove
    '   Parametri:  
    '   Ritorno:    
    '   
    '   Descrizione: Avvia l'evento nella forma o nel controllo che contiene l'oggetto
    ' *******************************************************************************************
    Friend Sub AvviaEventoMouseMove(ByRef sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Counterpart of AvviaEventoMouseDown for movement, so outside code can raise the event
        ' with a sender of its choice.
        RaiseEvent MouseMove(sender, e)
    End Sub

#End Region

    '============================================================================================
    '  REGION PER INIZIALIZZAZIONE COMUNE A TUTTI GLI OGGETTI GRAFICI
    '============================================================================================

#Region "Inizializzazione Comune di Oggetti Grafici"

    ''' <summary>
    ''' These Friend fields back the read-only public properties below; only code in the same
    ''' assembly can change them.
    ''' </summary>
    Friend VersioneDatabase_internal As System.Version
    Friend NomeElemento_internal As String = ""
    Friend TipoElementoVirtuale_internal As LanleRix.ModuliStampa.TipoElementoVirtuale
    Public Overridable ReadOnly Property TipoElementoVirtuale As LanleRix.ModuliStampa.TipoElementoVirtuale
        Get
            TipoElementoVirtuale = TipoElementoVirtuale_internal
        End Get
    End Property
    Public ReadOnly Property NomeElemento() As String
        Get
            NomeElemento = NomeElemento_internal
        End Get
    End Property
    ''' <summary>
    ''' Returns the same value as TipoElemento, converted from the enum to its underlying integer.
    ''' </summary>
    Public ReadOnly Property CodiceElemento() As Integer
        Get
            CodiceElemento = TipoElemento_internal
        End Get
    End Property
    Friend TipoElemento_internal As LanleRix.StoredProcedures.TipoElementoModuloStampa
    Public ReadOnly Property TipoElemento() As LanleRix.StoredProcedures.TipoElementoModuloStampa
        Get
            TipoElemento = TipoElemento_internal
        End Get
    End Property

    ''' <summary>
    ''' Until code in the assembly narrows it, an element is marked as valid for every kind of
    ''' module.
    ''' </summary>
    Friend ElementoPerModulo_internal As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_TUTTI_I_TIPI_DI_MODULO
    Public ReadOnly Property ElementoPerModulo() As LanleRix.ModuliStampa.TipoElementoPerModulo
        Get
            ElementoPerModulo = ElementoPerModulo_internal
        End Get
    End Property

    Public ReadOnly Property DescrizioneCompatibilitàCompatta() As String
        Get
            ' Both descriptions are computed on every read from CompatibilitàConModulo, so a
            ' derived override of that property changes both strings.
            DescrizioneCompatibilitàCompatta = FunzioniDiStampa.StringaCompatibilitàCompatta(CompatibilitàConModulo)
        End Get
    End Property
    Public ReadOnly Property DescrizioneCompatibilitàEstesa() As String
        Get
            DescrizioneCompatibilitàEstesa = FunzioniDiStampa.StringaCompatibilitàEstesa(CompatibilitàConModulo)
        End Get
    End Property
    Friend TipoModuloCorrente_internal As TipoModulo
    Friend FontHasFormat_internal As Boolean = False
    Friend FontStringaFormato_internal As String = ""
    Friend ControlloAutomatico_internal As Boolean = False
    ''' <summary>
    ''' Each resize direction has three flags: the requested value, a default, and a lock that
    ''' forces the default. See ResizableNS and ResizableWE.
    ''' </summary>
    Friend SwResizableNS_internal As Boolean
    Friend SwResizableNSDefault_internal As Boolean
    Friend SwResizableNSLock_internal As Boolean
    Friend SwResizableWE_internal As Boolean
    Friend SwResizableWEDefault_internal As Boolean
    Friend SwResizableWELock_internal As Boolean
    Friend SwBorder_internal As Boolean
    Friend SwFontBold_internal As Boolean
    Friend SwFontItalic_internal As Boolean
    Friend SwFontUnderline_internal As Boolean
    Friend SwFontHorizontalAlignment_internal As LanleRix.ModuliStampa.TipoAllineamentoOrizzontale
    Friend SwFontVerticalAlignment_internal As LanleRix.ModuliStampa.TipoAllineamentoVerticale
    ''' <summary>
    ''' An element starts out needing initialization and not yet initialized; these two flags keep
    ''' that state.
    ''' </summary>
    Friend SwControlloDaInizializzare_internal As Boolean = True
    Friend SwControlloInizializzato_internal As Boolean = False
    Friend RigheElementoInterno_internal As Byte
    ''' <summary>
    ''' This field is separate from the SitoRadice property below, so setting that property does not
    ''' change this value.
    ''' </summary>
    Friend SitoRadice_internal As String = "https://servername/logixweb" ' QUESTO VALORE DEVE ESSERE INIZIALMENTE SETTATO DAL COMANDO DI STAMPA
    ''' <summary>
    ''' Holds the QR error-correction level as a single letter, defaulting to H.
    ''' </summary>
    Friend ControlloErroriQRCode_internal As String = "H"

    ''' <summary>
    ''' The base version does nothing; derived elements receive the database version, the current
    ''' module type and the format string here.
    ''' </summary>
    Public Overridable Sub InizializzaOggetto(ByVal VersioneDatabase As System.Version, ByVal TipoModuloCorrente As LanleRix.ModuliStampa.TipoModulo, ByVal FontStringaFormato As String)
    End Sub
    ''' <summary>
    ''' The base reports the element as compatible with every module, and the two description
    ''' properties build their strings from this answer.
    ''' </summary>
    Public Overridable ReadOnly Property CompatibilitàConModulo() As LanleRix.ModuliStampa.TipoCompatibilitàElementoConModuloDiStampa
        Get
            CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
        End Get
    End Property
    ''' <summary>
    ''' These manual-content hooks are empty in the base, so calling them on an element that does
    ''' not override them has no effect.
    ''' </summary>
    Public Overridable Sub ImpostaImmagineManuale(ByRef Immagine As Image)
    End Sub
    Public Overridable Sub ImpostaTestoManuale(ByVal Testo As String)
    End Sub
    ''' <summary>
    ''' Auto-implemented property: it keeps its own hidden backing field and starts as Nothing, not
    ''' the value of SitoRadice_internal.
    ''' </summary>
    Public Overridable Property SitoRadice() As String
    Public ReadOnly Property ResizableNSLock() As Boolean
        Get
            ResizableNSLock = SwResizableNSLock_internal
        End Get
    End Property
    Public Overridable Property ResizableNS() As Boolean
        Get
            Dim SwBoolReturn As Boolean = False
            ' While the lock is set, the default wins on read and on write. For example, with lock
            ' True and default False, setting True stores False and reading gives False. With lock
            ' False, the stored value is returned unchanged.
            If SwResizableNSLock_internal = False Then
                SwBoolReturn = SwResizableNS_internal
            Else
                SwBoolReturn = SwResizableNSDefault_internal
            End If
            ResizableNS = SwBoolReturn
        End Get
        Set(ByVal Value As Boolean)
            If SwResizableNSLock_internal = False Then
                SwResizableNS_internal = Value
            Else
                ' A locked write does not simply ignore the value; it overwrites the stored flag
                ' with the default, so the stored flag still matches the default after the lock is
                ' cleared.
                SwResizableNS_internal = SwResizableNSDefault_internal
            End If
        End Set
    End Property
    Public ReadOnly Property ResizableWELock() As Boolean
        Get
            ResizableWELock = SwResizableWELock_internal
        End Get
    End Property
    Public Overridable Property ResizableWE() As Boolean
        Get
            Dim SwBoolReturn As Boolean = False
            ' Same lock rule as ResizableNS, applied to the horizontal direction with the WE
            ' flags.
            If SwResizableWELock_internal = False Then
                SwBoolReturn = SwResizableWE_internal
            Else
                SwBoolReturn = SwResizableWEDefault_internal
            End If
            ResizableWE = SwBoolReturn
        End Get
        Set(ByVal Value As Boolean)
            If SwResizableWELock_internal = False Then
                SwResizableWE_internal = Value
            Else
                SwResizableWE_internal = SwResizableWEDefault_internal
            End If
        End Set
    End Property
    ''' <summary>
    ''' An empty getter returns Nothing in Visual Basic, so callers must handle a missing font
    ''' unless a derived element overrides this property.
    ''' </summary>
    Public Overridable ReadOnly Property FontFont() As System.Drawing.Font
        Get
        End Get
    End Property
    Public Overridable Property FontHorizontalAlignment() As LanleRix.ModuliStampa.TipoAllineamentoOrizzontale
        Get
            ' The base getter always returns left alignment. The setter writes the value into the
            ' Friend field, which this getter does not read.
            FontHorizontalAlignment = TipoAllineamentoOrizzontale.SINISTRA
        End Get
        Set(ByVal Value As LanleRix.ModuliStampa.TipoAllineamentoOrizzontale)
            SwFontHorizontalAlignment_internal = Value
        End Set
    End Property
    Public Overridable Property FontVerticalAlignment() As LanleRix.ModuliStampa.TipoAllineamentoVerticale
        Get
            ' Same pattern as the horizontal alignment: fixed top alignment on read, and the value
            ' is stored in the field on write.
            FontVerticalAlignment = TipoAllineamentoVerticale.ALTO
        End Get
        Set(ByVal Value As LanleRix.ModuliStampa.TipoAllineamentoVerticale)
            SwFontVerticalAlignment_internal = Value
        End Set
    End Property
    Public Overridable Property FontName() As String
        Get
            ' The base has no font name or size of its own: reads give an empty name and size 0,
            ' and writes are discarded.
            FontName = ""
        End Get
        Set(ByVal Value As String)
        End Set
    End Property
    Public Overridable Property FontSize() As Single
        Get
            FontSize = 0
        End Get
        Set(ByVal Value As Single)
        End Set
    End Property
    Public Overridable Property FontBold() As Boolean
        Get
            ' Bold, border, italic and underline are plain flags backed by the Friend fields, so
            ' whatever is set is read back unchanged.
            FontBold = SwFontBold_internal
        End Get
        Set(ByVal Value As Boolean)
            SwFontBold_internal = Value
        End Set
    End Property
    Public Overridable Property Border() As Boolean
        Get
            Border = SwBorder_internal
        End Get
        Set(ByVal Value As Boolean)
            SwBorder_internal = Value
        End Set
    End Property
    Public Overridable Property FontItalic() As Boolean
        Get
            FontItalic = SwFontItalic_internal
        End Get
        Set(ByVal Value As Boolean)
            SwFontItalic_internal = Value
        End Set
    End Property
    Public Overridable Property FontUnderline() As Boolean
        Get
            FontUnderline = SwFontUnderline_internal
        End Get
        Set(ByVal Value As Boolean)
            SwFontUnderline_internal = Value
        End Set
    End Property
    Public Overridable Property FontForeColor() As System.Drawing.Color
        Get
            ' The base colors are constants: black text on the system control color, neither
            ' transparent, and every setter discards its value.
            FontForeColor = Drawing.Color.Black
        End Get
        Set(ByVal Value As System.Drawing.Color)
        End Set
    End Property
    Public Overridable Property FontForeColorTransparent() As Boolean
        Get
            FontForeColorTransparent = False
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property
    Public Overridable Property FontBackColor() As System.Drawing.Color
        Get
            FontBackColor = Drawing.SystemColors.Control
        End Get
        Set(ByVal Value As System.Drawing.Color)
        End Set
    End Property
    Public Overridable Property FontBackColorTransparent() As Boolean
        Get
            FontBackColorTransparent = False
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property
    Public Overridable Property FontFormatString() As String
        Get
            ' Shares its field with the format string given to InizializzaOggetto. FontHasFormat
            ' is a separate flag, and setting this property does not update it.
            FontFormatString = FontStringaFormato_internal
        End Get
        Set(ByVal Value As String)
            FontStringaFormato_internal = Value
        End Set
    End Property
    Public Overridable Property RigheElemento() As Byte
        Get
            RigheElemento = 1 ' Normalmente gli oggetti di tipo testuale hanno 1 riga. Overridable se il testo è su più righe
        End Get
        Set(ByVal Value As Byte)

        End Set
    End Property
    Public Overridable ReadOnly Property FontHasFormat() As Boolean
        Get
            FontHasFormat = FontHasFormat_internal
        End Get
    End Property
    ''' <summary>
    ''' Both image views return Nothing in the base; only derived elements that carry an image
    ''' supply a value.
    ''' </summary>
    Public Overridable ReadOnly Property Immagine() As Image
        Get
        End Get
    End Property
    Public Overridable ReadOnly Property ImmagineByte() As Byte()
        Get
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing in the base, just like the image properties.
    ''' </summary>
    Public Overridable Function Testo() As String
    End Function
    Public Overridable Sub MostraProprietà()
    End Sub

    ''' <summary>
    ''' The base assumes the element fits on one page whatever object it is given.
    ''' </summary>
    Public Overridable Function NumeroPagineRichieste(ByRef Oggetto As Object) As Integer
        NumeroPagineRichieste = 1
    End Function
    Public Overridable Sub StampaOggetto(ByRef e As System.Drawing.Printing.PrintPageEventArgs)
        ' The bounds come from the control's Left, Top, Width and Height, so the element prints
        ' where it sits in its parent, kept once as floats and once as integers.
        Dim RectangleStampa As RectangleF
        RectangleStampa.X = Me.Left
        RectangleStampa.Y = Me.Top
        RectangleStampa.Width = Me.Width
        RectangleStampa.Height = Me.Height

        Dim rectangleControllo As Rectangle
        rectangleControllo.X = Me.Left
        rectangleControllo.Y = Me.Top
        rectangleControllo.Width = Me.Width
        rectangleControllo.Height = Me.Height
    End Sub
    Public Overridable Function ControlloAutomatico() As Boolean
        ' Reports the Friend flag, which starts as False, so by default an element is not filled
        ' in automatically.
        ControlloAutomatico = ControlloAutomatico_internal
    End Function
    ''' <summary>
    ''' One overload per value type (object, string, date, integer sizes, floating types, decimal,
    ''' GUID). The overload is picked by the argument's compile-time type, and every base version
    ''' reports False.
    ''' </summary>
    Public Overridable Function GeneraValoreAutomatico(ByRef Oggetto As Object) As Boolean
        GeneraValoreAutomatico = False

    End Function
    Public Overridable Function GeneraValoreAutomatico(ByVal ValoreStringa As String) As Boolean
        GeneraValoreAutomatico = False
    End Function
    Public Overridable Function GeneraValoreAutomatico(ByVal ValoreData As Date) As Boolean
        GeneraValoreAutomatico = False
    End Function
    Public Overridable Function GeneraValoreAutomatico(ByVal ValoreByte As Byte) As Boolean
        GeneraValoreAutomatico = False
    End Function
    Public Overridable Function GeneraValoreAutomatico(ByVal ValoreInt16 As Int16) As Boolean
        GeneraValoreAutomatico = False
    End Function
    Public Overridable Function GeneraValoreAutomatico(ByVal ValoreInt32 As Int32) As Boolean
        GeneraValoreAutomatico = False
    End Function
    Public Overridable Function GeneraValoreAutomatico(ByVal ValoreInt64 As Int64) As Boolean
        GeneraValoreAutomatico = False
    End Function
    Public Overridable Function GeneraValoreAutomatico(ByVal ValoreSingle As Single) As Boolean
        GeneraValoreAutomatico = False
    End Function
    Public Overridable Function GeneraValoreAutomatico(ByVal ValoreDouble As Double) As Boolean
        GeneraValoreAutomatico = False
    End Function
    Public Overridable Function GeneraValoreAutomatico(ByVal ValoreDecimal As Decimal) As Boolean
        GeneraValoreAutomatico = False
    End Function
    Public Overridable Function GeneraValoreAutomatico(ByVal ValoreGUID As Guid) As Boolean
        GeneraValoreAutomatico = False
    End Function

    ''' <summary>
    ''' The base Load handler does nothing.
    ''' </summary>
    Private Sub OggettoGrafico_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    '==========================================================================================
    '   Funzioni di utilita` di 
    '
    '                               Inizio
    '
    '==========================================================================================

    ' *******************************************************************************************
    '   Nome:       FontSenzaStyle
    '   Parametri:  
    '   Ritorno:    
    '   
    '   Descrizione: 
    ' *******************************************************************************************
    Friend Function FontSenzaStyle(ByVal VecchioFont As System.Drawing.Font, ByVal StileFontDaEliminare As FontStyle) As Font
        ' Se il font che voglio inserire ha uno stile grassetto e l'oggetto ha "grassetto = False"
        '  allora devo eliminare il grassetto che è stato creato dal nuovo oggetto font

        Try
            ' Starts from a regular copy of the old font and then adds back each style the old
            ' font had, except the one being removed. For example, with Bold and Underline present
            ' and Bold to remove, the result is Underline only. If this first copy fails, the
            ' function returns Nothing, because every later step then throws inside its own Try.
            FontSenzaStyle = New Font(VecchioFont, FontStyle.Regular)
        Catch exc As Exception
        End Try

        ' The test is an equality against a single style. Passing a combined value such as Bold Or
        ' Italic, or Regular, removes nothing, and every style of the old font is restored.
        If StileFontDaEliminare <> FontStyle.Bold Then
            If VecchioFont.Bold Then
                Try
                    Dim FontPrecedente As Font = FontSenzaStyle
                    ' The new font is built from the previous one before that one is disposed,
                    ' because the constructor reads its prototype. If the family does not support
                    ' the style, the catch keeps the previous font and that style is quietly
                    ' dropped.
                    FontSenzaStyle = New Font(FontSenzaStyle, FontSenzaStyle.Style Or FontStyle.Bold)
                    FontPrecedente.Dispose()
                Catch exc As Exception
                End Try
            End If
        End If

        If StileFontDaEliminare <> FontStyle.Italic Then
            If VecchioFont.Italic Then
                Try
                    Dim FontPrecedente As Font = FontSenzaStyle
                    ' Italic is restored in the same way. Each intermediate font is disposed, so
                    ' only the returned font remains for the caller to own, and VecchioFont is
                    ' never disposed here.
                    FontSenzaStyle = New Font(FontSenzaStyle, FontSenzaStyle.Style Or FontStyle.Italic)
                    FontPrecedente.Dispose()
                Catch exc As Exception
                End Try
            End If
        End If

        If StileFontDaEliminare <> FontStyle.Strikeout Then
            If VecchioFont.Strikeout Then
                Try
                    Dim FontPrecedente As Font = FontSenzaStyle
                    ' Strikeout follows the same rule: it is restored only if the old font had it
                    ' and it is not the style being removed.
                    FontSenzaStyle = New Font(FontSenzaStyle, FontSenzaStyle.Style Or FontStyle.Strikeout)
                    FontPrecedente.Dispose()
                Catch exc As Exception
                End Try
            End If
        End If

        If StileFontDaEliminare <> FontStyle.Underline Then
            If VecchioFont.Underline Then
                Try
                    Dim FontPrecedente As Font = FontSenzaStyle
                    ' Underline is the last style checked. After this step the result holds every
                    ' style of VecchioFont except StileFontDaEliminare.
                    FontSenzaStyle = New Font(FontSenzaStyle, FontSenzaStyle.Style Or FontStyle.Underline)
                    FontPrecedente.Dispose()
                Catch exc As Exception
                End Try
            End If
        End If
    End Function  ' FontSenzaStyle

    '==========================================================================================
    '   Funzioni di utilita` di 
    '
    '                                 Fine
    '
    '==========================================================================================


#End Region

End Class
