''' <summary>
''' Sets up a text-box print element for the purchase supplier's telephone on a hardware object.
''' InizializzaOggetto runs its body only on the first call. It stores the caller's database
''' version, module type and font format in inherited _internal fields, together with the class's
''' constant name, element kinds, automatic-control, format and resize settings, then fills
''' LabelText and sizes the control to it. CompatibilitàConModulo turns the stored module type and
''' version into one of three ratings.
''' </summary>
Public Class OggettoTextBoxOggettoHardwareTelefonoFornitoreAcquisto

#Region "Metodi e sub per configurazione"

    ''' <summary>
    ''' Built for each instance as [prefix: TEXT], with the telephone resource text upper-cased
    ''' under the current culture. InizializzaOggetto copies it to NomeElemento_internal.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_HO & ": " & My.Resources.Resources.Telefono_fornitore_acquisto.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As LanleRix.StoredProcedures.TipoElementoModuloStampa = StoredProcedures.TipoElementoModuloStampa.OggettoHardware_DescrizioneTelefonoFornitoreAcquisto

    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False

    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_OGGETTO_HARDWARE

    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False

    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False
#End Region

#Region "Variabili form"

#End Region

#Region "Codice form"

#Region "Inizializzazione"

    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)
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

            ' The current and default NS switches start equal, from the same constant, while the
            ' lock is kept apart. The WE trio below mirrors this.
            Me.SwResizableNS_internal = RESIZABLE_NS_DEFAULT
            Me.SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
            Me.SwResizableNSLock_internal = RESIZABLE_NS_LOCK

            Me.SwResizableWE_internal = RESIZABLE_WE_DEFAULT
            Me.SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
            Me.SwResizableWELock_internal = RESIZABLE_WE_LOCK

            Me.LabelText.Text = ValorizzaTextbox(Me.NomeElemento_internal, Me.CompatibilitàConModulo)

            Me.LabelText.Left = 0
            Me.LabelText.Top = 0

            ' The size is read only after the label has its text and sits at 0,0, so the control's
            ' bounds match the label.
            Me.Width = Me.LabelText.Width
            Me.Height = Me.LabelText.Height
        End If
    End Sub
#End Region

    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim Output As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE 'Inizializzazione variabile di uscita

            'Compatibilità con tipo modulo
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Then


                'Compatibilità con versioni database
                If VersioneDatabase_internal < New Version(3, 5, 0) Then
                    ' Version compares component by component, so 3.4.9 lands here. A two-part 3.5
                    ' also lands here, because its undefined build ranks below the 0 of 3.5.0.
                    Output = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    Output = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If
            End If

            'Ritorno output
            Return Output
        End Get
    End Property

#End Region

End Class
