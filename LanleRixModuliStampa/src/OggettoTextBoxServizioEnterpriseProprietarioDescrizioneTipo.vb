' Defines a text element for enterprise service print modules that shows a bracketed label made
' from a prefix and an uppercased resource string. InizializzaOggetto copies the fixed settings
' into the base fields once, fills LabelText through ValorizzaTextbox with the name and
' compatibility, and sizes the control to the label. CompatibilitàConModulo accepts only the two
' enterprise service module kinds, and marks them as not yet supported when the database version
' is below 3.5.0.
Imports System.Drawing.Printing
Imports LanleRix.StoredProcedures

Public Class OggettoTextBoxServizioEnterpriseProprietarioDescrizioneTipo

    'IMPOSTAZIONI SPECIFICHE PER L'OGGETTO
    Private NOME_ELEMENTO As String = "[" & PREFISSO_ESO & ": " & My.Resources.Descrizione_tipo_postazione.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = 198
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_SERVIZIO_ENTERPRISE

    ''' <summary>
    ''' Unlike the image elements, both directions start resizable and unlocked.
    ''' </summary>
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

    Public Sub New()

        'Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        'Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent

    End Sub

    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, _
                                            ByVal ModuloCorrente As TipoModulo, _
                                            ByVal FontFormatString As String)

        ' Runs once. The database version and module type must be stored before the
        ' CompatibilitàConModulo read below, because that property uses both.
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True
            Me.VersioneDatabase_internal = VersioneDatabase
            Me.FontStringaFormato_internal = FontFormatString
            Me.TipoModuloCorrente_internal = ModuloCorrente

            Me.NomeElemento_internal = NOME_ELEMENTO
            Me.TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
            Me.TipoElemento_internal = TIPO_ELEMENTO
            Me.ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
            Me.ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
            Me.FontHasFormat_internal = HAS_FORMAT

            Me.SwResizableNS_internal = RESIZABLE_NS_DEFAULT
            Me.SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
            Me.SwResizableNSLock_internal = RESIZABLE_NS_LOCK
            Me.SwResizableWE_internal = RESIZABLE_WE_DEFAULT
            Me.SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
            Me.SwResizableWELock_internal = RESIZABLE_WE_LOCK

            LabelText.Text = ValorizzaTextbox(Me.NomeElemento_internal, Me.CompatibilitàConModulo)
            ' The label is pinned to the top-left corner, so copying its size onto the control
            ' below leaves no margin.
            LabelText.Left = 0
            LabelText.Top = 0

            'Setta la grandezza del controllo relativamente al tipo di font scelto
            Me.Width = LabelText.Width
            Me.Height = LabelText.Height

        End If

    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo() As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim risposta As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            ' Only these two module kinds are considered. Any other, including the ticket kinds
            ' the image elements accept, stays ELEMENTO_NON_COMPATIBILE.
            If Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE _
            Or Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_SERVIZIO_ENTERPRISE Then

                ' This uses Version ordering: 3.4.9 gives
                ' ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO, and 3.5.0 or later gives
                ' ELEMENTO_COMPATIBILE. A two-part 3.5 counts as below 3.5.0, because its missing
                ' build number compares as less than 0.
                If Me.VersioneDatabase_internal < New Version(3, 5, 0) Then
                    risposta = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    risposta = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If

            End If

            Return risposta
        End Get
    End Property

End Class
