''' <summary>
''' Defines a text-box element captioned with the Descrizione_room resource, for enterprise-service
''' modules. Construction only builds the designer controls. InizializzaOggetto then stores the
''' database version, module type, font format string and the fixed settings from the private fields
''' in the shared *_internal members, just once. Finally it fills LabelText and fits the control to
''' it. CompatibilitàConModulo depends on the stored module type and version, so it is meaningful
''' only after that call.
''' </summary>
Public Class OggettoTextBoxServizioEnterpriseProprietarioDescrizioneRoom

    ''' <summary>
    ''' The caption wraps PREFISSO_ESO and the upper-cased resource text in brackets, joined by ":
    ''' ". It uses the culture current at construction.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & PREFISSO_ESO & ": " & My.Resources.Descrizione_room.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As StoredProcedures.TipoElementoModuloStampa = StoredProcedures.TipoElementoModuloStampa.DESCRIZIONE_ROOM
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_SERVIZIO_ENTERPRISE

    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

    Public Sub New()

        ' È richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent()

    End Sub

    Public Overrides Sub InizializzaOggetto(VersioneDatabase As Version, ModuloCorrente As TipoModulo, FontFormatString As String)

        ' The guard returns early on any repeat call, so re-initializing with different arguments
        ' has no effect.
        If SwControlloInizializzato_internal Then
            Exit Sub
        End If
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


        'inizializzazione riferimenti base items
        SwResizableNS_internal = RESIZABLE_NS_DEFAULT
        ' The control starts resizable in both directions with neither direction locked, and each
        ' current flag mirrors its default.
        SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
        SwResizableNSLock_internal = RESIZABLE_NS_LOCK
        SwResizableWE_internal = RESIZABLE_WE_DEFAULT
        SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
        SwResizableWELock_internal = RESIZABLE_WE_LOCK

        ' The compatibility must be evaluated after TipoModuloCorrente_internal and
        ' VersioneDatabase_internal are stored, otherwise it is computed from unset values.
        LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
        LabelText.Left = 0
        LabelText.Top = 0

        ' The control's size is copied from the label after the text assignment, and with the
        ' label at 0,0 the two match.
        Me.Width = LabelText.Width
        Me.Height = LabelText.Height

    End Sub

    ''' <summary>
    ''' Richiede una lettura del descrizione di compatibilità. Il modello potrebbe essere compatibile per una serie di versioni del database nei quali è certo l'inserimento di un campo di un modulo di stampa
    ''' </summary>
    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim TipoCompatibilit As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            ' Module types outside these two keep the not-compatible result for every version.
            If (TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_SERVIZIO_ENTERPRISE) Then

                ' A version below 3.5.0 gives compatible but not yet supported, for example 3.4.9,
                ' or 3.5 because its build is -1. Version 3.5.0 or higher gives compatible.
                If (VersioneDatabase_internal < New Version(3, 5, 0)) Then
                    TipoCompatibilit = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    TipoCompatibilit = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If

            End If

            Return TipoCompatibilit
        End Get
    End Property

End Class
