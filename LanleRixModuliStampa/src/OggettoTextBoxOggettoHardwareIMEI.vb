' Defines a print-layout text box for hardware-object modules whose placeholder shows a bracketed,
' upper-cased IMEI label. InizializzaOggetto copies the fixed private settings once into the
' inherited _internal state, then builds the label text and sizes the control to it.
' CompatibilitàConModulo works from the module type and database version stored by that same call.
Imports LanleRix.StoredProcedures

Public Class OggettoTextBoxOggettoHardwareIMEI

    ''' <summary>
    ''' The placeholder is "[" + prefix + ": " + resource text in upper case + "]", and ToUpper
    ''' follows the current culture.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_HO & ": " & My.Resources.IMEI.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = ModuliStampa.TipoElementoVirtuale.TEXTBOX
    ''' <summary>
    ''' This numeric element code goes to TipoElemento_internal. Along with the name, it is what
    ''' sets this class apart from the other hardware text boxes here.
    ''' </summary>
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = 106
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_OGGETTO_HARDWARE
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)
        ' The body runs only once, so later calls keep the first version, module and font string
        ' and ignore the new arguments.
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


            ' CompatibilitàConModulo is evaluated here, which is why the module type and version
            ' are stored above first.
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)

            LabelText.Left = 0
            LabelText.Top = 0

            Me.Width = LabelText.Width
            Me.Height = LabelText.Height

        End If

    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim Valore As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Then
                ' For example, 3.0.1 gives compatible but not yet supported, while 3.0.2 or 3.1
                ' gives compatible. Any other module type stays not compatible.
                If VersioneDatabase_internal < New Version(3, 0, 2) Then
                    Valore = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    Valore = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If
            End If
            Return Valore
        End Get
    End Property

End Class
