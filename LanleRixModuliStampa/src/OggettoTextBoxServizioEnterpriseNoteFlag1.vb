Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls
Partial Public Class OggettoTextBoxServizioEnterpriseNoteFlag1

#Region " Campi, proprietà e metodi Private "
    ''' <summary>
    ''' Built once per instance at creation, so it uses the resource culture of that moment and the
    ''' current culture's upper-casing: a resource value "Flag text" gives "[&lt;prefix&gt;: FLAG
    ''' TEXT]".
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_ES & ": " & My.Resources.Note_flag1.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.note_flag1_servizio
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_SERVIZIO_ENTERPRISE

    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False
#End Region

#Region " Inizializzazione oggetto (eseguita dal FrmDesign in fase costruzione "

    ''' <summary>
    ''' Questo procedimento inizializza le proprietà e l'aspetto dell'oggetto
    ''' </summary>
    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)
        ' Runs once per object: later calls with another version, module or font string change
        ' nothing, so the first call fixes the compatibility for good.
        If SwControlloInizializzato_internal Then
            Exit Sub
        End If

        SwControlloInizializzato_internal = True

        'Setto le proprietà generiche dell'oggetto con i valori di default per il suo TIPO
        VersioneDatabase_internal = VersioneDatabase
        FontStringaFormato_internal = FontFormatString
        ' Version and module type must be stored before the label text is built, because the
        ' compatibility read there depends on both.
        TipoModuloCorrente_internal = ModuloCorrente
        NomeElemento_internal = NOME_ELEMENTO
        TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
        TipoElemento_internal = TIPO_ELEMENTO
        ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
        ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
        FontHasFormat_internal = HAS_FORMAT

        '##############################################################################################################
        'SETTAGGIO PROPRIETA' DI SIZING E MOVIMENTO

        'Setto le proprietà "resizable" NS DELL'OGGETTO al valore suggerito per il suo tipo e lo stock
        SwResizableNS_internal = RESIZABLE_NS_DEFAULT
        SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
        SwResizableNSLock_internal = RESIZABLE_NS_LOCK

        'Setto le proprietà "resizable" WE DELL'OGGETTO al valore suggerito per il suo tipo e lo stock
        SwResizableWE_internal = RESIZABLE_WE_DEFAULT
        SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
        SwResizableWELock_internal = RESIZABLE_WE_LOCK

        'Pittura dell'oggetto sulla toolbox o all'atto di esecuzione del procedimento Inizializza oggetto
        LabelText.Text = MyBase.ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
        LabelText.Left = 0
        LabelText.Top = 0
        ' The control takes the label's size in place of the designer's 100 by 150: a 180 by 20
        ' label gives a 180 by 20 control.
        Me.Width = LabelText.Width
        Me.Height = LabelText.Height

    End Sub
#End Region

#Region " Compatibilità dell'oggetto con il Tipo di modulo corrente "

    ''' <summary>Questa prop restituisce la compatibilità dell'oggetto col modulo</summary>
    Public Overrides ReadOnly Property CompatibilitàConModulo() As TipoCompatibilitàElementoConModuloDiStampa
        Get
            CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_SERVIZIO_ENTERPRISE Then
                ' Compared part by part: 3.4.9 is below, 3.5.0 and 3.5.2 are not. A two-part 3.5
                ' has an undefined build that sorts below 0, so it counts as not yet supported.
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
