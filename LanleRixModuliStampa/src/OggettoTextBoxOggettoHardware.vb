' Seven print-form text-box elements for hardware-object modules are defined here, one per partial
' class, and all seven share the same code; they differ only in the resource text of the display
' name, the integer element code and the HAS_FORMAT flag. Control runs from the constructor, which
' calls InitializeComponent, to a single effective call to InizializzaOggetto. That call stores
' the database version, the font format string and the module type in base-class *_internal
' fields, then copies in the class's descriptor fields. It then fills LabelText through
' ValorizzaTextbox, passing the result of CompatibilitàConModulo, and sizes the control to the
' label. The order matters: the module type must be stored before compatibility is read, and the
' SwControlloInizializzato_internal flag makes every later call do nothing.
Option Strict On
Option Explicit On

Partial Public Class OggettoTextBoxOggettoHardwareVelocitàCPU

    ''' <summary>
    ''' This is an instance field, not a Const, so it is evaluated on each construction. The name
    ''' has the form "[" + FunzioniDiStampa.PREFISSO_HO + ": " + resource text + "]", where the
    ''' resource text is upper-cased with the current culture. The text therefore follows the UI
    ''' culture active when the control is created.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_HO & ": " & My.Resources.Velocità_CPU.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    ''' <summary>
    ''' An integer is cast into the StoredProcedures.TipoElementoModuloStampa enum, which Option
    ''' Strict On requires to be an explicit CType. Each of the seven classes here uses a different
    ''' number.
    ''' </summary>
    Private TIPO_ELEMENTO As StoredProcedures.TipoElementoModuloStampa = CType(84, StoredProcedures.TipoElementoModuloStampa)
    Private CONTROLLO_AUTOMATICO As Boolean = True
    ''' <summary>
    ''' True here and in the data-documento element, False in the other five; InizializzaOggetto
    ''' only copies it to FontHasFormat_internal.
    ''' </summary>
    Private HAS_FORMAT As Boolean = True
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_OGGETTO_HARDWARE
    ''' <summary>
    ''' Both axes start resizable and unlocked; InizializzaOggetto writes each default into both the
    ''' current and the default resize flag.
    ''' </summary>
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False


    ''' <summary>
    ''' Because InitializeComponent runs here, the designer-built controls exist before any call to
    ''' InizializzaOggetto reads or writes LabelText.
    ''' </summary>
    Sub New()
        ' Chiamata richiesta da Progettazione componenti.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' This is a one-shot initializer. The flag is set before anything else, so later calls do
    ''' nothing, even with a different module type or format string. If a later step throws, the
    ''' object stays marked as initialized with only part of its state filled.
    ''' </summary>
    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As System.Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True

            ' The caller's values are stored first. TipoModuloCorrente_internal in particular must
            ' be set before LabelText is filled, because CompatibilitàConModulo reads it there.
            VersioneDatabase_internal = VersioneDatabase
            FontStringaFormato_internal = FontFormatString
            TipoModuloCorrente_internal = ModuloCorrente

            NomeElemento_internal = NOME_ELEMENTO
            TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
            TipoElemento_internal = TIPO_ELEMENTO
            ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
            ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
            FontHasFormat_internal = HAS_FORMAT
            ' The current and default resize flags start equal, and both lock flags are False, so
            ' neither axis begins locked.
            SwResizableNS_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSLock_internal = RESIZABLE_NS_LOCK
            SwResizableWE_internal = RESIZABLE_WE_DEFAULT
            SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
            SwResizableWELock_internal = RESIZABLE_WE_LOCK


            ' ValorizzaTextbox gets the display name and the compatibility worked out from the
            ' stored module type. For example, ModuloCorrente = MODULO_STAMPA_OGGETTO_HARDWARE
            ' passes ELEMENTO_COMPATIBILE, and any other module type passes
            ' ELEMENTO_NON_COMPATIBILE.
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)

            ' The label is pinned at the top-left and the control takes on the label's Width and
            ' Height as they stand after its text is set, so the control's bounds match the label.
            LabelText.Left = 0
            LabelText.Top = 0
            Me.Width = LabelText.Width
            Me.Height = LabelText.Height

        End If

    End Sub

    ''' <summary>
    ''' This returns compatible only for the two hardware-object module types. Any other value gives
    ''' ELEMENTO_NON_COMPATIBILE, including whatever the field holds before InizializzaOggetto has
    ''' run.
    ''' </summary>
    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim RetVal As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE


            ' Or evaluates both comparisons, since it does not short-circuit, which costs nothing
            ' here because both are plain enum tests. For example,
            ' MODULO_STAMPA_TICKET_OGGETTO_HARDWARE makes the first test True, so RetVal becomes
            ' ELEMENTO_COMPATIBILE.
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Then
                RetVal = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
            End If

            Return RetVal
        End Get
    End Property


End Class

Partial Public Class OggettoTextBoxOggettoHardwareModelloCPU

    ''' <summary>
    ''' This uses the same bracketed, upper-cased name shape as the other elements, here built from
    ''' the Modello_CPU resource when each instance is constructed.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_HO & ": " & My.Resources.Modello_CPU.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    ''' <summary>
    ''' This element's code is 83, cast into the element-type enum like those of its siblings.
    ''' </summary>
    Private TIPO_ELEMENTO As StoredProcedures.TipoElementoModuloStampa = CType(83, StoredProcedures.TipoElementoModuloStampa)
    Private CONTROLLO_AUTOMATICO As Boolean = True
    ''' <summary>
    ''' False here, so FontHasFormat_internal is set to False for this element.
    ''' </summary>
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_OGGETTO_HARDWARE
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False


    ''' <summary>
    ''' The designer initialization runs before InizializzaOggetto can touch LabelText.
    ''' </summary>
    Sub New()
        ' Chiamata richiesta da Progettazione componenti.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Only the first call has any effect; the flag is set at once, so a repeated or re-entrant
    ''' call returns without changing the stored module type or the label.
    ''' </summary>
    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As System.Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True

            VersioneDatabase_internal = VersioneDatabase
            FontStringaFormato_internal = FontFormatString
            TipoModuloCorrente_internal = ModuloCorrente

            ' The descriptors are copied into the base-class fields so that code working through
            ' the base type sees this element's name, code and resize rules.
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


            ' Compatibility is read here, after TipoModuloCorrente_internal has been stored a few
            ' lines above; moving this call above that assignment would evaluate an unset module
            ' type.
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)

            LabelText.Left = 0
            LabelText.Top = 0
            ' The control's size follows the label's size at this moment, with no extra margin
            ' added.
            Me.Width = LabelText.Width
            Me.Height = LabelText.Height
        End If
    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim RetVal As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            ' Only MODULO_STAMPA_TICKET_OGGETTO_HARDWARE and MODULO_STAMPA_OGGETTO_HARDWARE give
            ' ELEMENTO_COMPATIBILE; every other module type keeps the default set just above.
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Then
                RetVal = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
            End If

            Return RetVal
        End Get
    End Property


End Class

Partial Public Class OggettoTextBoxOggettoHardwareNumeroCPU

    ''' <summary>
    ''' The display name comes from the Numero_CPU resource, upper-cased and wrapped in the same
    ''' "[prefix: …]" pattern.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_HO & ": " & My.Resources.Numero_CPU.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    ''' <summary>
    ''' This element's code is 82.
    ''' </summary>
    Private TIPO_ELEMENTO As StoredProcedures.TipoElementoModuloStampa = CType(82, StoredProcedures.TipoElementoModuloStampa)
    Private CONTROLLO_AUTOMATICO As Boolean = True
    ''' <summary>
    ''' HAS_FORMAT is False for this element.
    ''' </summary>
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_OGGETTO_HARDWARE
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False


    Sub New()
        ' Chiamata richiesta da Progettazione componenti.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The flag is tested and set before anything else, which makes the method idempotent:
    ''' parameters passed on any call after the first are ignored.
    ''' </summary>
    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As System.Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)
        If Not SwControlloInizializzato_internal Then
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
            ' The current resize flags are seeded from the defaults; the lock flags stay False,
            ' leaving both axes unlocked.
            SwResizableNS_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSLock_internal = RESIZABLE_NS_LOCK
            SwResizableWE_internal = RESIZABLE_WE_DEFAULT
            SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
            SwResizableWELock_internal = RESIZABLE_WE_LOCK


            ' The label text depends on both the name and the compatibility result, so the module
            ' type must already be stored, which the earlier assignment ensures.
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
            LabelText.Left = 0
            LabelText.Top = 0
            Me.Width = LabelText.Width
            Me.Height = LabelText.Height

        End If
    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim RetVal As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            ' A module type outside the two hardware-object values, for example one of the other
            ' TipoModulo members, yields ELEMENTO_NON_COMPATIBILE.
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Then
                RetVal = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
            End If

            Return RetVal
        End Get
    End Property


End Class

Partial Public Class OggettoTextBoxOggettoHardwareMesiGaranzia

    ''' <summary>
    ''' The display name is built from the Mesi_garanzia resource, upper-cased with the current
    ''' culture.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_HO & ": " & My.Resources.Mesi_garanzia.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    ''' <summary>
    ''' This element's code is 71, which is not adjacent to the 82 to 84 used by the CPU elements.
    ''' </summary>
    Private TIPO_ELEMENTO As StoredProcedures.TipoElementoModuloStampa = CType(71, StoredProcedures.TipoElementoModuloStampa)
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_OGGETTO_HARDWARE
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False


    Sub New()
        ' Chiamata richiesta da Progettazione componenti.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' This is the same guarded, run-once initializer as in the other elements. If a later step
    ''' throws after the flag is set, a retry does not redo the work.
    ''' </summary>
    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As System.Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True

            VersioneDatabase_internal = VersioneDatabase
            FontStringaFormato_internal = FontFormatString
            TipoModuloCorrente_internal = ModuloCorrente

            NomeElemento_internal = NOME_ELEMENTO
            TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
            TipoElemento_internal = TIPO_ELEMENTO
            ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
            ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
            ' HAS_FORMAT is False, so this element is recorded as having no font format.
            FontHasFormat_internal = HAS_FORMAT
            SwResizableNS_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSLock_internal = RESIZABLE_NS_LOCK
            SwResizableWE_internal = RESIZABLE_WE_DEFAULT
            SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
            SwResizableWELock_internal = RESIZABLE_WE_LOCK


            ' The text is set before the size is copied, so Width and Height are read from the
            ' label as it stands once its text has been assigned.
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
            LabelText.Left = 0
            LabelText.Top = 0
            Me.Width = LabelText.Width
            Me.Height = LabelText.Height

        End If

    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim RetVal As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            ' The first comparison is evaluated even when the second would decide the result,
            ' because Or does not short-circuit.
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Then
                RetVal = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
            End If

            Return RetVal
        End Get
    End Property


End Class

Partial Public Class OggettoTextBoxOggettoHardwareDataDocumento

    ''' <summary>
    ''' The display name comes from the Data_documento resource in the shared bracketed form.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_HO & ": " & My.Resources.Data_documento.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    ''' <summary>
    ''' This element's code is 72.
    ''' </summary>
    Private TIPO_ELEMENTO As StoredProcedures.TipoElementoModuloStampa = CType(72, StoredProcedures.TipoElementoModuloStampa)
    Private CONTROLLO_AUTOMATICO As Boolean = True
    ''' <summary>
    ''' True here, as in the CPU-speed element, so FontHasFormat_internal becomes True for this
    ''' element.
    ''' </summary>
    Private HAS_FORMAT As Boolean = True
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_OGGETTO_HARDWARE
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False


    Sub New()
        ' Chiamata richiesta da Progettazione componenti.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Stores the format string passed in; it is recorded even though the stored HAS_FORMAT value
    ''' is what marks the element as formatted.
    ''' </summary>
    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As System.Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)
        If Not SwControlloInizializzato_internal Then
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


            ' With ModuloCorrente = MODULO_STAMPA_TICKET_OGGETTO_HARDWARE, CompatibilitàConModulo
            ' returns ELEMENTO_COMPATIBILE, and that value is what ValorizzaTextbox receives.
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)

            LabelText.Left = 0
            LabelText.Top = 0
            Me.Width = LabelText.Width
            Me.Height = LabelText.Height
        End If

    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim RetVal As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            ' This gives the same two-value compatibility rule as every sibling class in this
            ' file.
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Then
                RetVal = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
            End If

            Return RetVal
        End Get
    End Property


End Class

Partial Public Class OggettoTextBoxOggettoHardwareCodiceDocumento

    ''' <summary>
    ''' The display name is built from the Codice_documento resource in the same bracketed,
    ''' upper-cased form.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_HO & ": " & My.Resources.Codice_documento.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    ''' <summary>
    ''' This element's code is 73, between the data-documento and note elements.
    ''' </summary>
    Private TIPO_ELEMENTO As StoredProcedures.TipoElementoModuloStampa = CType(73, StoredProcedures.TipoElementoModuloStampa)
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_OGGETTO_HARDWARE
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False


    Sub New()
        ' Chiamata richiesta da Progettazione componenti.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' The guard makes this method a no-op after the first call, so the module type cannot be
    ''' changed later through it.
    ''' </summary>
    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As System.Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)
        If Not SwControlloInizializzato_internal Then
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


            ' The compatibility is evaluated once, here, and its result goes into the label text;
            ' a later change to TipoModuloCorrente_internal would not update the text.
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)

            LabelText.Left = 0
            LabelText.Top = 0
            Me.Width = LabelText.Width
            Me.Height = LabelText.Height
        End If
    End Sub

    ''' <summary>
    ''' The empty parentheses after the property name do not change behaviour; it matches the other
    ''' overrides.
    ''' </summary>
    Public Overrides ReadOnly Property CompatibilitàConModulo() As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim RetVal As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            ' Returns ELEMENTO_COMPATIBILE only when the stored module type is one of the two
            ' hardware-object values.
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Then
                RetVal = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
            End If

            Return RetVal
        End Get
    End Property


End Class

Partial Public Class OggettoTextBoxOggettoHardwareNote

    ''' <summary>
    ''' The display name comes from the Note resource, upper-cased when the instance is constructed.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_HO & ": " & My.Resources.Note.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    ''' <summary>
    ''' This element's code is 74.
    ''' </summary>
    Private TIPO_ELEMENTO As StoredProcedures.TipoElementoModuloStampa = CType(74, StoredProcedures.TipoElementoModuloStampa)
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_OGGETTO_HARDWARE
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False


    Sub New()
        ' Chiamata richiesta da Progettazione componenti.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' This is a run-once initializer like the other six. The order is stored parameters, then
    ''' descriptors, then label text, then size.
    ''' </summary>
    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As System.Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)
        If Not SwControlloInizializzato_internal Then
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

            ' The label is filled after every descriptor field is in place, so ValorizzaTextbox
            ' sees the final name and module type.
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
            LabelText.Left = 0
            LabelText.Top = 0
            Me.Width = LabelText.Width
            Me.Height = LabelText.Height
        End If
    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim RetVal As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            ' Any TipoModulo value other than the two hardware-object ones leaves RetVal as
            ' ELEMENTO_NON_COMPATIBILE.
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Then
                RetVal = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
            End If

            Return RetVal
        End Get
    End Property


End Class
