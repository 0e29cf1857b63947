' Defines a print-form textbox element for the associated domain user, marked as a hardware-object
' element. Its fixed settings sit in private fields. InizializzaOggetto copies those settings once
' into the inherited state, fills the inner label and sizes the control to the label.
' CompatibilitàConModulo depends on the module type and database version stored there, so it is
' meaningful only after initialization.
Imports LanleRix.StoredProcedures

Public Class OggettoTextBoxOggettoHardwareProprietarioUtenteDominioAssociato
    Inherits OggettoTextbox

    ''' <summary>
    ''' Label caption: the shared prefix and the upper-cased associated domain user resource text,
    ''' in square brackets.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & PREFISSO_HOO & ": " & My.Resources.Utente_dominio_associato.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.OGGETTO_HARDWARE_PROPRIETARIO_UTENTE_DOMINIO_ASSOCIATO
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_OGGETTO_HARDWARE
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Overrides Sub InizializzaOggetto(VersioneDatabase As Version, ModuloCorrente As TipoModulo, FontFormatString As String)

        ' Initialization runs once; after the flag is set, calls with a different version or
        ' module change nothing.
        If Not (SwControlloInizializzato_internal) Then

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

            ' Both resize directions start at their default value and are left unlocked.
            SwResizableNS_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSLock_internal = RESIZABLE_NS_LOCK

            SwResizableWE_internal = RESIZABLE_WE_DEFAULT
            SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
            SwResizableWELock_internal = RESIZABLE_WE_LOCK

            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
            LabelText.Left = 0
            LabelText.Top = 0

            ' With the label at the top-left corner, copying its width and height makes the
            ' control's bounds equal the label's.
            Me.Width = LabelText.Width
            Me.Height = LabelText.Height

        End If

    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            ' Stays non-compatible unless the current module is one of the two hardware-object
            ' module types.
            Dim compatibilita As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Then
                ' For example, a database at 3.0.1 makes the element compatible but not yet
                ' supported; 3.0.2 or later makes it compatible.
                If VersioneDatabase_internal < New Version(3, 0, 2) Then
                    compatibilita = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    compatibilita = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If
            End If
            Return compatibilita
        End Get
    End Property

End Class
