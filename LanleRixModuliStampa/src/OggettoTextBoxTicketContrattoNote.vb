''' <summary>
''' Text box element for the contract notes in ticket print templates. It shows its own bracketed
''' name as its text.
''' </summary>
Public Class OggettoTextBoxTicketContrattoNote
    Inherits OggettoTextBox

#Region "Varibili Globali"
    ''' <summary>
    ''' Built once per instance from the prefix and the resource text, upper-cased with the current
    ''' culture's rules.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_ST & ": " & My.Resources.Note_contratto.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As LanleRix.StoredProcedures.TipoElementoModuloStampa = StoredProcedures.TipoElementoModuloStampa.OggettoTicketContrattoNote
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False

    'Tipo di elemento per modulo
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET
    'Posso ridimensionarlo su y
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    'Posso ridimensionarlo su x
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

#End Region

#Region "Inizializza Stampa"

    ''' <summary>
    ''' Procedura di inizializzazione dell'oggetto
    ''' </summary>
    ''' <param name="VersioneDatabase">Versione del database</param>
    ''' <param name="ModuloCorrente">Modulo corrente</param>
    ''' <param name="FontFormatString">Stringa formato del font</param>
    ''' <remarks>Pulisce l'elemento grafico e inizializza in modo corretto le proprietà usate (Grandezza, posizione)</remarks>
    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)
        'Se il controllo è già stato inizializzato in precendeza, non eseguo il codice
        If Not SwControlloInizializzato_internal Then
            'Controllo se la versione dell'elemento è inizializzata
            SwControlloInizializzato_internal = True

            ' Module and version must be stored before CompatibilitàConModulo is read further
            ' down, because that property works only from these fields.
            VersioneDatabase_internal = VersioneDatabase

            FontStringaFormato_internal = FontFormatString
            TipoModuloCorrente_internal = ModuloCorrente
            NomeElemento_internal = NOME_ELEMENTO
            TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
            TipoElemento_internal = TIPO_ELEMENTO
            ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
            ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
            FontHasFormat_internal = HAS_FORMAT

            'Verrano modificate in seguito per ogni elemento
            SwResizableNS_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSLock_internal = RESIZABLE_NS_LOCK
            SwResizableWE_internal = RESIZABLE_WE_DEFAULT
            SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
            SwResizableWELock_internal = RESIZABLE_WE_LOCK

            'Gestione della grandezza della casella di testo
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)

            ' The label goes to the origin and the control then copies the label's size. This must
            ' follow the text assignment above so the size matches the new text.
            LabelText.Left = 0
            LabelText.Top = 0
            Width = LabelText.Width
            Height = LabelText.Height
        End If
    End Sub

#End Region

#Region "Proprietà"

    ''' <summary>
    ''' Ritorna se un'elemento è compatibile con il tipo di modulo selezionato.
    ''' </summary>
    ''' <returns>Ritorna Vero se l'elemento è comapatibile con il modulo di stampa.</returns>
    ''' <remarks>Dipende dal database</remarks>
    Public Overrides ReadOnly Property CompatibilitàConModulo() As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim TipoCompatibilitàElemento As TipoCompatibilitàElementoConModuloDiStampa

            TipoCompatibilitàElemento = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            ' Any module other than these four ticket types is non compatible, whatever the
            ' database version.
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_GENERICO Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Then
                ' System.Version also compares the build: 2.9.9 and a two-part 3.0 (build -1) both
                ' count as below 3.0.0. From 3.0.0 on the element is fully compatible.
                If VersioneDatabase_internal < New Version(3, 0, 0) Then
                    TipoCompatibilitàElemento = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    TipoCompatibilitàElemento = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If
            End If

            Return TipoCompatibilitàElemento
        End Get
    End Property

#End Region

End Class
