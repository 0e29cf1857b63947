''' <summary>
''' Builds a print-layout text box whose label is a bracketed placeholder made from PREFISSO_HO and
''' the upper-cased Descrizione resource. The settings are held in instance fields, whose
''' initializers run when the object is constructed. InizializzaOggetto copies them into the base
''' class's _internal members once per instance. It then fills LabelText through the base
''' ValorizzaTextbox, passing the result of CompatibilitàConModulo, and sizes the control to match
''' the label. Compatibility here depends only on the stored module type; the database version is
''' stored but never checked.
''' </summary>
Public Class OggettoTextBoxOggettoHardwareDescrizioneHardware
    Inherits OggettoTextBox

    ''' <summary>
    ''' Evaluated at construction, so the label keeps the resource text and upper-casing of the
    ''' culture current at that moment.
    ''' </summary>
    Dim NOME_ELEMENTO As String = "[" & PREFISSO_HO & ": " & My.Resources.Descrizione.ToUpper & "]"
    Dim TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Dim TIPO_ELEMENTO As StoredProcedures.TipoElementoModuloStampa = StoredProcedures.TipoElementoModuloStampa.TEXTBOX_OGGETTOHARDWARE_DESCRIZIONE_HARDWARE
    Dim CONTROLLO_AUTOMATICO As Boolean = True
    Dim HAS_FORMAT As Boolean = False
    Dim TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_OGGETTO_HARDWARE

    Dim RESIZABLE_NS_DEFAULT As Boolean = True  'Modificare Altezza 
    ''' <summary>
    ''' Both axes start unlocked; these values only reach the base class when InizializzaOggetto
    ''' copies them.
    ''' </summary>
    Dim RESIZABLE_NS_LOCK As Boolean = False
    Dim RESIZABLE_WE_DEFAULT As Boolean = True  'Modificare Larghezza
    Dim RESIZABLE_WE_LOCK As Boolean = False

    Public Overrides Sub InizializzaOggetto(VersioneDatabase As Version, ModuloCorrente As TipoModulo, FontFormatString As String)
        ' Runs the setup once per instance: the flag is set first, so a second call, even with
        ' another module type, changes neither the stored values nor the label.
        If Me.SwControlloInizializzato_internal = False Then
            Me.SwControlloInizializzato_internal = True
            Me.VersioneDatabase_internal = VersioneDatabase
            Me.FontStringaFormato_internal = FontFormatString
            ' Must be stored before CompatibilitàConModulo is read below, because that property
            ' decides from this value.
            Me.TipoModuloCorrente_internal = ModuloCorrente

            'Inizializzare qui le proprietà specifiche del controllo 
            'in funzione della versione Database e del tipo di modulo
            With Me
                .NomeElemento_internal = NOME_ELEMENTO
                .TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
                .TipoElemento_internal = TIPO_ELEMENTO
                .ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
                .ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
                .FontHasFormat_internal = HAS_FORMAT
                ' The working resize flag starts equal to its default, so the base class holds
                ' both a current value and the one to restore.
                .SwResizableNS_internal = RESIZABLE_NS_DEFAULT
                .SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
                .SwResizableNSLock_internal = RESIZABLE_NS_LOCK
                .SwResizableWE_internal = RESIZABLE_WE_DEFAULT
                .SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
                .SwResizableWELock_internal = RESIZABLE_WE_LOCK
            End With


            'Impostazione Elemento
            MyBase.LabelText.Text = MyBase.ValorizzaTextbox(NomeElemento_internal, Me.CompatibilitàConModulo)
            ' Places the label at the control's origin, so the control's size can simply copy the
            ' label's.
            MyBase.LabelText.Left = 0
            MyBase.LabelText.Top = 0

            ' Read after the text is assigned, so the control takes whatever size the label has
            ' for that text.
            MyBase.Width = MyBase.LabelText.Width
            MyBase.Height = MyBase.LabelText.Height
        End If
    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo() As TipoCompatibilitàElementoConModuloDiStampa
        Get
            ' Starts as not compatible; only the two hardware-object module types change it, e.g.
            ' any other TipoModulo gives ELEMENTO_NON_COMPATIBILE.
            Dim res As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
            If Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Or _
            Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Then
                res = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
            End If
            Return res
        End Get
    End Property

End Class
