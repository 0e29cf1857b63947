''' <summary>
''' Six print-layout textbox elements, each bound to one owner contact field of a service-enterprise
''' print form (second phone, home phone, second home phone, fax, mobile phone, associated domain
''' user), follow the same two-step pattern. Each class seeds shadowed per-instance fields with its
''' label text, element kind and resize rules. InizializzaOggetto copies those fields, together with
''' the database version, form type and font format passed in, into the inherited _internal state,
''' and does so only on its first call. It then builds the visible label with ValorizzaTextbox from
''' the element name and CompatibilitàConModulo, and sizes the control to that label.
''' CompatibilitàConModulo reads the form type and database version stored by InizializzaOggetto, so
''' before that call it sees whatever those fields already held.
''' </summary>
Public Class OggettoTextBoxServizioEnterpriseProprietarioTelefono2

    ''' <summary>
    ''' Shadows hides the base member of the same name, and this instance field is initialized when
    ''' the object is constructed, before InizializzaOggetto reads it. The label has the shape
    ''' "[prefix: RESOURCE TEXT (2)]", with the resource string upper-cased by ToUpper under the
    ''' current culture.
    ''' </summary>
    Private Shadows NOME_ELEMENTO As String = "[" & LanleRix.ModuliStampa.FunzioniDiStampa.PREFISSO_ESO & ": " & My.Resources.Telefono.ToUpper & " (2)]"
    Private Shadows TIPO_ELEMENTO_VIRTUALE As LanleRix.ModuliStampa.TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    ''' <summary>
    ''' This value is the only data difference from the sibling classes besides the label, and it is
    ''' what the element is identified by once it is copied into TipoElemento_internal.
    ''' </summary>
    Private Shadows TIPO_ELEMENTO As LanleRix.StoredProcedures.TipoElementoModuloStampa = LanleRix.StoredProcedures.TipoElementoModuloStampa.Telefono_proprietario_2
    ''' <summary>
    ''' Automatic control is on, and HAS_FORMAT = False makes FontHasFormat_internal False, so the
    ''' element declares no font format of its own even though a format string is still stored.
    ''' </summary>
    Private Shadows CONTROLLO_AUTOMATICO As Boolean = True
    Private Shadows HAS_FORMAT As Boolean = False
    Private Shadows TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_SERVIZIO_ENTERPRISE
    ''' <summary>
    ''' Both directions start resizable and neither is locked; each default is later written to both
    ''' the current flag and the remembered default.
    ''' </summary>
    Private Shadows RESIZABLE_NS_DEFAULT As Boolean = True
    Private Shadows RESIZABLE_NS_LOCK As Boolean = False
    Private Shadows RESIZABLE_WE_DEFAULT As Boolean = True
    Private Shadows RESIZABLE_WE_LOCK As Boolean = False

    ''' <summary>
    ''' Callers must invoke this before relying on CompatibilitàConModulo or the label, because both
    ''' read the state assigned here.
    ''' </summary>
    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As System.Version, ModuloCorrente As TipoModulo, ByVal FontFormatString As String)
        ' Repeated calls are ignored, so a second call with a different version or form type does
        ' not change the element.
        If Not SwControlloInizializzato_internal Then
            ' The flag is raised before any other work, so a call that fails partway still counts
            ' as done and a retry will not redo it.
            SwControlloInizializzato_internal = True

            ' These three must be stored before ValorizzaTextbox runs, because
            ' CompatibilitàConModulo reads the form type and database version.
            VersioneDatabase_internal = VersioneDatabase
            FontStringaFormato_internal = FontFormatString
            TipoModuloCorrente_internal = ModuloCorrente
            '-------------------------------------------------------------------------------
            NomeElemento_internal = NOME_ELEMENTO
            ' Copies the shadowed class constants into the inherited state; using the shadowed
            ' names here picks this class's values rather than the base type's.
            TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
            TipoElemento_internal = TIPO_ELEMENTO
            ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
            ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
            FontHasFormat_internal = HAS_FORMAT
            ' Current and default NS flags get the same starting value, so they agree until
            ' something else changes the current one.
            SwResizableNS_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSLock_internal = RESIZABLE_NS_LOCK
            SwResizableWE_internal = RESIZABLE_WE_DEFAULT
            SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
            SwResizableWELock_internal = RESIZABLE_WE_LOCK

            '-------------------------------------------------------------------------------
            'Makes the text autozing
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
            ' The text is set before the position and size are read, so Width and Height below
            ' reflect the new text, per the autosizing note above.
            LabelText.Left = 0
            LabelText.Top = 0

            ' With the label at 0,0, giving the control the label's size makes the element exactly
            ' as large as its text.
            Me.Width = LabelText.Width
            Me.Height = LabelText.Height

        End If
    End Sub

    ''' <summary>
    ''' The answer depends only on the stored form type and database version, not on which owner
    ''' field the class represents.
    ''' </summary>
    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            ' Any form type other than the two service-enterprise ones leaves this default in
            ' place, and the version is then never checked.
            Dim tipocompatibilitàritornato As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
            ' Or evaluates both comparisons, with no short-circuit; either form type matching is
            ' enough to enter the version check.
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_SERVIZIO_ENTERPRISE
                ' System.Version compares component by component. 3.4.9 gives the
                ' not-yet-supported result, while 3.5.0 or 3.6 gives full compatibility. A
                ' two-part version 3.5 has an undefined build (-1), which compares below 0, so it
                ' also lands in this branch.
                If VersioneDatabase_internal < New System.Version(3, 5, 0) Then
                    tipocompatibilitàritornato = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else

                    tipocompatibilitàritornato = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE

                End If

            End If
            ' Exactly one of three values comes back: not compatible, compatible but not yet
            ' supported, or compatible.
            Return tipocompatibilitàritornato
        End Get

    End Property

End Class
''' <summary>
''' Same pattern as OggettoTextBoxServizioEnterpriseProprietarioTelefono2, but for the owner's home
''' phone.
''' </summary>
Public Class OggettoTextBoxServizioEnterpriseProprietarioTelefonoAbitazione

    ''' <summary>
    ''' The home-phone label has no "(2)" suffix: "[prefix: RESOURCE TEXT]".
    ''' </summary>
    Private Shadows NOME_ELEMENTO As String = "[" & LanleRix.ModuliStampa.FunzioniDiStampa.PREFISSO_ESO & ": " & My.Resources.Telefono_abitazione.ToUpper & "]"
    Private Shadows TIPO_ELEMENTO_VIRTUALE As LanleRix.ModuliStampa.TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    ''' <summary>
    ''' Selects the owner's home phone, and this value is copied into TipoElemento_internal during
    ''' initialization.
    ''' </summary>
    Private Shadows TIPO_ELEMENTO As LanleRix.StoredProcedures.TipoElementoModuloStampa = LanleRix.StoredProcedures.TipoElementoModuloStampa.Telefono_Abitazione_proprietario
    Private Shadows CONTROLLO_AUTOMATICO As Boolean = True
    Private Shadows HAS_FORMAT As Boolean = False
    Private Shadows TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_SERVIZIO_ENTERPRISE
    Private Shadows RESIZABLE_NS_DEFAULT As Boolean = True
    Private Shadows RESIZABLE_NS_LOCK As Boolean = False
    Private Shadows RESIZABLE_WE_DEFAULT As Boolean = True
    Private Shadows RESIZABLE_WE_LOCK As Boolean = False

    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As System.Version, ModuloCorrente As TipoModulo, ByVal FontFormatString As String)
        ' One-shot guard: only the first call stores the version, form type and constants.
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True

            ' These are stored before the label is built, because CompatibilitàConModulo needs
            ' them.
            VersioneDatabase_internal = VersioneDatabase
            FontStringaFormato_internal = FontFormatString
            TipoModuloCorrente_internal = ModuloCorrente
            '-------------------------------------------------------------------------------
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

            '-------------------------------------------------------------------------------
            'Makes the text autozing
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
            ' The label sits at the origin so the control size set below equals the text size.
            LabelText.Left = 0
            LabelText.Top = 0

            Me.Width = LabelText.Width
            Me.Height = LabelText.Height

        End If
    End Sub

    ''' <summary>
    ''' Not compatible for other form types; for the two service-enterprise types, versions below
    ''' 3.5.0 give the not-yet-supported result.
    ''' </summary>
    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim tipocompatibilitàritornato As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_SERVIZIO_ENTERPRISE
                If VersioneDatabase_internal < New System.Version(3, 5, 0) Then
                    tipocompatibilitàritornato = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else

                    tipocompatibilitàritornato = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE

                End If

            End If
            Return tipocompatibilitàritornato
        End Get

    End Property

End Class
''' <summary>
''' Same pattern, for the owner's second home phone.
''' </summary>
Public Class OggettoTextBoxServizioEnterpriseProprietarioTelefonoAbitazione2

    ''' <summary>
    ''' The "(2)" here follows the resource text with no space, unlike the label in
    ''' OggettoTextBoxServizioEnterpriseProprietarioTelefono2.
    ''' </summary>
    Private Shadows NOME_ELEMENTO As String = "[" & LanleRix.ModuliStampa.FunzioniDiStampa.PREFISSO_ESO & ": " & My.Resources.Telefono_abitazione.ToUpper & "(2)]"
    Private Shadows TIPO_ELEMENTO_VIRTUALE As LanleRix.ModuliStampa.TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    ''' <summary>
    ''' Selects the owner's second home phone.
    ''' </summary>
    Private Shadows TIPO_ELEMENTO As LanleRix.StoredProcedures.TipoElementoModuloStampa = LanleRix.StoredProcedures.TipoElementoModuloStampa.Telefono_abitazione_proprietario_2
    Private Shadows CONTROLLO_AUTOMATICO As Boolean = True
    Private Shadows HAS_FORMAT As Boolean = False
    Private Shadows TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_SERVIZIO_ENTERPRISE
    Private Shadows RESIZABLE_NS_DEFAULT As Boolean = True
    Private Shadows RESIZABLE_NS_LOCK As Boolean = False
    Private Shadows RESIZABLE_WE_DEFAULT As Boolean = True
    Private Shadows RESIZABLE_WE_LOCK As Boolean = False

    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As System.Version, ModuloCorrente As TipoModulo, ByVal FontFormatString As String)
        ' Later calls do nothing, so the first caller's version and form type stay in effect.
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True

            VersioneDatabase_internal = VersioneDatabase
            FontStringaFormato_internal = FontFormatString
            TipoModuloCorrente_internal = ModuloCorrente
            '-------------------------------------------------------------------------------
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

            '-------------------------------------------------------------------------------
            'Makes the text autozing
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
            ' The label is moved to the origin after its text is set, then the control takes the
            ' label's size.
            LabelText.Left = 0
            LabelText.Top = 0

            Me.Width = LabelText.Width
            Me.Height = LabelText.Height

        End If
    End Sub

    ''' <summary>
    ''' Reads state written by InizializzaOggetto, with the same three-way result as the sibling
    ''' classes.
    ''' </summary>
    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim tipocompatibilitàritornato As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_SERVIZIO_ENTERPRISE
                ' Example: a stored version of 3.0 is below 3.5.0, so the result is
                ' ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO.
                If VersioneDatabase_internal < New System.Version(3, 5, 0) Then
                    tipocompatibilitàritornato = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else

                    tipocompatibilitàritornato = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE

                End If

            End If
            Return tipocompatibilitàritornato
        End Get

    End Property

End Class
''' <summary>
''' Same pattern, for the owner's fax number.
''' </summary>
Public Class OggettoTextBoxServizioEnterpriseProprietarioTelefonoFax

    ''' <summary>
    ''' Label built from the Fax resource, upper-cased, inside "[prefix: ...]".
    ''' </summary>
    Private Shadows NOME_ELEMENTO As String = "[" & LanleRix.ModuliStampa.FunzioniDiStampa.PREFISSO_ESO & ": " & My.Resources.Fax.ToUpper & "]"
    Private Shadows TIPO_ELEMENTO_VIRTUALE As LanleRix.ModuliStampa.TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    ''' <summary>
    ''' Selects the owner's fax.
    ''' </summary>
    Private Shadows TIPO_ELEMENTO As LanleRix.StoredProcedures.TipoElementoModuloStampa = LanleRix.StoredProcedures.TipoElementoModuloStampa.Telefono_Fax_proprietario
    Private Shadows CONTROLLO_AUTOMATICO As Boolean = True
    Private Shadows HAS_FORMAT As Boolean = False
    Private Shadows TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_SERVIZIO_ENTERPRISE
    Private Shadows RESIZABLE_NS_DEFAULT As Boolean = True
    Private Shadows RESIZABLE_NS_LOCK As Boolean = False
    Private Shadows RESIZABLE_WE_DEFAULT As Boolean = True
    Private Shadows RESIZABLE_WE_LOCK As Boolean = False

    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As System.Version, ModuloCorrente As TipoModulo, ByVal FontFormatString As String)
        ' The flag is set first, so even a failing first call blocks later ones.
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True

            VersioneDatabase_internal = VersioneDatabase
            FontStringaFormato_internal = FontFormatString
            TipoModuloCorrente_internal = ModuloCorrente
            '-------------------------------------------------------------------------------
            NomeElemento_internal = NOME_ELEMENTO
            TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
            TipoElemento_internal = TIPO_ELEMENTO
            ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
            ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
            FontHasFormat_internal = HAS_FORMAT
            ' The resize defaults and locks are copied exactly as in the sibling classes:
            ' resizable both ways, not locked.
            SwResizableNS_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSLock_internal = RESIZABLE_NS_LOCK
            SwResizableWE_internal = RESIZABLE_WE_DEFAULT
            SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
            SwResizableWELock_internal = RESIZABLE_WE_LOCK

            '-------------------------------------------------------------------------------
            'Makes the text autozing
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
            LabelText.Left = 0
            LabelText.Top = 0

            ' The control's size follows the label's size right after the text is set.
            Me.Width = LabelText.Width
            Me.Height = LabelText.Height

        End If
    End Sub

    ''' <summary>
    ''' Same version and form-type rule as the other owner fields.
    ''' </summary>
    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim tipocompatibilitàritornato As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
            ' Other form types return ELEMENTO_NON_COMPATIBILE whatever the database version.
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_SERVIZIO_ENTERPRISE
                If VersioneDatabase_internal < New System.Version(3, 5, 0) Then
                    tipocompatibilitàritornato = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else

                    tipocompatibilitàritornato = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE

                End If

            End If
            Return tipocompatibilitàritornato
        End Get

    End Property

End Class
''' <summary>
''' Same pattern, for the owner's mobile phone.
''' </summary>
Public Class OggettoTextBoxServizioEnterpriseProprietarioTelefonoMobile

    ''' <summary>
    ''' Label built from the mobile-phone resource, upper-cased, inside "[prefix: ...]".
    ''' </summary>
    Private Shadows NOME_ELEMENTO As String = "[" & LanleRix.ModuliStampa.FunzioniDiStampa.PREFISSO_ESO & ": " & My.Resources.Telefono_mobile.ToUpper & "]"
    Private Shadows TIPO_ELEMENTO_VIRTUALE As LanleRix.ModuliStampa.TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    ''' <summary>
    ''' Selects the owner's mobile phone, and this is copied into TipoElemento_internal.
    ''' </summary>
    Private Shadows TIPO_ELEMENTO As LanleRix.StoredProcedures.TipoElementoModuloStampa = LanleRix.StoredProcedures.TipoElementoModuloStampa.Telefono_cellulare_proprietario
    Private Shadows CONTROLLO_AUTOMATICO As Boolean = True
    Private Shadows HAS_FORMAT As Boolean = False
    Private Shadows TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_SERVIZIO_ENTERPRISE
    Private Shadows RESIZABLE_NS_DEFAULT As Boolean = True
    Private Shadows RESIZABLE_NS_LOCK As Boolean = False
    Private Shadows RESIZABLE_WE_DEFAULT As Boolean = True
    Private Shadows RESIZABLE_WE_LOCK As Boolean = False

    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As System.Version, ModuloCorrente As TipoModulo, ByVal FontFormatString As String)
        ' One-shot guard, as in the sibling classes.
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True

            ' Must come before the ValorizzaTextbox call, which reads the compatibility computed
            ' from these values.
            VersioneDatabase_internal = VersioneDatabase
            FontStringaFormato_internal = FontFormatString
            TipoModuloCorrente_internal = ModuloCorrente
            '-------------------------------------------------------------------------------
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

            '-------------------------------------------------------------------------------
            'Makes the text autozing
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
            ' With the label at the origin, the control's width and height match the text.
            LabelText.Left = 0
            LabelText.Top = 0

            Me.Width = LabelText.Width
            Me.Height = LabelText.Height

        End If
    End Sub

    ''' <summary>
    ''' Three-way result based on the stored form type and database version.
    ''' </summary>
    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim tipocompatibilitàritornato As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_SERVIZIO_ENTERPRISE
                ' The threshold is 3.5.0: versions strictly below it are compatible but not yet
                ' supported, and versions equal or above are compatible.
                If VersioneDatabase_internal < New System.Version(3, 5, 0) Then
                    tipocompatibilitàritornato = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else

                    tipocompatibilitàritornato = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE

                End If

            End If
            Return tipocompatibilitàritornato
        End Get

    End Property

End Class
''' <summary>
''' Same pattern, for the domain user associated with the owner.
''' </summary>
Public Class OggettoTextBoxServizioEnterpriseProprietarioUtenteDominioAssociato

    ''' <summary>
    ''' Label built from the associated-domain-user resource, upper-cased, inside "[prefix: ...]".
    ''' </summary>
    Private Shadows NOME_ELEMENTO As String = "[" & LanleRix.ModuliStampa.FunzioniDiStampa.PREFISSO_ESO & ": " & My.Resources.Utente_dominio_associato.ToUpper & "]"
    Private Shadows TIPO_ELEMENTO_VIRTUALE As LanleRix.ModuliStampa.TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    ''' <summary>
    ''' Selects the owner's domain user.
    ''' </summary>
    Private Shadows TIPO_ELEMENTO As LanleRix.StoredProcedures.TipoElementoModuloStampa = LanleRix.StoredProcedures.TipoElementoModuloStampa.Utente_dominio_proprietario
    Private Shadows CONTROLLO_AUTOMATICO As Boolean = True
    Private Shadows HAS_FORMAT As Boolean = False
    Private Shadows TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_SERVIZIO_ENTERPRISE
    Private Shadows RESIZABLE_NS_DEFAULT As Boolean = True
    Private Shadows RESIZABLE_NS_LOCK As Boolean = False
    Private Shadows RESIZABLE_WE_DEFAULT As Boolean = True
    Private Shadows RESIZABLE_WE_LOCK As Boolean = False

    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As System.Version, ModuloCorrente As TipoModulo, ByVal FontFormatString As String)
        ' Only the first call takes effect; later calls keep the first version and form type.
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True

            ' Stored before the label is built, because CompatibilitàConModulo reads the version
            ' and form type.
            VersioneDatabase_internal = VersioneDatabase
            FontStringaFormato_internal = FontFormatString
            TipoModuloCorrente_internal = ModuloCorrente
            '-------------------------------------------------------------------------------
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

            '-------------------------------------------------------------------------------
            'Makes the text autozing
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
            LabelText.Left = 0
            LabelText.Top = 0

            ' The control is sized to the label positioned at 0,0.
            Me.Width = LabelText.Width
            Me.Height = LabelText.Height

        End If
    End Sub

    ''' <summary>
    ''' Same rule as the other owner fields: the form type must match, then the version decides
    ''' between the two compatible results.
    ''' </summary>
    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim tipocompatibilitàritornato As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_SERVIZIO_ENTERPRISE
                ' Example: a stored version of 3.5.0 is not below 3.5.0, so the result is
                ' ELEMENTO_COMPATIBILE.
                If VersioneDatabase_internal < New System.Version(3, 5, 0) Then
                    tipocompatibilitàritornato = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else

                    tipocompatibilitàritornato = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE

                End If

            End If
            ' Returns the default ELEMENTO_NON_COMPATIBILE when neither service-enterprise form
            ' type matched.
            Return tipocompatibilitàritornato
        End Get

    End Property

End Class
