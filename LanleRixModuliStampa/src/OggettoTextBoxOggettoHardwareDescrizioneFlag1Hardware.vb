Imports LanleRix.StoredProcedures

''' <summary>
''' Print field for the hardware item's first flag description. Its settings are per-instance
''' fields, copied into the base class once by InizializzaOggetto.
''' </summary>
Public Class OggettoTextBoxOggettoHardwareDescrizioneFlag1Hardware

    ''' <summary>
    ''' Built when the object is created, shaped as "[" &amp; PREFISSO_HO &amp; ": " &amp; the
    ''' resource text in capitals &amp; "]". ToUpper follows the current culture.
    ''' </summary>
    Dim NOME_ELEMENTO As String = "[" & PREFISSO_HO & ": " & My.Resources.Descrizione_flag1.ToUpper & "]"
    Dim TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Dim TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.DO_DESCRIZIONE_FLAG1
    Dim CONTROLLO_AUTOMATICO As Boolean = True
    Dim HAS_FORMAT As Boolean = False
    Dim TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_OGGETTO_HARDWARE
    ''' <summary>
    ''' Both directions start resizable and unlocked. Current and default values come from the
    ''' same constant, so they start equal.
    ''' </summary>
    Dim RESIZABLE_NS_DEFAULT As Boolean = True
    Dim RESIZABLE_NS_LOCK As Boolean = False
    Dim RESIZABLE_WE_DEFAULT As Boolean = True
    Dim RESIZABLE_WE_LOCK As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Only the first call does anything. Later calls leave version, module and text unchanged.
    ''' </summary>
    Public Overrides Sub InizializzaOggetto(VersioneDatabase As Version, ModuloCorrente As TipoModulo, FontFormatString As String)
        If Not Me.SwControlloInizializzato_internal Then
            Me.SwControlloInizializzato_internal = True
            Me.VersioneDatabase_internal = VersioneDatabase
            Me.FontStringaFormato_internal = FontFormatString
            Me.TipoModuloCorrente_internal = ModuloCorrente
            Me.NomeElemento_internal = NOME_ELEMENTO
            Me.TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE 'passo l'id del tipo di elemento
            Me.TipoElemento_internal = TIPO_ELEMENTO 'passo l'id del tipo di control
            Me.ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
            Me.ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
            Me.FontHasFormat_internal = HAS_FORMAT
            Me.SwResizableNS_internal = RESIZABLE_NS_DEFAULT
            Me.SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
            Me.SwResizableNSLock_internal = RESIZABLE_NS_LOCK
            Me.SwResizableWE_internal = RESIZABLE_WE_DEFAULT
            Me.SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
            Me.SwResizableWELock_internal = RESIZABLE_WE_LOCK
            ' This must follow the version and module assignments above, because the
            ' compatibility check reads them. In a hardware module a Nothing version makes the
            ' comparison throw ArgumentNullException.
            Me.LabelText.Text = ValorizzaTextbox(Me.NomeElemento_internal, Me.CompatibilitàConModulo)
            Me.LabelText.Left = 0
            Me.LabelText.Top = 0
            ' The size is read after the text is set, so the field wraps the label placed at
            ' 0, 0.
            Me.Width = LabelText.Width
            Me.Height = LabelText.Height
        End If
    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo() As TipoCompatibilitàElementoConModuloDiStampa
        '    'Il flag qui sotto indica lo stato di compatibilità dell'elemento con il modulo di stampa.
        '    'In base allo stato dell'elemento...
        '    ' - la lista "Inserisci elemento" viene filtrata per fare solo apparire gli elementi compatibili con il modulo corrente;
        '    ' - l'elemento potrà essere trascinato sul pannello stampa, a seconda dell'elemento corrente;
        '    ' - viene visualizzato o meno il messaggio di errore del firmware, nel caso in cui l'elemento non sia compatibile  
        Get
            Dim ElementoCompatibile As TipoCompatibilitàElementoConModuloDiStampa

            ElementoCompatibile = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            'Elencare qui sotto tutti gli elementi perfettamente compatibili...
            If (TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Or _
                TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE) Then

                '*************************************************************************

                If VersioneDatabase_internal < New Version(3, 0, 2) Then
                    ElementoCompatibile = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    ElementoCompatibile = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If
                '*************************************************************************

            End If

            Return ElementoCompatibile
        End Get

    End Property

End Class
