' Defines three text-box print elements for workstation data: notes, and the descriptions of flag
' 1 and flag 2. Each class keeps fixed settings in private fields and copies them into inherited
' state in a one-time InizializzaOggetto. It then fills its label through ValorizzaTextbox, using
' its name and compatibility, and sizes the control to that label. CompatibilitàConModulo accepts
' workstation and hardware-object modules in ticket and standard form and separates supported from
' not-yet-supported by database version: 3.0.0 for notes, 3.0.2 for both flag descriptions. The
' three classes differ only in name resource, element type and that version threshold.
Option Strict On
Option Explicit On

imports LanleRix.Registry
Imports LanleRix.StoredProcedures

Public Class OggettoTextBoxPostazioneNote
    Inherits OggettoTextBox

    ''' <summary>
    ''' Display name built from the workstation prefix and the upper-cased notes resource text, in
    ''' square brackets; it is passed to ValorizzaTextbox to produce the label text.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & PREFISSO_WS & ": " & My.Resources.Note.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.POSTAZIONE_NOTE
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_POSTAZIONE
    ''' <summary>
    ''' Both resize directions start enabled with their lock flags cleared, the reverse of the
    ''' hardware icon element.
    ''' </summary>
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

    Public Sub New()

        ' Chiamata necessaria per Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent

    End Sub

    ''' <summary>
    ''' Only the first call takes effect, because the flag is set at once; module type and version
    ''' are stored before CompatibilitàConModulo is read for the label text.
    ''' </summary>
    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)
        If SwControlloInizializzato_internal = False Then
            SwControlloInizializzato_internal = True

            Me.VersioneDatabase_internal = VersioneDatabase
            Me.FontStringaFormato_internal = FontFormatString
            Me.TipoModuloCorrente_internal = ModuloCorrente
            '
            Me.NomeElemento_internal = NOME_ELEMENTO
            Me.TipoElementoVirtuale_internal = Me.TIPO_ELEMENTO_VIRTUALE
            Me.TipoElemento_internal = TIPO_ELEMENTO
            Me.ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
            Me.ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
            Me.FontHasFormat_internal = HAS_FORMAT
            '
            Me.SwResizableNS_internal = RESIZABLE_NS_DEFAULT
            Me.SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
            Me.SwResizableNSLock_internal = RESIZABLE_NS_LOCK
            Me.SwResizableWE_internal = RESIZABLE_WE_DEFAULT
            Me.SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
            Me.SwResizableWELock_internal = RESIZABLE_WE_LOCK
            '
            Me.LabelText.Text = ValorizzaTextbox(Me.NomeElemento_internal, Me.CompatibilitàConModulo)
            ' The label is moved to the top-left corner and the control takes the label's width
            ' and height, so the element's bounds follow the text just set.
            Me.LabelText.Left = 0
            Me.LabelText.Top = 0
            Me.Width = LabelText.Width
            Me.Height = LabelText.Height
        End If
    End Sub
    Public Overrides ReadOnly Property CompatibilitàConModulo() As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim Compatibile As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            ' Four module types qualify: workstation and hardware-object, each in ticket and
            ' standard form; any other module type returns ELEMENTO_NON_COMPATIBILE whatever the
            ' version.
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_POSTAZIONE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Then
                ' Notes use a lower threshold than the flag descriptions: a database at 2.9 gives
                ' ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO, while 3.0.0 and later give
                ' ELEMENTO_COMPATIBILE.
                If Me.VersioneDatabase_internal < New Version(3, 0, 0) Then
                    Compatibile = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    Compatibile = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If
            End If

            Return Compatibile
        End Get
    End Property

End Class
''' <summary>
''' Same structure as the notes element, for the description of flag 1; only the name resource, the
''' element type and the 3.0.2 compatibility threshold differ.
''' </summary>
Public Class OggettoTextBoxPostazioneDescrizioneFlag1
    Inherits OggettoTextBox

    ''' <summary>
    ''' Display name built from the workstation prefix and the upper-cased flag 1 description
    ''' resource text, in square brackets.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & PREFISSO_WS & ": " & My.Resources.Descrizione_flag1.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.POSTAZIONE_DESCRIZIONE_FLAG1
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_POSTAZIONE
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

    Public Sub New()

        ' Chiamata necessaria per Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent

    End Sub

    ''' <summary>
    ''' Runs its body once per instance; later calls leave the stored version, font format and
    ''' module type unchanged.
    ''' </summary>
    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)
        If SwControlloInizializzato_internal = False Then
            SwControlloInizializzato_internal = True

            Me.VersioneDatabase_internal = VersioneDatabase
            Me.FontStringaFormato_internal = FontFormatString
            Me.TipoModuloCorrente_internal = ModuloCorrente
            '
            Me.NomeElemento_internal = NOME_ELEMENTO
            Me.TipoElementoVirtuale_internal = Me.TIPO_ELEMENTO_VIRTUALE
            Me.TipoElemento_internal = TIPO_ELEMENTO
            Me.ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
            Me.ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
            Me.FontHasFormat_internal = HAS_FORMAT
            '
            Me.SwResizableNS_internal = RESIZABLE_NS_DEFAULT
            Me.SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
            Me.SwResizableNSLock_internal = RESIZABLE_NS_LOCK
            Me.SwResizableWE_internal = RESIZABLE_WE_DEFAULT
            Me.SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
            Me.SwResizableWELock_internal = RESIZABLE_WE_LOCK
            '
            Me.LabelText.Text = ValorizzaTextbox(Me.NomeElemento_internal, Me.CompatibilitàConModulo)
            Me.LabelText.Left = 0
            Me.LabelText.Top = 0
            ' The control takes the label's size, so resizing starts from the bounds of the
            ' computed text.
            Me.Width = LabelText.Width
            Me.Height = LabelText.Height
            '

        End If
    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo() As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim Compatibile As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_POSTAZIONE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Then
                ' At 3.0.1 this element gives ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO while
                ' the notes element already gives ELEMENTO_COMPATIBILE; from 3.0.2 both are
                ' compatible.
                If Me.VersioneDatabase_internal < New Version(3, 0, 2) Then
                    Compatibile = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    Compatibile = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If
            End If

            Return Compatibile
        End Get
    End Property

End Class
''' <summary>
''' Same as the flag 1 element but for the description of flag 2, with its own name resource and
''' element type and the same 3.0.2 threshold.
''' </summary>
Public Class OggettoTextBoxPostazioneDescrizioneFlag2
    Inherits OggettoTextBox

    ''' <summary>
    ''' Display name built from the workstation prefix and the upper-cased flag 2 description
    ''' resource text, in square brackets.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & PREFISSO_WS & ": " & My.Resources.Descrizione_flag2.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.POSTAZIONE_DESCRIZIONE_FLAG2
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_POSTAZIONE
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

    Public Sub New()

        ' Chiamata necessaria per Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent

    End Sub

    ''' <summary>
    ''' Guarded by the same one-time flag as the other elements, so only the first call's version
    ''' and module type count.
    ''' </summary>
    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)
        If SwControlloInizializzato_internal = False Then
            SwControlloInizializzato_internal = True

            Me.VersioneDatabase_internal = VersioneDatabase
            Me.FontStringaFormato_internal = FontFormatString
            Me.TipoModuloCorrente_internal = ModuloCorrente
            '
            Me.NomeElemento_internal = NOME_ELEMENTO
            Me.TipoElementoVirtuale_internal = Me.TIPO_ELEMENTO_VIRTUALE
            Me.TipoElemento_internal = TIPO_ELEMENTO
            Me.ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
            Me.ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
            Me.FontHasFormat_internal = HAS_FORMAT
            '
            Me.SwResizableNS_internal = RESIZABLE_NS_DEFAULT
            Me.SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
            Me.SwResizableNSLock_internal = RESIZABLE_NS_LOCK
            Me.SwResizableWE_internal = RESIZABLE_WE_DEFAULT
            Me.SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
            Me.SwResizableWELock_internal = RESIZABLE_WE_LOCK
            '
            Me.LabelText.Text = ValorizzaTextbox(Me.NomeElemento_internal, Me.CompatibilitàConModulo)
            Me.LabelText.Left = 0
            Me.LabelText.Top = 0
            Me.Width = LabelText.Width
            Me.Height = LabelText.Height
        End If
    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo() As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim Compatibile As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            ' Accepts the same four module types as the other two text boxes; any other type stays
            ' ELEMENTO_NON_COMPATIBILE.
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_POSTAZIONE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Then
                ' For example, 3.0.1 returns ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO, and
                ' 3.0.2 or later returns ELEMENTO_COMPATIBILE.
                If Me.VersioneDatabase_internal < New Version(3, 0, 2) Then
                    Compatibile = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    Compatibile = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If
            End If

            Return Compatibile
        End Get
    End Property

End Class
