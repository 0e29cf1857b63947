' Defines a fixed text-box element for workstation-type print modules that renders a bracketed
' placeholder for the second flag's notes. A single guarded initialization records the caller's
' database version, module type and font format string together with this class's fixed flags. It
' then fills the label using the compatibility result and makes the control match the label's
' size.
Imports LanleRix.StoredProcedures

Public Class OggettoTextBoxPostazioneNoteFlag2

    ''' <summary>
    ''' The placeholder text has the form "[prefix: RESOURCE TEXT]", with the resource string
    ''' converted to upper case.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_WS & ": " & My.Resources.Note_flag2.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.NOTE_FLAG_2_POSTAZIONE
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_POSTAZIONE
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

    Public Sub New()

        Me.InitializeComponent()

    End Sub

    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)

        ' Once this flag is set, later calls do nothing, so the first arguments passed are the
        ' ones that persist.
        If SwControlloInizializzato_internal = False Then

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

            ' The default and current resize flags share one constant per direction, and neither
            ' direction is locked.
            SwResizableNS_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSLock_internal = RESIZABLE_NS_LOCK
            SwResizableWE_internal = RESIZABLE_WE_DEFAULT
            SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
            SwResizableWELock_internal = RESIZABLE_WE_LOCK

            ' The compatibility value is computed from the version and module type stored just
            ' above; running this earlier would read them unset.
            LabelText.Text = Me.ValorizzaTextbox(NomeElemento_internal, Me.CompatibilitàConModulo)
            LabelText.Left = 0
            LabelText.Top = 0

            ' The control's bounds follow the label's size once its text is in place, so longer
            ' text gives a larger element.
            Width = LabelText.Width
            Height = LabelText.Height

        End If

    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa

        Get

            Dim compatibilità As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            ' Module types other than these four leave the result at ELEMENTO_NON_COMPATIBILE.
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or
                TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Or
                TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_POSTAZIONE Or
                TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Then

                ' For example, version 2.9 or 3.0.1 yields compatible-but-not-yet-supported, and
                ' 3.0.2 or newer yields compatible.
                If VersioneDatabase_internal < New Version(3, 0, 2) Then

                    compatibilità = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO

                Else

                    compatibilità = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE

                End If

            End If

            Return compatibilità

        End Get
    End Property

End Class
