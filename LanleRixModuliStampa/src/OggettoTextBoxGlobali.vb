''' <summary>
''' Defines seven print-form text-box elements: one for today's date and six for hardware-object
''' fields. Each is a subclass of OggettoTextBox that differs from the others only in its private
''' settings and its compatibility rule. The host creates an element, then calls InizializzaOggetto
''' with the database version, current module type and font format string. That method stores those
''' arguments and the class's settings in inherited state, fills LabelText through ValorizzaTextbox
''' using CompatibilitàConModulo, and sizes the control to the label. The date element is compatible
''' with every module; the hardware elements are compatible only with the two hardware module types,
''' and the IPv4 and MAC elements become compatible but deprecated from database version 3.5.0.
''' </summary>
Public Class OggettoTextBoxGlobaleDataOggi
    Inherits OggettoTextBox

#Region "Variabili Private della classe"
    ''' <summary>
    ''' Built when the instance is created, before the constructor body runs, so the resource text
    ''' is read at that moment; the result has the shape "[prefix: TEXT]" with the resource text
    ''' upper-cased.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_GB & ": " & My.Resources.Data_oggi.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    ''' <summary>
    ''' Element kind as known to the stored-procedure layer; it is the value that tells this element
    ''' apart from the other six, which share the same TEXTBOX virtual type.
    ''' </summary>
    Private TIPO_ELEMENTO As StoredProcedures.TipoElementoModuloStampa = StoredProcedures.TipoElementoModuloStampa.DataOggi
    Private CONTROLLO_AUTOMATICO As Boolean = True
    ''' <summary>
    ''' The date, BIOS date and RAM elements set this flag True; the BIOS version, domain/workgroup,
    ''' IPv4 and MAC elements set it False.
    ''' </summary>
    Private HAS_FORMAT As Boolean = True
    ''' <summary>
    ''' Offered to every module type, unlike the hardware elements below, which are limited to
    ''' hardware-object modules.
    ''' </summary>
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_TUTTI_I_TIPI_DI_MODULO
    ''' <summary>
    ''' Each axis has a default flag and a lock flag: the element starts resizable both vertically
    ''' and horizontally and neither axis is locked; every class in this file uses these same four
    ''' values.
    ''' </summary>
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False
#End Region

    ''' <summary>
    ''' Only the designer setup runs here; all element-specific state is applied later by
    ''' InizializzaOggetto, so an element that is never initialized has no name, kind or size of its
    ''' own.
    ''' </summary>
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Public Overrides Sub InizializzaOggetto(VersioneDatabase As Version, ModuloCorrente As TipoModulo, FontFormatString As String)
        ' Initialization happens once per instance: a second call returns here, so a different
        ' module type, version or font string passed later is ignored and the label keeps its
        ' first text.
        If SwControlloInizializzato_internal Then Exit Sub
        SwControlloInizializzato_internal = True

        ' These three arguments are stored before CompatibilitàConModulo is read further down,
        ' because the hardware subclasses' compatibility rules read the stored module type and
        ' version rather than the arguments.
        VersioneDatabase_internal = VersioneDatabase
        FontStringaFormato_internal = FontFormatString
        TipoModuloCorrente_internal = ModuloCorrente

        ' Copies the per-class settings into inherited state; the statements are identical in
        ' every class, and only the field values they read differ.
        NomeElemento_internal = NOME_ELEMENTO
        TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
        TipoElemento_internal = TIPO_ELEMENTO
        ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
        ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
        FontHasFormat_internal = HAS_FORMAT
        ' The default value goes into both the current flag and the default flag, so the two agree
        ' right after initialization.
        SwResizableNS_internal = RESIZABLE_NS_DEFAULT
        SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
        SwResizableNSLock_internal = RESIZABLE_NS_LOCK
        SwResizableWE_internal = RESIZABLE_WE_DEFAULT
        SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
        SwResizableWELock_internal = RESIZABLE_WE_LOCK

        'Valorizzo la label con il nome dell'elemento e imposto l'allineamento del testo.
        LabelText.Text = ValorizzaTextbox(NomeElemento_internal, Me.CompatibilitàConModulo)
        ' The label is anchored at the control's top-left corner, so giving the control the
        ' label's width and height below leaves no margin around the text.
        LabelText.Left = 0
        LabelText.Top = 0

        'Imposto ora le dimensioni dell'oggetto.
        Me.Width = LabelText.Width
        ' Sizes are read after the label text is assigned, so the control takes whatever size the
        ' label has once its text is set.
        Me.Height = LabelText.Height
    End Sub

    ''' <summary>
    ''' Always compatible, whatever module type or database version was stored, so this element is
    ''' never marked incompatible or deprecated.
    ''' </summary>
    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Return TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
        End Get
    End Property
End Class

''' <summary>
''' Hardware-object element for the BIOS version; it is set up the same way as the date element but
''' is restricted to hardware modules and has no format.
''' </summary>
Public Class OggettoTextBoxOggettoHardwareVersioneBIOS
    Inherits OggettoTextBox

#Region "Variabili Private della classe"
    ''' <summary>
    ''' Uses the hardware-object prefix instead of the global prefix used by the date element.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_HO & ": " & My.Resources.Versione_BIOS.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As StoredProcedures.TipoElementoModuloStampa = StoredProcedures.TipoElementoModuloStampa.VersioneBIOSOggettoHardware
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    ''' <summary>
    ''' Restricts the element to hardware-object modules, which matches the module types accepted by
    ''' CompatibilitàConModulo below.
    ''' </summary>
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_OGGETTO_HARDWARE
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False
#End Region

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Public Overrides Sub InizializzaOggetto(VersioneDatabase As Version, ModuloCorrente As TipoModulo, FontFormatString As String)
        ' The same single-run guard: a repeat call leaves the stored module type unchanged, so the
        ' compatibility result keeps reflecting the first call.
        If SwControlloInizializzato_internal Then Exit Sub
        SwControlloInizializzato_internal = True

        VersioneDatabase_internal = VersioneDatabase
        FontStringaFormato_internal = FontFormatString
        ' Must be set before the label is filled, because the compatibility rule below compares
        ' this stored value against the hardware module types.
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

        'Valorizzo la label con il nome dell'elemento e imposto l'allineamento del testo.
        LabelText.Text = ValorizzaTextbox(NomeElemento_internal, Me.CompatibilitàConModulo)
        LabelText.Left = 0
        LabelText.Top = 0

        'Imposto ora le dimensioni dell'oggetto.
        Me.Width = LabelText.Width
        Me.Height = LabelText.Height
    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            ' Starts as not compatible and is raised only for a hardware module type. Example:
            ' with MODULO_STAMPA_OGGETTO_HARDWARE stored the result is ELEMENTO_COMPATIBILE; with
            ' any other module type the initial value is returned.
            Dim myCompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
            ' Either of the two hardware module types qualifies; the database version plays no
            ' part for this element.
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Then
                myCompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
            End If

            Return myCompatibilitàConModulo
        End Get
    End Property
End Class

''' <summary>
''' Hardware-object element for the BIOS date; its settings match the BIOS version element except
''' that the format flag is on.
''' </summary>
Public Class OggettoTextBoxOggettoHardwareDataBIOS
    Inherits OggettoTextBox

#Region "Variabili Private della classe"
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_HO & ": " & My.Resources.Data_BIOS.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As StoredProcedures.TipoElementoModuloStampa = StoredProcedures.TipoElementoModuloStampa.DataBIOSOggettoHardware
    Private CONTROLLO_AUTOMATICO As Boolean = True
    ''' <summary>
    ''' Format flag on, as for the date and RAM elements, so FontHasFormat_internal receives True.
    ''' </summary>
    Private HAS_FORMAT As Boolean = True
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_OGGETTO_HARDWARE
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False
#End Region

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Public Overrides Sub InizializzaOggetto(VersioneDatabase As Version, ModuloCorrente As TipoModulo, FontFormatString As String)
        ' A repeat call exits here before any state or label text changes.
        If SwControlloInizializzato_internal Then Exit Sub
        SwControlloInizializzato_internal = True

        VersioneDatabase_internal = VersioneDatabase
        FontStringaFormato_internal = FontFormatString
        ' Stored before the label is filled, since the compatibility check below reads it.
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

        'Valorizzo la label con il nome dell'elemento e imposto l'allineamento del testo.
        LabelText.Text = ValorizzaTextbox(NomeElemento_internal, Me.CompatibilitàConModulo)
        LabelText.Left = 0
        LabelText.Top = 0

        'Imposto ora le dimensioni dell'oggetto.
        Me.Width = LabelText.Width
        Me.Height = LabelText.Height
    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            ' Recomputed on every read from the stored module type and never cached, so it follows
            ' TipoModuloCorrente_internal as it stands when read.
            Dim myCompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
            ' Both module types are tested; for any other module type, the element stays not
            ' compatible.
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Then
                myCompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
            End If

            Return myCompatibilitàConModulo
        End Get
    End Property
End Class

''' <summary>
''' Hardware-object element for RAM; it has the format flag on and uses the same hardware-only
''' compatibility rule as the BIOS elements.
''' </summary>
Public Class OggettoTextBoxOggettoHardwareRAM
    Inherits OggettoTextBox

#Region "Variabili Private della classe"
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_HO & ": " & My.Resources.RAM.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As StoredProcedures.TipoElementoModuloStampa = StoredProcedures.TipoElementoModuloStampa.RAMOggettoHardware
    Private CONTROLLO_AUTOMATICO As Boolean = True
    ''' <summary>
    ''' True here, unlike the BIOS version, domain/workgroup, IPv4 and MAC elements.
    ''' </summary>
    Private HAS_FORMAT As Boolean = True
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_OGGETTO_HARDWARE
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False
#End Region

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Public Overrides Sub InizializzaOggetto(VersioneDatabase As Version, ModuloCorrente As TipoModulo, FontFormatString As String)
        ' Only the first call configures the element; later calls change nothing.
        If SwControlloInizializzato_internal Then Exit Sub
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

        'Valorizzo la label con il nome dell'elemento e imposto l'allineamento del testo.
        LabelText.Text = ValorizzaTextbox(NomeElemento_internal, Me.CompatibilitàConModulo)
        LabelText.Left = 0
        LabelText.Top = 0

        'Imposto ora le dimensioni dell'oggetto.
        Me.Width = LabelText.Width
        Me.Height = LabelText.Height
    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            ' Default result used when the stored module type is not a hardware one.
            Dim myCompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Then
                myCompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
            End If

            Return myCompatibilitàConModulo
        End Get
    End Property
End Class

''' <summary>
''' Hardware-object element for the domain or workgroup; it carries no format and follows the
''' hardware-only compatibility rule.
''' </summary>
Public Class OggettoTextBoxOggettoHardwareDominioWorkgroup
    Inherits OggettoTextBox

#Region "Variabili Private della classe"
    ''' <summary>
    ''' Joins two resource strings with a slash inside one bracket, giving the shape "[prefix:
    ''' FIRST/SECOND]", with each part upper-cased separately.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_HO & ": " & My.Resources.Dominio.ToUpper & "/" & My.Resources.Workgroup.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As StoredProcedures.TipoElementoModuloStampa = StoredProcedures.TipoElementoModuloStampa.DominioWorkgroupOggettoHardware
    Private CONTROLLO_AUTOMATICO As Boolean = True
    ''' <summary>
    ''' No format flag for this text value.
    ''' </summary>
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_OGGETTO_HARDWARE
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False
#End Region

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Public Overrides Sub InizializzaOggetto(VersioneDatabase As Version, ModuloCorrente As TipoModulo, FontFormatString As String)
        ' Same single-run guard as the other elements.
        If SwControlloInizializzato_internal Then Exit Sub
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

        'Valorizzo la label con il nome dell'elemento e imposto l'allineamento del testo.
        LabelText.Text = ValorizzaTextbox(NomeElemento_internal, Me.CompatibilitàConModulo)
        LabelText.Left = 0
        LabelText.Top = 0

        'Imposto ora le dimensioni dell'oggetto.
        Me.Width = LabelText.Width
        Me.Height = LabelText.Height
    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            ' Stays not compatible unless one of the two hardware module types was stored at
            ' initialization.
            Dim myCompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Then
                myCompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
            End If

            Return myCompatibilitàConModulo
        End Get
    End Property
End Class

''' <summary>
''' Hardware-object element for the IPv4 address; unlike the earlier hardware elements, its
''' compatibility also depends on the stored database version.
''' </summary>
Public Class OggettoTextBoxOggettoHardwareIndirizzoIPv4
    Inherits OggettoTextBox

#Region "Variabili Private della classe"
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_HO & ": " & My.Resources.Indirizzo_IPv4.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As StoredProcedures.TipoElementoModuloStampa = StoredProcedures.TipoElementoModuloStampa.IndirizzoIPv4OggettoHardware
    Private CONTROLLO_AUTOMATICO As Boolean = True
    ''' <summary>
    ''' No format flag for the address text.
    ''' </summary>
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_OGGETTO_HARDWARE
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False
#End Region

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Public Overrides Sub InizializzaOggetto(VersioneDatabase As Version, ModuloCorrente As TipoModulo, FontFormatString As String)
        ' A repeat call cannot change the stored version, so the deprecation outcome below is
        ' fixed by the first call.
        If SwControlloInizializzato_internal Then Exit Sub
        SwControlloInizializzato_internal = True

        ' The version is stored here because the compatibility rule for this element compares it
        ' against 3.5.0.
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

        'Valorizzo la label con il nome dell'elemento e imposto l'allineamento del testo.
        LabelText.Text = ValorizzaTextbox(NomeElemento_internal, Me.CompatibilitàConModulo)
        LabelText.Left = 0
        LabelText.Top = 0

        'Imposto ora le dimensioni dell'oggetto.
        Me.Width = LabelText.Width
        Me.Height = LabelText.Height
    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            ' Not compatible by default; the version check below is reached only inside a hardware
            ' module.
            Dim myCompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Then
                ' Example: a database at 3.4.9 is below 3.5.0, so the element is plainly
                ' compatible; at 3.5.0 or 4.0.0 it takes the Else branch. A version built with two
                ' parts, such as 3.5, compares as lower than 3.5.0 in .NET, so it also counts as
                ' plainly compatible.
                If VersioneDatabase_internal < New Version(3, 5, 0) Then
                    myCompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                Else
                    ' Still usable in hardware modules, but flagged as deprecated from version
                    ' 3.5.0 on; outside hardware modules this branch is never reached.
                    myCompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_DEPRECATO
                End If
            End If

            Return myCompatibilitàConModulo
        End Get
    End Property
End Class

''' <summary>
''' Hardware-object element for the MAC address; it has the same settings and the same
''' version-dependent compatibility rule as the IPv4 element.
''' </summary>
Public Class OggettoTextBoxOggettoHardwareIndirizzoMAC
    Inherits OggettoTextBox

#Region "Variabili Private della classe"
    ''' <summary>
    ''' Uses the hardware-object prefix with the upper-cased MAC resource text.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_HO & ": " & My.Resources.Indirizzo_MAC.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As StoredProcedures.TipoElementoModuloStampa = StoredProcedures.TipoElementoModuloStampa.IndirizzoMACOggettoHardware
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_OGGETTO_HARDWARE
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False
#End Region

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Public Overrides Sub InizializzaOggetto(VersioneDatabase As Version, ModuloCorrente As TipoModulo, FontFormatString As String)
        ' Only the first call sets the module type and version that the compatibility rule reads.
        If SwControlloInizializzato_internal Then Exit Sub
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

        ' The resize flags are set exactly as in the other elements: both axes resizable and
        ' unlocked.
        SwResizableNS_internal = RESIZABLE_NS_DEFAULT
        SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
        SwResizableNSLock_internal = RESIZABLE_NS_LOCK
        SwResizableWE_internal = RESIZABLE_WE_DEFAULT
        SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
        SwResizableWELock_internal = RESIZABLE_WE_LOCK

        'Valorizzo la label con il nome dell'elemento e imposto l'allineamento del testo.
        LabelText.Text = ValorizzaTextbox(NomeElemento_internal, Me.CompatibilitàConModulo)
        LabelText.Left = 0
        LabelText.Top = 0

        'Imposto ora le dimensioni dell'oggetto.
        Me.Width = LabelText.Width
        Me.Height = LabelText.Height
    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            ' Not compatible unless a hardware module type was stored.
            Dim myCompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Then
                ' Same cut-off as the IPv4 element: below 3.5.0 the result is
                ' ELEMENTO_COMPATIBILE, at 3.5.0 or above it is ELEMENTO_COMPATIBILE_MA_DEPRECATO.
                If VersioneDatabase_internal < New Version(3, 5, 0) Then
                    myCompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                Else
                    myCompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_DEPRECATO
                End If
            End If

            ' One of three outcomes: not compatible, compatible, or compatible but deprecated;
            ' this value also reaches ValorizzaTextbox when the label is filled.
            Return myCompatibilitàConModulo
        End Get
    End Property
End Class
