' Defines a print-layout textbox element for a hardware object's model notes. InizializzaOggetto
' loads the private settings into the shared _internal fields a single time. It then computes
' compatibility from the stored module type and database version, writes the label text via
' ValorizzaTextbox and fits the control to the label.
Imports System.ComponentModel
Imports LanleRix.StoredProcedures

Public Class OggettoTextBoxOggettoHardwareNoteModello

    'Variabili relative ad Oggetto di Stampa, non modificare
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_HO & ": " &
        My.Resources.Note_modello.ToUpper & "]"       'Nome dell'oggetto da visualizzare all'interno della textbox
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    ''' <summary>
    ''' Element type as a raw number cast to the enumeration, distinct from the 91, 92 and 94 used
    ''' by the sibling hardware-object textboxes.
    ''' </summary>
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = 93
    Private CONTROLLO_AUTOMATICO As Boolean = True ' Se c'è o meno il controllo automatico
    Private HAS_FORMAT As Boolean = False   'Se ha o meno il formato
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_OGGETTO_HARDWARE
    ''' <summary>
    ''' Both resize axes start enabled, keep that starting value as their default, and are not
    ''' locked.
    ''' </summary>
    Private RESIZABLE_NS_DEFAULT As Boolean = True          'Proprietà di resize verticale
    Private RESIZABLE_NS_LOCK As Boolean = False            'Proprietà di resize verticale
    Private RESIZABLE_WE_DEFAULT As Boolean = True          'Proprietà di resize orizzontale
    Private RESIZABLE_WE_LOCK As Boolean = False            'Proprietà di resize orizzontale

    Public Overrides Sub InizializzaOggetto(VersioneDatabase As Version, ModuloCorrente As TipoModulo, FontFormatString As String)
        ' Setting the flag before storing anything makes the method run once; repeated calls keep
        ' the first version, module and font string.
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
            ' The compatibility read depends on TipoModuloCorrente_internal and
            ' VersioneDatabase_internal, so it has to follow their assignment.
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
            LabelText.Left = 0
            LabelText.Top = 0

            ' The label sits at the origin and the control copies its width and height, so the
            ' element's first footprint is the text itself.
            Me.Width = LabelText.Width
            Me.Height = LabelText.Height
        End If
    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo() As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim Compatibilità As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            ' Outside the two hardware-object module types the result stays
            ' ELEMENTO_NON_COMPATIBILE regardless of version.
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Then
                ' There is no upper bound: 2.9 yields not yet supported, while 3.0.0, 3.0.5 or 4.0
                ' all yield compatible, unlike the IPv6 element, which turns deprecated after
                ' 3.0.3.
                If VersioneDatabase_internal < New Version(3, 0, 0) Then
                    Compatibilità = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    Compatibilità = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If
            End If
            Return Compatibilità
        End Get
    End Property

End Class
