''' <summary>
''' Oggetto che descrive un amministratore locale
''' </summary>
Public Class OggettoHardwareAmministratoreLocale

    ''' <summary>
    ''' The two constructors work in opposite directions. The first derives the flags from the
    ''' type; the second stores the flags as given and derives the type from them.
    ''' </summary>
    Private TipoAmministratoreLocale_internal As TipoAmministratoreLocale
    ''' <summary>
    ''' Both identifiers are stored as given by either constructor and only read back through
    ''' SIDOrganizzazione and SIDHardware. No member here compares or validates them, so an empty
    ''' Guid is kept like any other value.
    ''' </summary>
    Private SIDOrganizzazione_internal As Guid
    Private SIDHardware_internal As Guid
    ''' <summary>
    ''' Neither name is checked for Nothing here, yet NomeAmministratoreCompleto trims both.
    ''' </summary>
    Private NomeDominio_internal As String
    ''' <summary>
    ''' Stored untrimmed. NomeUtente returns the raw text, while only NomeAmministratoreCompleto
    ''' trims it. So a user " admin " with a blank domain comes back as " admin " from NomeUtente
    ''' but as ".\admin" from the composite name.
    ''' </summary>
    Private NomeUtente_internal As String
    ''' <summary>
    ''' Filled from the type's _RILEVATO suffix in the first constructor, or straight from the
    ''' SwAggiornamentoAutomatico argument in the second. In the second constructor the same value
    ''' also chooses between each RILEVATO and NON_RILEVATO pair.
    ''' </summary>
    Private SwRilevatoAutomaticamente_internal As Boolean
    ''' <summary>
    ''' The seven flags are written only in the constructors and exposed through read-only
    ''' properties, so an instance never changes after construction. A type added to the Select Case
    ''' needs all seven assigned, since any it skips stays False.
    ''' </summary>
    Private IsGlobalAdmin_internal As Boolean
    Private IsLocalAdmin_internal As Boolean
    ''' <summary>
    ''' In the first constructor this equals IsAuthorizedGlobalAdmin Or IsAuthorizedLocalAdmin for
    ''' every listed type except the two GLOBALE_AUTORIZZATO_E_LOCALE_DISAPPROVATO ones. The second
    ''' constructor never reads it when choosing the type.
    ''' </summary>
    Private IsAuthorizedAdmin_internal As Boolean
    ''' <summary>
    ''' In the first constructor this is True exactly for the four DISAPPROVATO types. In each of
    ''' them IsAuthorizedAdmin and IsAuthorizedLocalAdmin are False.
    ''' </summary>
    Private IsDisapprovedAdmin_internal As Boolean
    Private IsAuthorizedGlobalAdmin_internal As Boolean
    Private IsAuthorizedLocalAdmin_internal As Boolean

    ''' <summary>
    ''' Each listed type sets all seven flags to fixed values; a type value not listed leaves
    ''' every flag False. SwRilevatoAutomaticamente is True only for the types ending in
    ''' _RILEVATO but not _NON_RILEVATO.
    ''' </summary>
    Public Sub New(ByVal TipoAmministratore As TipoAmministratoreLocale, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid, ByVal NomeDominio As String, ByVal NomeUtente As String)
        ' The type is stored exactly as passed, before the Select Case runs. So TipoAmministratore
        ' returns it even when it matches no Case and every flag stays False.
        Me.TipoAmministratoreLocale_internal = TipoAmministratore
        Me.SIDOrganizzazione_internal = SIDOrganizzazione
        Me.SIDHardware_internal = SIDHardware
        Me.NomeDominio_internal = NomeDominio
        Me.NomeUtente_internal = NomeUtente

        ' IsGlobalAdmin ends up True for the eight listed types whose names start with
        ' AMMINISTRATORE_GLOBALE and False for the eight starting with AMMINISTRATORE_LOCALE.
        ' IsLocalAdmin is False in just three of the sixteen: GLOBALE_AUTORIZZATO, GLOBALE_SCADUTO
        ' and LOCALE_NON_AUTORIZZATO_NON_RILEVATO.
        Select Case TipoAmministratore

            ' In the disapproved global types IsAuthorizedAdmin is False, while
            ' IsAuthorizedGlobalAdmin stays True.
            Case LanleRix.StoredProcedures.TipoAmministratoreLocale.AMMINISTRATORE_GLOBALE_AUTORIZZATO_E_LOCALE_DISAPPROVATO_RILEVATO
                Me.SwRilevatoAutomaticamente_internal = True
                Me.IsGlobalAdmin_internal = True
                Me.IsLocalAdmin_internal = True
                Me.IsAuthorizedAdmin_internal = False
                Me.IsDisapprovedAdmin_internal = True
                Me.IsAuthorizedGlobalAdmin_internal = True
                Me.IsAuthorizedLocalAdmin_internal = False

            ' This case differs from the one above only in SwRilevatoAutomaticamente, as do the
            ' other _NON_RILEVATO cases against their detected partners. The three not-detected
            ' types GLOBALE_AUTORIZZATO, GLOBALE_SCADUTO and LOCALE_NON_AUTORIZZATO_NON_RILEVATO
            ' also clear IsLocalAdmin.
            Case LanleRix.StoredProcedures.TipoAmministratoreLocale.AMMINISTRATORE_GLOBALE_AUTORIZZATO_E_LOCALE_DISAPPROVATO_NON_RILEVATO
                Me.SwRilevatoAutomaticamente_internal = False
                Me.IsGlobalAdmin_internal = True
                Me.IsLocalAdmin_internal = True
                Me.IsAuthorizedAdmin_internal = False
                Me.IsDisapprovedAdmin_internal = True
                Me.IsAuthorizedGlobalAdmin_internal = True
                Me.IsAuthorizedLocalAdmin_internal = False

            ' IsLocalAdmin is True here, but IsAuthorizedLocalAdmin is False; only
            ' IsAuthorizedGlobalAdmin carries the authorization.
            Case LanleRix.StoredProcedures.TipoAmministratoreLocale.AMMINISTRATORE_GLOBALE_AUTORIZZATO_E_LOCALE_RILEVATO
                Me.SwRilevatoAutomaticamente_internal = True
                Me.IsGlobalAdmin_internal = True
                Me.IsLocalAdmin_internal = True
                Me.IsAuthorizedAdmin_internal = True
                Me.IsDisapprovedAdmin_internal = False
                Me.IsAuthorizedGlobalAdmin_internal = True
                Me.IsAuthorizedLocalAdmin_internal = False

            ' This is the not-detected counterpart of the type above, except that IsLocalAdmin
            ' is False here.
            Case LanleRix.StoredProcedures.TipoAmministratoreLocale.AMMINISTRATORE_GLOBALE_AUTORIZZATO
                Me.SwRilevatoAutomaticamente_internal = False
                Me.IsGlobalAdmin_internal = True
                Me.IsLocalAdmin_internal = False
                Me.IsAuthorizedAdmin_internal = True
                Me.IsDisapprovedAdmin_internal = False
                Me.IsAuthorizedGlobalAdmin_internal = True
                Me.IsAuthorizedLocalAdmin_internal = False

            ' An expired global admin with an authorized local role is IsAuthorizedAdmin only
            ' through IsAuthorizedLocalAdmin.
            Case LanleRix.StoredProcedures.TipoAmministratoreLocale.AMMINISTRATORE_GLOBALE_SCADUTO_E_LOCALE_AUTORIZZATO_RILEVATO
                Me.SwRilevatoAutomaticamente_internal = True
                Me.IsGlobalAdmin_internal = True
                Me.IsLocalAdmin_internal = True
                Me.IsAuthorizedAdmin_internal = True
                Me.IsDisapprovedAdmin_internal = False
                Me.IsAuthorizedGlobalAdmin_internal = False
                Me.IsAuthorizedLocalAdmin_internal = True

            Case LanleRix.StoredProcedures.TipoAmministratoreLocale.AMMINISTRATORE_GLOBALE_SCADUTO_E_LOCALE_AUTORIZZATO_NON_RILEVATO
                ' Passed to the second constructor, these flags are global, not globally
                ' authorized, local, locally authorized and not detected. That combination comes
                ' out as AMMINISTRATORE_LOCALE_AUTORIZZATO_NON_RILEVATO, so the type does not
                ' survive that round trip.
                Me.SwRilevatoAutomaticamente_internal = False
                Me.IsGlobalAdmin_internal = True
                Me.IsLocalAdmin_internal = True
                Me.IsAuthorizedAdmin_internal = True
                Me.IsDisapprovedAdmin_internal = False
                Me.IsAuthorizedGlobalAdmin_internal = False
                Me.IsAuthorizedLocalAdmin_internal = True

            ' In the expired types without a local authorization, every authorization flag is
            ' False.
            Case LanleRix.StoredProcedures.TipoAmministratoreLocale.AMMINISTRATORE_GLOBALE_SCADUTO_E_LOCALE_RILEVATO
                Me.SwRilevatoAutomaticamente_internal = True
                Me.IsGlobalAdmin_internal = True
                Me.IsLocalAdmin_internal = True
                Me.IsAuthorizedAdmin_internal = False
                Me.IsDisapprovedAdmin_internal = False
                Me.IsAuthorizedGlobalAdmin_internal = False
                Me.IsAuthorizedLocalAdmin_internal = False

            Case LanleRix.StoredProcedures.TipoAmministratoreLocale.AMMINISTRATORE_GLOBALE_SCADUTO
                Me.SwRilevatoAutomaticamente_internal = False
                Me.IsGlobalAdmin_internal = True
                Me.IsLocalAdmin_internal = False
                Me.IsAuthorizedAdmin_internal = False
                Me.IsDisapprovedAdmin_internal = False
                Me.IsAuthorizedGlobalAdmin_internal = False
                Me.IsAuthorizedLocalAdmin_internal = False

            Case LanleRix.StoredProcedures.TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_DISAPPROVATO_RILEVATO
                Me.SwRilevatoAutomaticamente_internal = True
                Me.IsGlobalAdmin_internal = False
                Me.IsLocalAdmin_internal = True
                Me.IsAuthorizedAdmin_internal = False
                Me.IsDisapprovedAdmin_internal = True
                Me.IsAuthorizedGlobalAdmin_internal = False
                Me.IsAuthorizedLocalAdmin_internal = False

            Case LanleRix.StoredProcedures.TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_DISAPPROVATO_NON_RILEVATO
                Me.SwRilevatoAutomaticamente_internal = False
                Me.IsGlobalAdmin_internal = False
                Me.IsLocalAdmin_internal = True
                Me.IsAuthorizedAdmin_internal = False
                Me.IsDisapprovedAdmin_internal = True
                Me.IsAuthorizedGlobalAdmin_internal = False
                Me.IsAuthorizedLocalAdmin_internal = False

            Case LanleRix.StoredProcedures.TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_AUTORIZZATO_RILEVATO
                Me.SwRilevatoAutomaticamente_internal = True
                Me.IsGlobalAdmin_internal = False
                Me.IsLocalAdmin_internal = True
                Me.IsAuthorizedAdmin_internal = True
                Me.IsDisapprovedAdmin_internal = False
                Me.IsAuthorizedGlobalAdmin_internal = False
                Me.IsAuthorizedLocalAdmin_internal = True

            Case LanleRix.StoredProcedures.TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_AUTORIZZATO_NON_RILEVATO
                Me.SwRilevatoAutomaticamente_internal = False
                Me.IsGlobalAdmin_internal = False
                Me.IsLocalAdmin_internal = True
                Me.IsAuthorizedAdmin_internal = True
                Me.IsDisapprovedAdmin_internal = False
                Me.IsAuthorizedGlobalAdmin_internal = False
                Me.IsAuthorizedLocalAdmin_internal = True

            ' These flags are identical to those of LOCALE_NON_AUTORIZZATO_RILEVATO, so only
            ' TipoAmministratore tells the two apart. The second constructor maps these flags to
            ' LOCALE_NON_AUTORIZZATO_RILEVATO.
            Case LanleRix.StoredProcedures.TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_SCADUTO_RILEVATO
                Me.SwRilevatoAutomaticamente_internal = True
                Me.IsGlobalAdmin_internal = False
                Me.IsLocalAdmin_internal = True
                Me.IsAuthorizedAdmin_internal = False
                Me.IsDisapprovedAdmin_internal = False
                Me.IsAuthorizedGlobalAdmin_internal = False
                Me.IsAuthorizedLocalAdmin_internal = False

            ' Passed to the second constructor, these flags (local, not authorized, not detected)
            ' reach the unauthorized-local branch and give LOCALE_NON_AUTORIZZATO_NON_RILEVATO. So
            ' neither LOCALE_SCADUTO type comes out of that constructor.
            Case LanleRix.StoredProcedures.TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_SCADUTO_NON_RILEVATO
                Me.SwRilevatoAutomaticamente_internal = False
                Me.IsGlobalAdmin_internal = False
                Me.IsLocalAdmin_internal = True
                Me.IsAuthorizedAdmin_internal = False
                Me.IsDisapprovedAdmin_internal = False
                Me.IsAuthorizedGlobalAdmin_internal = False
                Me.IsAuthorizedLocalAdmin_internal = False

            Case LanleRix.StoredProcedures.TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_NON_AUTORIZZATO_RILEVATO
                Me.SwRilevatoAutomaticamente_internal = True
                Me.IsGlobalAdmin_internal = False
                Me.IsLocalAdmin_internal = True
                Me.IsAuthorizedAdmin_internal = False
                Me.IsDisapprovedAdmin_internal = False
                Me.IsAuthorizedGlobalAdmin_internal = False
                Me.IsAuthorizedLocalAdmin_internal = False

            ' This is the only local type with IsLocalAdmin False, so every flag ends up
            ' False.
            Case LanleRix.StoredProcedures.TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_NON_AUTORIZZATO_NON_RILEVATO
                Me.SwRilevatoAutomaticamente_internal = False
                Me.IsGlobalAdmin_internal = False
                Me.IsLocalAdmin_internal = False
                Me.IsAuthorizedAdmin_internal = False
                Me.IsDisapprovedAdmin_internal = False
                Me.IsAuthorizedGlobalAdmin_internal = False
                Me.IsAuthorizedLocalAdmin_internal = False

        End Select

    End Sub

    ''' <summary>
    ''' SwAggiornamentoAutomatico is stored as SwRilevatoAutomaticamente. The flags are kept as
    ''' given and are not adjusted to match the chosen type.
    ''' </summary>
    Public Sub New(ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid, ByVal NomeDominio As String, ByVal NomeUtente As String,
        ByVal SwAggiornamentoAutomatico As Boolean, ByVal IsDisapprovedAdmin As Boolean, ByVal IsGlobalAdmin As Boolean, ByVal IsLocalAdmin As Boolean,
        ByVal IsAuthorizedGlobalAdmin As Boolean, ByVal IsAuthorizedLocalAdmin As Boolean, ByVal IsAuthorizedAdmin As Boolean
        )

        ' The fields are filled from the parameters first. The type below is computed from those
        ' same parameters, not from the fields, and every path through the nested If blocks
        ' assigns it exactly once.
        Me.SIDOrganizzazione_internal = SIDOrganizzazione
        Me.SIDHardware_internal = SIDHardware
        Me.NomeDominio_internal = NomeDominio
        Me.NomeUtente_internal = NomeUtente
        Me.SwRilevatoAutomaticamente_internal = SwAggiornamentoAutomatico
        Me.IsDisapprovedAdmin_internal = IsDisapprovedAdmin
        Me.IsGlobalAdmin_internal = IsGlobalAdmin
        Me.IsLocalAdmin_internal = IsLocalAdmin
        Me.IsAuthorizedGlobalAdmin_internal = IsAuthorizedGlobalAdmin
        Me.IsAuthorizedLocalAdmin_internal = IsAuthorizedLocalAdmin
        Me.IsAuthorizedAdmin_internal = IsAuthorizedAdmin

        ' IsDisapprovedAdmin takes precedence over every other flag. With IsGlobalAdmin set,
        ' it gives a GLOBALE_AUTORIZZATO_E_LOCALE_DISAPPROVATO type whatever
        ' IsAuthorizedGlobalAdmin says.
        If IsDisapprovedAdmin Then
            ' In the disapproved branch only IsGlobalAdmin and SwAggiornamentoAutomatico are read,
            ' so IsLocalAdmin and both authorization flags have no effect here. For example,
            ' disapproved, not global and detected gives LOCALE_DISAPPROVATO_RILEVATO even with
            ' IsLocalAdmin False.
            If IsGlobalAdmin Then
                If SwAggiornamentoAutomatico Then
                    Me.TipoAmministratoreLocale_internal = LanleRix.StoredProcedures.TipoAmministratoreLocale.AMMINISTRATORE_GLOBALE_AUTORIZZATO_E_LOCALE_DISAPPROVATO_RILEVATO
                Else
                    Me.TipoAmministratoreLocale_internal = LanleRix.StoredProcedures.TipoAmministratoreLocale.AMMINISTRATORE_GLOBALE_AUTORIZZATO_E_LOCALE_DISAPPROVATO_NON_RILEVATO
                End If
            Else
                If SwAggiornamentoAutomatico Then
                    Me.TipoAmministratoreLocale_internal = LanleRix.StoredProcedures.TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_DISAPPROVATO_RILEVATO
                Else
                    Me.TipoAmministratoreLocale_internal = LanleRix.StoredProcedures.TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_DISAPPROVATO_NON_RILEVATO
                End If
            End If
        Else
            ' Reached only when IsDisapprovedAdmin is False. IsGlobalAdmin then splits the
            ' remaining cases, and IsAuthorizedAdmin is not consulted on any path.
            If IsGlobalAdmin Then
                ' An authorized global admin ignores IsLocalAdmin: detected gives
                ' GLOBALE_AUTORIZZATO_E_LOCALE_RILEVATO, not detected gives
                ' GLOBALE_AUTORIZZATO.
                If IsAuthorizedGlobalAdmin Then
                    If SwAggiornamentoAutomatico Then
                        Me.TipoAmministratoreLocale_internal = LanleRix.StoredProcedures.TipoAmministratoreLocale.AMMINISTRATORE_GLOBALE_AUTORIZZATO_E_LOCALE_RILEVATO
                    Else
                        Me.TipoAmministratoreLocale_internal = LanleRix.StoredProcedures.TipoAmministratoreLocale.AMMINISTRATORE_GLOBALE_AUTORIZZATO
                    End If
                Else
                    ' With IsLocalAdmin False, IsAuthorizedLocalAdmin is ignored. So a global
                    ' admin without global authorization but flagged as locally authorized, and
                    ' not local, still gets a GLOBALE_SCADUTO type.
                    If IsLocalAdmin Then
                        ' Here an authorized local role gives the plain LOCALE_AUTORIZZATO
                        ' types; the GLOBALE_SCADUTO_E_LOCALE_AUTORIZZATO types are never
                        ' produced by this constructor.
                        If IsAuthorizedLocalAdmin Then
                            If SwAggiornamentoAutomatico Then
                                Me.TipoAmministratoreLocale_internal = LanleRix.StoredProcedures.TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_AUTORIZZATO_RILEVATO
                            Else
                                Me.TipoAmministratoreLocale_internal = LanleRix.StoredProcedures.TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_AUTORIZZATO_NON_RILEVATO
                            End If
                        Else
                            ' A global admin that is neither authorized globally nor locally,
                            ' but is local, maps to the GLOBALE_SCADUTO types.
                            If SwAggiornamentoAutomatico Then
                                Me.TipoAmministratoreLocale_internal = LanleRix.StoredProcedures.TipoAmministratoreLocale.AMMINISTRATORE_GLOBALE_SCADUTO_E_LOCALE_RILEVATO
                            Else
                                Me.TipoAmministratoreLocale_internal = LanleRix.StoredProcedures.TipoAmministratoreLocale.AMMINISTRATORE_GLOBALE_SCADUTO
                            End If
                        End If
                    Else
                        ' A global admin with no global authorization and no local role maps
                        ' to the GLOBALE_SCADUTO types. For example, the flags set by
                        ' the first constructor for GLOBALE_SCADUTO come back here as
                        ' GLOBALE_SCADUTO.
                        If SwAggiornamentoAutomatico Then
                            ' This gives the same result as the unauthorized-local branch above.
                            ' So for a global admin without global authorization, IsLocalAdmin
                            ' only changes the type when IsAuthorizedLocalAdmin is True.
                            Me.TipoAmministratoreLocale_internal = LanleRix.StoredProcedures.TipoAmministratoreLocale.AMMINISTRATORE_GLOBALE_SCADUTO_E_LOCALE_RILEVATO
                        Else
                            Me.TipoAmministratoreLocale_internal = LanleRix.StoredProcedures.TipoAmministratoreLocale.AMMINISTRATORE_GLOBALE_SCADUTO
                        End If
                    End If
                End If
            Else
                ' Outside the global branch IsAuthorizedGlobalAdmin is ignored. A non-global admin
                ' flagged as globally authorized is classified by its local flags alone, for
                ' example local and locally authorized and detected gives
                ' LOCALE_AUTORIZZATO_RILEVATO.
                If IsLocalAdmin Then
                    If IsAuthorizedLocalAdmin Then
                        If SwAggiornamentoAutomatico Then
                            Me.TipoAmministratoreLocale_internal = LanleRix.StoredProcedures.TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_AUTORIZZATO_RILEVATO
                        Else
                            Me.TipoAmministratoreLocale_internal = LanleRix.StoredProcedures.TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_AUTORIZZATO_NON_RILEVATO
                        End If
                    Else
                        If SwAggiornamentoAutomatico Then
                            Me.TipoAmministratoreLocale_internal = LanleRix.StoredProcedures.TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_NON_AUTORIZZATO_RILEVATO
                        Else
                            Me.TipoAmministratoreLocale_internal = LanleRix.StoredProcedures.TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_NON_AUTORIZZATO_NON_RILEVATO
                        End If
                    End If
                Else
                    ' With no disapproval, no global role and no local role, the result is the
                    ' same as for an unauthorized local admin.
                    If SwAggiornamentoAutomatico Then
                        ' With SwAggiornamentoAutomatico True and IsLocalAdmin False this still
                        ' gives LOCALE_NON_AUTORIZZATO_RILEVATO. The first constructor sets
                        ' IsLocalAdmin True for that type, so the stored flag and the flags the
                        ' type would imply can differ.
                        Me.TipoAmministratoreLocale_internal = LanleRix.StoredProcedures.TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_NON_AUTORIZZATO_RILEVATO
                    Else
                        Me.TipoAmministratoreLocale_internal = LanleRix.StoredProcedures.TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_NON_AUTORIZZATO_NON_RILEVATO
                    End If
                End If
            End If
        End If

    End Sub

    Public ReadOnly Property SIDOrganizzazione() As Guid
        Get
            Return Me.SIDOrganizzazione_internal
        End Get
    End Property

    Public ReadOnly Property SIDHardware() As Guid
        Get
            Return Me.SIDHardware_internal
        End Get
    End Property

    Public ReadOnly Property NomeDominio() As String
        Get
            Return Me.NomeDominio_internal
        End Get
    End Property

    ''' <summary>
    ''' Returns the stored text as given, untrimmed and possibly Nothing, like NomeDominio above.
    ''' NomeAmministratoreCompleto is the trimmed, combined form.
    ''' </summary>
    Public ReadOnly Property NomeUtente() As String
        Get
            Return Me.NomeUtente_internal
        End Get
    End Property

    Public ReadOnly Property NomeAmministratoreCompleto() As String
        Get
            Dim NomeAmministratoreCompletoLocale As String

            ' Both names must not be Nothing, because they are trimmed. A blank domain gives
            ' the local-machine form: domain "" with user "admin" gives ".\admin", while
            ' domain "DOM" gives "DOM\admin".
            If Me.NomeDominio_internal.Trim = "" Then
                NomeAmministratoreCompletoLocale = ".\" & Me.NomeUtente_internal.Trim
            Else
                ' Trim removes only leading and trailing spaces, so inner spaces survive. Domain "
                ' MY DOM " with user " admin " gives "MY DOM\admin".
                NomeAmministratoreCompletoLocale = Me.NomeDominio_internal.Trim & "\" & Me.NomeUtente_internal.Trim
            End If

            Return NomeAmministratoreCompletoLocale
        End Get
    End Property

    ''' <summary>
    ''' With the first constructor this is the type as passed. With the second it is derived from
    ''' the flags, so flags copied from a LOCALE_SCADUTO or GLOBALE_SCADUTO_E_LOCALE_AUTORIZZATO
    ''' instance yield a different type than that instance reports.
    ''' </summary>
    Public ReadOnly Property TipoAmministratore() As TipoAmministratoreLocale
        Get
            Return Me.TipoAmministratoreLocale_internal
        End Get
    End Property

    Public ReadOnly Property SwRilevatoAutomaticamente() As Boolean
        Get
            Return Me.SwRilevatoAutomaticamente_internal
        End Get
    End Property

    Public ReadOnly Property IsGlobalAdmin() As Boolean
        Get
            Return Me.IsGlobalAdmin_internal
        End Get
    End Property

    Public ReadOnly Property IsLocalAdmin() As Boolean
        Get
            Return Me.IsLocalAdmin_internal
        End Get
    End Property

    ''' <summary>
    ''' After the second constructor this is the argument as given, not recomputed. It can therefore
    ''' sit beside any type, for example True with LOCALE_NON_AUTORIZZATO_RILEVATO when IsLocalAdmin
    ''' is True and IsAuthorizedLocalAdmin is False.
    ''' </summary>
    Public ReadOnly Property IsAuthorizedAdmin() As Boolean
        Get
            Return Me.IsAuthorizedAdmin_internal
        End Get
    End Property

    Public ReadOnly Property IsDisapprovedAdmin() As Boolean
        Get
            Return Me.IsDisapprovedAdmin_internal
        End Get
    End Property

    ''' <summary>
    ''' From the first constructor this is True only for the four types whose names contain
    ''' GLOBALE_AUTORIZZATO, including the two disapproved ones where IsAuthorizedAdmin is False.
    ''' </summary>
    Public ReadOnly Property IsAuthorizedGlobalAdmin() As Boolean
        Get
            Return Me.IsAuthorizedGlobalAdmin_internal
        End Get
    End Property

    ''' <summary>
    ''' From the first constructor this is True only for the four types whose names contain
    ''' LOCALE_AUTORIZZATO, including the two GLOBALE_SCADUTO_E_LOCALE_AUTORIZZATO ones.
    ''' </summary>
    Public ReadOnly Property IsAuthorizedLocalAdmin() As Boolean
        Get
            Return Me.IsAuthorizedLocalAdmin_internal
        End Get
    End Property

End Class
