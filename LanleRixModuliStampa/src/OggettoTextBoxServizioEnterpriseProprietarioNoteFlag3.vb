' Defines a print-form text element for enterprise service modules whose placeholder text comes
' from the Note_flag3 resource. InizializzaOggetto sets the inherited _internal fields only the
' first time it is called. Afterwards it fills the label using the element name and
' CompatibilitàConModulo, which needs the module type and database version already stored. The
' label is anchored at the origin and the control adopts its size.
Imports LanleRix.IconeHardware

Public Class OggettoTextBoxServizioEnterpriseProprietarioNoteFlag3

#Region " Costanti interne "
    ''' <summary>
    ''' Per-instance value: PREFISSO_ESO with the upper-cased Note_flag3 resource text, enclosed in
    ''' square brackets.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & PREFISSO_ESO & ": " & My.Resources.Note_flag3.ToUpper() & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As StoredProcedures.TipoElementoModuloStampa = StoredProcedures.TipoElementoModuloStampa.SERVIZIO_ENTERPRISE_PROPRIETARIO_NOTE_FLAG3
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_SERVIZIO_ENTERPRISE
    ''' <summary>
    ''' Resizable on both axes from the start, with no lock on either axis.
    ''' </summary>
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False
#End Region

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub

#Region " Gestione Proprietà Oggetto "
    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)
        ' Once this flag is set, further calls are ignored along with their arguments.
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True

            'Carico i dati relativi ai campi tipicamente stabili per l'oggetto.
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

            'Valorizzazione grafica dell'oggetto.
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
            LabelText.Left = 0
            LabelText.Top = 0

            ' The element's size is taken from the label after its text is assigned.
            Me.Width = LabelText.Width
            Me.Height = LabelText.Height
        End If
    End Sub
#End Region

#Region " Funzioni Elemento "
    ''' <summary>
    ''' Non-enterprise modules are always ELEMENTO_NON_COMPATIBILE. For enterprise modules, version
    ''' 3.4.0 gives ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO and 3.5.1 gives
    ''' ELEMENTO_COMPATIBILE.
    ''' </summary>
    Public Overrides ReadOnly Property CompatibilitàConModulo() As TipoCompatibilitàElementoConModuloDiStampa
        Get
            CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Or _
               TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_SERVIZIO_ENTERPRISE Then
                If VersioneDatabase_internal < New Version(3, 5, 0) Then
                    CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If
            End If
        End Get
    End Property
#End Region

End Class
