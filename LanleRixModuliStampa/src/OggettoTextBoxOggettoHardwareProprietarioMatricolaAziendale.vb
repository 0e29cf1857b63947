' Provides a text element on a print form for the IMP_HOO_OWNER_BUSINESS_NUMBER element type.
' InizializzaOggetto runs once per instance and stores the element's constant settings with the
' module type and database version. It then fills LabelText from the element name and the module
' compatibility, and sizes the control to the label. CompatibilitàConModulo depends on the values
' stored in that first call.
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliStampa.FunzioniDiStampa

''' <summary>
''' Text element for hardware-object modules; resizing is enabled and unlocked in both directions.
''' </summary>
Public Class OggettoTextBoxOggettoHardwareProprietarioMatricolaAziendale
    Inherits OggettoTextBox

    Private NOME_ELEMENTO As String = "[" & PREFISSO_HOO & ": " & My.Resources.Matricola_aziendale.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As LanleRix.StoredProcedures.TipoElementoModuloStampa = StoredProcedures.TipoElementoModuloStampa.IMP_HOO_OWNER_BUSINESS_NUMBER
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_OGGETTO_HARDWARE
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

    Public Sub New()
        MyBase.New()

        'Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

    End Sub

    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)
        ' The guard ignores every call after the first, so the stored version and module type
        ' cannot be changed later.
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

            ' The label text depends on compatibility, so this must follow the assignments above
            ' that store the module type and version.
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
            LabelText.Left = 0
            LabelText.Top = 0

            ' With the label at the origin, giving the control the label's width and height makes
            ' the element's bounds match the label exactly.
            Me.Width = LabelText.Width
            Me.Height = LabelText.Height

        End If

    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo() As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim TipoCompatibilità As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            ' Only the two hardware-object module types qualify. For example, a hardware-object
            ' ticket on database 3.4.9 is compatible but not yet supported, and on 3.5.0 it is
            ' compatible.
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Then
                If VersioneDatabase_internal < New Version(3, 5, 0) Then
                    TipoCompatibilità = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    TipoCompatibilità = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If
            End If

            Return TipoCompatibilità
        End Get
    End Property

End Class
