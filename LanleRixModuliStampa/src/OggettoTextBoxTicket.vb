' Defines six text box elements for ticket print modules. Each is a subclass of OggettoTextBox and
' differs from the others only in its label text, its numeric element type and its HAS_FORMAT
' flag. Every class keeps its settings in private per-instance fields, which are filled when the
' instance is constructed and before InizializzaOggetto can run. InizializzaOggetto acts once per
' instance. It copies its parameters and those fields into the inherited _internal state, builds
' the label text through ValorizzaTextbox using CompatibilitàConModulo, and then sizes the control
' to the label. CompatibilitàConModulo reads TipoModuloCorrente_internal, so the module type has
' to be stored before the label text is produced.
Option Strict Off
Option Explicit On
Partial Public Class OggettoTextBoxTicketDataMaxFix
    Inherits OggettoTextBox
    ''' <summary>
    ''' The label has the shape [prefix: TEXT], where TEXT is the resource string passed through
    ''' ToUpper, which follows the current culture. It is evaluated once per instance at
    ''' construction, so later changes to the culture or the resource do not alter an existing
    ''' element.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & PREFISSO_ST & ": " & My.Resources.Data_limite_chiusura.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    ''' <summary>
    ''' Element type code for this class. Option Strict Off lets the integer literal go into the
    ''' enum without a cast. The six classes here use 35, 37, 38, 39, 40 and 41, one each, so
    ''' editing a number can give two classes the same code.
    ''' </summary>
    Private TIPO_ELEMENTO As LanleRix.StoredProcedures.TipoElementoModuloStampa = 39
    Private CONTROLLO_AUTOMATICO As Boolean = True
    ''' <summary>
    ''' True marks this element as having a font format. The contract expiry class is the only one
    ''' here that sets it to False.
    ''' </summary>
    Private HAS_FORMAT As Boolean = True
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET
    ''' <summary>
    ''' Each axis has a default flag and a lock flag. With the default True and the lock False, the
    ''' element starts resizable on both the NS and WE axes, and neither axis is locked.
    ''' </summary>
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

    ''' <summary>
    ''' Only builds the control. None of the fields above reach the inherited state until
    ''' InizializzaOggetto is called, so LabelText keeps its designer text and the control keeps its
    ''' designer size until then.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' Stores the database version, the module the element sits in and the font format string,
    ''' together with this class's fixed settings. The flag check makes every call after the first
    ''' do nothing, so a later call with a different module or format string leaves the first call's
    ''' values and label in place.
    ''' </summary>
    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)
        ';Assegna le variabili locali alle variabili private dell'oggetto
        If Not SwControlloInizializzato_internal Then
            ' The flag is set before anything else. If a later statement in this block throws, the
            ' object already counts as initialised, and a repeated call does nothing.
            SwControlloInizializzato_internal = True
            VersioneDatabase_internal = VersioneDatabase
            FontStringaFormato_internal = FontFormatString
            ' This must be assigned before the label text is built below, because
            ' CompatibilitàConModulo reads this field.
            TipoModuloCorrente_internal = ModuloCorrente
            NomeElemento_internal = NOME_ELEMENTO
            TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
            TipoElemento_internal = TIPO_ELEMENTO
            ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
            ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
            FontHasFormat_internal = HAS_FORMAT
            ' Each axis gets its current flag and its Default flag from the same field, so the two
            ' start equal.
            SwResizableNS_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSLock_internal = RESIZABLE_NS_LOCK
            SwResizableWE_internal = RESIZABLE_WE_DEFAULT
            SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
            SwResizableWELock_internal = RESIZABLE_WE_LOCK
            ';Aggiunge il testo della label contenuta nel controllo
            Me.LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
            ' The label is anchored at the control's top-left corner, and the control then takes
            ' the label's exact size. A label measuring 120 by 20 gives a 120 by 20 control with
            ' no margin on any side.
            Me.LabelText.Left = 0
            Me.LabelText.Top = 0
            Me.Width = Me.LabelText.Width
            Me.Height = Me.LabelText.Height
        End If

    End Sub


    ''' <summary>
    ''' Starts from ELEMENTO_NON_COMPATIBILE and switches to ELEMENTO_COMPATIBILE only when the
    ''' stored module is one of the four ticket module types. Every other value returns not
    ''' compatible, including whatever the field holds before InizializzaOggetto runs. Or evaluates
    ''' all four comparisons, which gives the same result as OrElse here because the comparisons
    ''' have no side effects.
    ''' </summary>
    Public Overrides ReadOnly Property CompatibilitàConModulo() As LanleRix.ModuliStampa.TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim COMPATIBILITÀ As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
            ';verifica la compatibilità con il modulo
            If Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_GENERICO Or _
            Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Or _
            Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or _
            Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Then
                COMPATIBILITÀ = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
            End If
            ';restituisce il valore di compatibilità
            Return COMPATIBILITÀ
        End Get

    End Property
End Class
Partial Public Class OggettoTextBoxTicketDataMaxFixStato
    Inherits OggettoTextBox
    ''' <summary>
    ''' Same shape as the closing-deadline label, with the uppercased Stato resource appended in
    ''' parentheses: [prefix: TEXT (STATE)]. The longer text usually produces a wider label, and so
    ''' a wider control.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & PREFISSO_ST & ": " & My.Resources.Data_limite_chiusura.ToUpper & " (" & My.Resources.Stato.ToUpper & ")]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    ''' <summary>
    ''' Code 40, one above the plain closing-deadline element's 39. The two classes differ only in
    ''' this code and in the label.
    ''' </summary>
    Private TIPO_ELEMENTO As LanleRix.StoredProcedures.TipoElementoModuloStampa = 40
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = True
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

    ''' <summary>
    ''' As in the other classes, construction alone leaves the element settings unset until
    ''' InizializzaOggetto runs.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' Follows the same order as the other classes. It performs a one-time copy guarded by the
    ''' flag, stores the module type before the compatibility-dependent label is built, and then
    ''' sizes the control to the label.
    ''' </summary>
    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)
        ';Assegna le variabili locali alle variabili private dell'oggetto
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True
            VersioneDatabase_internal = VersioneDatabase
            FontStringaFormato_internal = FontFormatString
            ' Stored before the label is built, since the compatibility check below depends on it.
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
            ';Aggiunge il testo della label contenuta nel controllo
            Me.LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
            Me.LabelText.Left = 0
            Me.LabelText.Top = 0
            Me.Width = Me.LabelText.Width
            Me.Height = Me.LabelText.Height
        End If

    End Sub


    ''' <summary>
    ''' Accepts the same four ticket module types as every class in this file. Supporting a new
    ''' ticket module type means extending this condition in each class separately, because none of
    ''' them shares the check.
    ''' </summary>
    Public Overrides ReadOnly Property CompatibilitàConModulo() As LanleRix.ModuliStampa.TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim COMPATIBILITÀ As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
            ';verifica la compatibilità con il modulo
            If Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_GENERICO Or _
            Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Or _
            Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or _
            Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Then
                COMPATIBILITÀ = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
            End If
            ';restituisce il valore di compatibilità
            Return COMPATIBILITÀ
        End Get

    End Property
End Class

Partial Public Class OggettoTextBoxTicketDataMaxResponse
    Inherits OggettoTextBox
    ''' <summary>
    ''' Built from the assignment-deadline resource instead of the closing-deadline one. Otherwise
    ''' it has the same bracketed, uppercased shape.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & PREFISSO_ST & ": " & My.Resources.Data_limite_assegnazione.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    ''' <summary>
    ''' Code 37. Together with 38 for its state variant, this pair sits just below the
    ''' closing-deadline pair's 39 and 40.
    ''' </summary>
    Private TIPO_ELEMENTO As LanleRix.StoredProcedures.TipoElementoModuloStampa = 37
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = True
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' Same one-time initialisation. A second call, even for a different module, keeps the first
    ''' module's compatibility and label.
    ''' </summary>
    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)
        ';Assegna le variabili locali alle variabili private dell'oggetto
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True
            VersioneDatabase_internal = VersioneDatabase
            FontStringaFormato_internal = FontFormatString
            ' Must precede the label step, because CompatibilitàConModulo reads it.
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
            ';Aggiunge il testo della label contenuta nel controllo
            Me.LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
            Me.LabelText.Left = 0
            Me.LabelText.Top = 0
            ' The control is sized to the label only here. A label that changes size later is not
            ' followed by this method, because the method does nothing after its first call.
            Me.Width = Me.LabelText.Width
            Me.Height = Me.LabelText.Height
        End If

    End Sub


    ''' <summary>
    ''' Returns ELEMENTO_COMPATIBILE for exactly the four ticket module types. For example, a
    ''' ticket-workstation module is compatible, and any module outside those four is not.
    ''' </summary>
    Public Overrides ReadOnly Property CompatibilitàConModulo() As LanleRix.ModuliStampa.TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim COMPATIBILITÀ As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
            ';verifica la compatibilità con il modulo
            If Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_GENERICO Or _
            Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Or _
            Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or _
            Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Then
                COMPATIBILITÀ = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
            End If
            ';restituisce il valore di compatibilità
            Return COMPATIBILITÀ
        End Get

    End Property
End Class
Partial Public Class OggettoTextBoxTicketDataMaxResponseStato
    Inherits OggettoTextBox
    ''' <summary>
    ''' Assignment-deadline label with the uppercased Stato resource appended in parentheses,
    ''' mirroring the closing-deadline state variant.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & PREFISSO_ST & ": " & My.Resources.Data_limite_assegnazione.ToUpper & " (" & My.Resources.Stato.ToUpper & ")]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    ''' <summary>
    ''' Code 38, paired with 37 for the plain assignment-deadline element.
    ''' </summary>
    Private TIPO_ELEMENTO As LanleRix.StoredProcedures.TipoElementoModuloStampa = 38
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = True
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' Copies the fixed settings once, then builds the suffixed label from the module stored here.
    ''' </summary>
    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)
        ';Assegna le variabili locali alle variabili private dell'oggetto
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True
            VersioneDatabase_internal = VersioneDatabase
            FontStringaFormato_internal = FontFormatString
            ' Must be stored before the label is built below.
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
            ';Aggiunge il testo della label contenuta nel controllo
            Me.LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
            Me.LabelText.Left = 0
            Me.LabelText.Top = 0
            Me.Width = Me.LabelText.Width
            Me.Height = Me.LabelText.Height
        End If

    End Sub


    ''' <summary>
    ''' Same four-way ticket module check as the other classes. The default stays not compatible
    ''' when none of the four match.
    ''' </summary>
    Public Overrides ReadOnly Property CompatibilitàConModulo() As LanleRix.ModuliStampa.TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim COMPATIBILITÀ As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
            ';verifica la compatibilità con il modulo
            If Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_GENERICO Or _
            Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Or _
            Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or _
            Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Then
                COMPATIBILITÀ = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
            End If
            ';restituisce il valore di compatibilità
            Return COMPATIBILITÀ
        End Get

    End Property
End Class



Partial Public Class OggettoTextBoxTicketContrattoDataScadenza
    Inherits OggettoTextBox
    ''' <summary>
    ''' Built from the contract expiry resource. Unlike the Stato variants, it has no suffix.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & PREFISSO_ST & ": " & My.Resources.Data_scadenza_contratto.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    ''' <summary>
    ''' Code 41, the highest of the six in this file.
    ''' </summary>
    Private TIPO_ELEMENTO As LanleRix.StoredProcedures.TipoElementoModuloStampa = 41
    Private CONTROLLO_AUTOMATICO As Boolean = True
    ''' <summary>
    ''' The only class in the file with False. The format string passed to InizializzaOggetto is
    ''' still stored in FontStringaFormato_internal, but FontHasFormat_internal is set to False for
    ''' this element.
    ''' </summary>
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' Same one-time sequence as the other classes. Only the FontHasFormat_internal value it copies
    ''' differs.
    ''' </summary>
    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)
        ';Assegna le variabili locali alle variabili private dell'oggetto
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
            ' Receives False here, while every other class in the file receives True.
            FontHasFormat_internal = HAS_FORMAT
            SwResizableNS_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSLock_internal = RESIZABLE_NS_LOCK
            SwResizableWE_internal = RESIZABLE_WE_DEFAULT
            SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
            SwResizableWELock_internal = RESIZABLE_WE_LOCK
            ';Aggiunge il testo della label contenuta nel controllo
            Me.LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
            Me.LabelText.Left = 0
            Me.LabelText.Top = 0
            Me.Width = Me.LabelText.Width
            Me.Height = Me.LabelText.Height
        End If

    End Sub


    ''' <summary>
    ''' Compatibility does not depend on the format flag. It is decided only by the stored module
    ''' type, against the same four ticket types.
    ''' </summary>
    Public Overrides ReadOnly Property CompatibilitàConModulo() As LanleRix.ModuliStampa.TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim COMPATIBILITÀ As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
            ';verifica la compatibilità con il modulo
            If Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_GENERICO Or _
            Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Or _
            Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or _
            Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Then
                COMPATIBILITÀ = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
            End If
            ';restituisce il valore di compatibilità
            Return COMPATIBILITÀ
        End Get

    End Property
End Class

Partial Public Class OggettoTextBoxTicketDataSospensione
    Inherits OggettoTextBox
    ''' <summary>
    ''' Built from the suspension date resource, in the same bracketed, uppercased shape.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & PREFISSO_ST & ": " & My.Resources.Data_sospensione.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    ''' <summary>
    ''' Code 35, the lowest of the six. No class here uses 36.
    ''' </summary>
    Private TIPO_ELEMENTO As LanleRix.StoredProcedures.TipoElementoModuloStampa = 35
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = True
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' Initialises once, storing the module type before the label step, then sizes the control to
    ''' the label.
    ''' </summary>
    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)
        ';Assegna le variabili locali alle variabili private dell'oggetto
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True
            VersioneDatabase_internal = VersioneDatabase
            FontStringaFormato_internal = FontFormatString
            ' Read by CompatibilitàConModulo during the label step, so it must be set first.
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
            ';Aggiunge il testo della label contenuta nel controllo
            Me.LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
            Me.LabelText.Left = 0
            Me.LabelText.Top = 0
            Me.Width = Me.LabelText.Width
            ' Height, like width, comes straight from the label, so the control has no padding
            ' around it.
            Me.Height = Me.LabelText.Height
        End If

    End Sub


    ''' <summary>
    ''' Not compatible unless the stored module is one of the four ticket module types. Before
    ''' InizializzaOggetto runs, the result depends only on the field's prior value.
    ''' </summary>
    Public Overrides ReadOnly Property CompatibilitàConModulo() As LanleRix.ModuliStampa.TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim COMPATIBILITÀ As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
            ';verifica la compatibilità con il modulo
            If Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_GENERICO Or _
            Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Or _
            Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or _
            Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Then
                COMPATIBILITÀ = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
            End If
            ';restituisce il valore di compatibilità
            Return COMPATIBILITÀ
        End Get

    End Property
End Class
