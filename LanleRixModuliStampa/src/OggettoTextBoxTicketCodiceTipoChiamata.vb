' Defines a text placeholder for the call-type code on ticket print forms. InizializzaOggetto acts
' only on its first call. It copies the fixed settings below into base-class state and fills the
' label through ValorizzaTextbox, using the compatibility worked out from the module type and
' database version it has just stored. The control is then sized to the label.
Imports LanleRix.StoredProcedures

Public Class OggettoTextBoxTicketCodiceTipoChiamata
    Inherits LanleRix.ModuliStampa.OggettoTextBox
    ''' <summary>
    ''' Computed at construction: the upper-cased resource text wrapped as "[prefix: TEXT]" becomes
    ''' the label text.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_ST & ": " & My.Resources.Codice_tipo_di_ticket.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    ''' <summary>
    ''' Element type code handed to TipoElemento_internal during initialization.
    ''' </summary>
    Private TIPO_ELEMENTO As StoredProcedures.TipoElementoModuloStampa = 308
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Overrides Sub InizializzaOggetto(VersioneDatabase As Version, ModuloCorrente As TipoModulo, FontFormatString As String)
        ' Setting the flag before the rest makes any later call a no-op, so the first version and
        ' module win.
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True

            ' Stored ahead of ValorizzaTextbox, since CompatibilitàConModulo reads this value and
            ' the module type.
            Me.VersioneDatabase_internal = VersioneDatabase
            Me.FontStringaFormato_internal = FontFormatString

            '----IMPOSTA PROPRIETA' SPECIFICA DEL CONTROLLO
            Me.TipoModuloCorrente_internal = ModuloCorrente
            Me.NomeElemento_internal = NOME_ELEMENTO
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


            '----SPECIFICO PER CONTROLLO
            LabelText.Text = ValorizzaTextbox(Me.NomeElemento_internal, Me.CompatibilitàConModulo)
            ' Anchoring the label at 0,0 and copying its size onto the control makes the element
            ' exactly as large as its placeholder text.
            LabelText.Left = 0
            LabelText.Top = 0
            Me.Width = LabelText.Width
            Me.Height = LabelText.Height


        End If
    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim Out As TipoCompatibilitàElementoConModuloDiStampa

            Out = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
            ' Or evaluates all four comparisons; a module outside these ticket types leaves the
            ' result at ELEMENTO_NON_COMPATIBILE.
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_GENERICO Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Or
                TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Then
                If VersioneDatabase_internal < New Version(3, 5, 0) Then
                    Out = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    Out = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If
            End If

            Return Out
        End Get

    End Property

End Class
