' Defines a text-box element that shows a workstation computer's company serial number in print
' modules for workstations or hardware objects. InizializzaOggetto copies the class constants into
' the base-class state once, puts the placeholder text in the label and sizes the control to that
' label. CompatibilitàConModulo decides from the module type and database version whether the
' element is usable.
Imports LanleRix.StoredProcedures

Public Class OggettoTextBoxPostazioneMatricolaAziendale
    Inherits OggettoTextBox

    ''' <summary>
    ''' Placeholder text built from the workstation prefix and the upper-cased resource text.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_WS & ": " & My.Resources.Matricola_aziendale.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.MatricolaAziendaleComputer
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_POSTAZIONE
    ''' <summary>
    ''' Both resize directions start enabled and neither is locked.
    ''' </summary>
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

    Public Sub New()
        MyBase.New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Runs its body only once per instance. It places the label at the origin and gives the
    ''' control the label's size, so the initial size follows the placeholder text.
    ''' </summary>
    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ModuloCorrente As TipoModulo, FontFormatString As String)
        If Not (SwControlloInizializzato_internal) Then
            SwControlloInizializzato_internal = True
            Me.VersioneDatabase_internal = VersioneDatabase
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

            ' Must come after the assignments above, because CompatibilitàConModulo reads the
            ' module type and database version just stored.
            LabelText.Text = ValorizzaTextbox(Me.NomeElemento_internal, CompatibilitàConModulo)
            LabelText.Left = 0
            LabelText.Top = 0
            Me.Width = LabelText.Width
            Me.Height = LabelText.Height
        End If
    End Sub

    ''' <summary>
    ''' Example: a MODULO_STAMPA_POSTAZIONE module on database 3.4.0 gives
    ''' ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO, on 3.5.0 it gives ELEMENTO_COMPATIBILE, and a
    ''' module type outside the four listed gives ELEMENTO_NON_COMPATIBILE.
    ''' </summary>
    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim Temp As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            If (TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE) Or (TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE) Or
                (TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_POSTAZIONE) Or (TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE) Then
                'PER PRIMA COSA VERIFICO E BLOCCO L'USO DI QUESTO ELEMENTO IN ATTESA DI COMPLETARE LA FUNZIONALITA'
                If (VersioneDatabase_internal < New Version(3, 5, 0)) Then
                    Temp = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    Temp = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If
            End If

            Return Temp
        End Get
    End Property

End Class
