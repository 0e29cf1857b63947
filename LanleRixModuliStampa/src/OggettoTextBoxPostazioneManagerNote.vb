Imports LanleRix.StoredProcedures

''' <summary>
''' Placeable text field for the workstation manager's notes. It is offered only on workstation and
''' hardware-item printouts and tickets.
''' </summary>
Public Class OggettoTextBoxPostazioneManagerNote
    Inherits OggettoTextBox

    ''' <summary>
    ''' Designer placeholder: the manager prefix and the upper-cased localized caption, in square
    ''' brackets.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_WSM & ": " & My.Resources.Note.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.NOTE_POSTAZIONE_MANAGER
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_POSTAZIONE 'Seleziona se l'elemento di stampa è compatibile solo con il modulo o anche con gli elementi e/o le associazioni
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False


    Public Sub New()
        MyBase.New()

        'Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        'Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent()

    End Sub

    Public Overrides Sub InizializzaOggetto(VersioneDatabase As Version, ModuloCorrente As TipoModulo, FontFormatString As String)
        ' Runs once per instance. Later calls are ignored, so the version, module and font passed
        ' first stay in effect.
        If Not SwControlloInizializzato_internal Then
            'La procedura è già stata utilizzata
            SwControlloInizializzato_internal = True

            'Carico i parametri della classe
            VersioneDatabase_internal = VersioneDatabase
            FontStringaFormato_internal = FontFormatString
            ' Version and module must be stored before the label is filled, because the
            ' compatibility check read there depends on them.
            TipoModuloCorrente_internal = ModuloCorrente


            'Imposto le proprietà della classe
            NomeElemento_internal = NOME_ELEMENTO
            TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
            TipoElemento_internal = TIPO_ELEMENTO
            ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
            ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
            FontHasFormat_internal = HAS_FORMAT

            ' Vertical resizing starts at its default and is not locked, so the user may change
            ' it. Horizontal resizing below works the same way.
            SwResizableNS_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSLock_internal = RESIZABLE_NS_LOCK

            SwResizableWE_internal = RESIZABLE_WE_DEFAULT
            SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
            SwResizableWELock_internal = RESIZABLE_WE_LOCK

            'Imposto i parametri dell'elemento
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
            LabelText.Left = 0
            LabelText.Top = 0
            ' The label sits at the origin, so the control takes exactly the label's size.
            Me.Width = LabelText.Width
            Me.Height = LabelText.Height
        End If
    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            ' Any other module type leaves the field not compatible, whatever the database
            ' version.
            Dim TipoCompatibilità As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            'Stampe rentador
            'Per la stampa degli elementi è necessaria la conoscenza della versione del database
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_POSTAZIONE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Then
                'Vefifico che il database sia alla versione giusta e in caso non segnalo la non compatibilità del comando
                'Questa versione indica la disponibilità in stampa dell'elemento
                If VersioneDatabase_internal < New Version(3, 5, 0) Then
                    ' Below 3.5.0 (e.g. 3.4.9) the field is known but not yet supported. 3.5.0
                    ' itself is compatible.
                    TipoCompatibilità = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    TipoCompatibilità = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If
            End If

            'Valorizzo il risultato
            Return TipoCompatibilità
        End Get
    End Property

End Class
