''' <summary>
''' Builds a print-layout text box whose placeholder label combines PREFISSO_HOO with the
''' upper-cased Descrizione_centro_di_costo and Secondo_livello resources. InizializzaOggetto stores
''' the database version, font format string and module type once per instance. It copies the field
''' values into the base _internal members, then gets the label text from the base ValorizzaTextbox
''' together with the value of CompatibilitàConModulo. The control is then sized to the label.
''' Compatibility requires a hardware-object module type and then grades the stored database version
''' against 3.0.2. Field initializers run at construction, so their position at the end of the class
''' does not matter.
''' </summary>
Public Class OggettoTextBoxOggettoHardwareProprietarioDescrizioneCentroSubCosto
    Inherits OggettoTextBox

    Public Overrides Sub InizializzaOggetto(VersioneDatabase As Version, ModuloCorrente As TipoModulo, FontFormatString As String)
        ' Only the first call configures the control; the flag is set before anything else, so
        ' repeat calls return without touching label or state.
        If Me.SwControlloInizializzato_internal = False Then
            Me.SwControlloInizializzato_internal = True
            ' Stored before the label step because CompatibilitàConModulo reads both the version
            ' and the module type; reordering would grade compatibility on unset values.
            Me.VersioneDatabase_internal = VersioneDatabase
            Me.FontStringaFormato_internal = FontFormatString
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
                ' Resizing starts enabled on both axes, with current and default flags equal and
                ' no lock.
                .SwResizableNS_internal = RESIZABLE_NS_DEFAULT
                .SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
                .SwResizableNSLock_internal = RESIZABLE_NS_LOCK
                .SwResizableWE_internal = RESIZABLE_WE_DEFAULT
                .SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
                .SwResizableWELock_internal = RESIZABLE_WE_LOCK
            End With

            'Impostazione Elemento
            MyBase.LabelText.Text = MyBase.ValorizzaTextbox(NomeElemento_internal, Me.CompatibilitàConModulo)
            ' Anchors the label at the top-left so the control's size can mirror it.
            MyBase.LabelText.Left = 0
            MyBase.LabelText.Top = 0

            ' Copied after the text assignment so the control fits the label as sized for the new
            ' text.
            MyBase.Width = MyBase.LabelText.Width
            MyBase.Height = MyBase.LabelText.Height
        End If
    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo() As TipoCompatibilitàElementoConModuloDiStampa
        Get
            ' Stays not compatible for every module type except the two hardware-object ones.
            Dim res As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
            If Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Or _
            Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Then
                ' Version comparison goes major, minor, build: e.g. 2.9 or 3.0.1 give the
                ' not-yet-supported value, while 3.0.2 and later give ELEMENTO_COMPATIBILE.
                If Me.VersioneDatabase_internal < New Version(3, 0, 2) Then
                    res = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    res = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If
            End If
            Return res
        End Get
    End Property

    ''' <summary>
    ''' Gives "[" + PREFISSO_HOO + ": " + upper-cased description + " (" + upper-cased second-level
    ''' text + ")]", built when the instance is constructed.
    ''' </summary>
    Dim NOME_ELEMENTO As String = "[" & PREFISSO_HOO & ": " & My.Resources.Descrizione_centro_di_costo.ToUpper & " " & "(" & My.Resources.Secondo_livello.ToUpper & ")]"
    Dim TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    ''' <summary>
    ''' This value and the level resource in NOME_ELEMENTO are what distinguish this class from the
    ''' other cost-centre levels.
    ''' </summary>
    Dim TIPO_ELEMENTO As StoredProcedures.TipoElementoModuloStampa = StoredProcedures.TipoElementoModuloStampa.TEXTBOX_OGGETTOHARDWARE_PROPRIETARIO_DESCRIZIONE_CENTRO_SUB_COSTO
    Dim CONTROLLO_AUTOMATICO As Boolean = True
    Dim HAS_FORMAT As Boolean = False
    Dim TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_OGGETTO_HARDWARE

    Dim RESIZABLE_NS_DEFAULT As Boolean = True  'Modificare Altezza 
    ''' <summary>
    ''' Neither axis is locked at start.
    ''' </summary>
    Dim RESIZABLE_NS_LOCK As Boolean = False
    Dim RESIZABLE_WE_DEFAULT As Boolean = True  'Modificare Larghezza
    Dim RESIZABLE_WE_LOCK As Boolean = False

End Class
