' Builds the T-SQL that creates and grants access to SQL Server stored procedures whose bodies are
' methods of the LanleRixDatabase CLR assembly, one class per procedure, each deriving from
' ElementoDatabaseGenerico. Each constructor stores the object kind, the database name and the
' schema version that introduces the object in inherited fields. ScriptServicePack_3_5_0 puts a
' CREATE PROCEDURE header in front of the parameter list and EXTERNAL NAME binding from
' ScriptCreazioneParametri_3_5_0, and ScriptGrant supplies the permission statements, which name
' the procedure and can only succeed once it exists. The last class records both a creation and a
' removal version and carries scripts for two earlier versions.
#Region " Ticket - Riapri su un Hardware che possiedo (la chiamata viene assegnata a me) "
''' <summary>
''' Procedure introduced in schema 3.5.0 with nine parameters, two of them OUTPUT, and execute
''' rights for the UtentiPublic principal.
''' </summary>
Public Class StoredProcedure_SPReopenATicketOnAnHardwareObjectIOwn
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' VersioneSchema goes to the base constructor unchanged; the three assignments after it only
    ''' fill inherited fields, and NomeOggetto_inherited is the name every script below reads back
    ''' through NomeOggetto.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPReopenATicketOnAnHardwareObjectIOwn"
        ' The creation version 3.5.0 matches the suffix of the two script methods this class
        ' overrides.
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            ' Two statements joined only by a carriage return, with no semicolon or batch
            ' separator; for this class the first reads "grant view definition on
            ' [dbo].[SPReopenATicketOnAnHardwareObjectIOwn] to [" followed by
            ' FunzioniComuni35.UtentiPublic and "]".
            Dim ErrGDP As String = "grant view definition on " & "[dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' Execute goes to the same principal as view definition here; compare SPChiamataRiapri
            ' and SPChiamataRipristina further down, which split the two grants.
            Dim ErrGE As String = "grant execute on " & "[dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
            Return ErrGDP & ErrGE
        End Get
    End Property

    ''' <summary>
    ''' Returns the parameter list and CLR binding without the CREATE header, so
    ''' ScriptServicePack_3_5_0 can prefix it; the pieces are joined with no line breaks, each
    ''' parameter starting with three spaces.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim RVal As String

        ' A CLR procedure binds its parameters to the assembly method by position and type, so
        ' adding, removing or reordering an entry here needs the same change to the
        ' LanleRixDatabase method; the OUTPUT entries correspond to by-reference arguments.
        RVal = "   @Ritorno [int] OUTPUT,"
        RVal += "   @StringaErrore [nvarchar](4000) OUTPUT,"
        RVal += "   @SwTestaDirittiEsecuzione [bit],"
        RVal += "   @SIDOrganizzazione [uniqueidentifier],"
        RVal += "   @SIDTipoChiamata [uniqueidentifier],"
        RVal += "   @AnnoRiferimento [smallint],"
        RVal += "   @NumeroChiamata [int],"
        RVal += "   @TestoWorkinfo [nvarchar](max),"
        ' The last parameter carries no trailing comma, and the following pieces each open with a
        ' space, so the text runs on as "@SwPublic [bit] WITH EXECUTE AS OWNER AS EXTERNAL NAME
        ' ...".
        RVal += "   @SwPublic [bit]"
        ' EXECUTE AS OWNER runs the procedure in its owner's security context, which is why
        ' callers are given only EXECUTE by ScriptGrant.
        RVal += " WITH EXECUTE AS OWNER"
        RVal += " AS"
        ' The CLR method name is taken from NomeOggetto, so renaming the procedure also
        ' changes the method it binds to in the LanleRixDatabase assembly.
        RVal += " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return RVal
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim RVal As String

        ' T-SQL accepts a parameter list without parentheses, so the result begins " CREATE
        ' PROCEDURE [dbo].[SPReopenATicketOnAnHardwareObjectIOwn]   @Ritorno [int] OUTPUT," with
        ' the parameters glued directly after the name.
        RVal = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]"
        RVal += ScriptCreazioneParametri_3_5_0()

        Return RVal
    End Function

End Class
#End Region

#Region " Ticket - Riapri su un Hardware assegnato a me (la chiamata viene assegnata a chi la ha aperta) "
''' <summary>
''' Same nine-parameter signature and grants as SPReopenATicketOnAnHardwareObjectIOwn; only the
''' procedure name, and therefore the bound CLR method, differs.
''' </summary>
Public Class StoredProcedure_SPReopenATicketOnAnHardwareObjectIAssist
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        ' Both the CREATE statement and the EXTERNAL NAME method come from this string, so it must
        ' equal a method name in LanleRix.Database.StoredProcedures.
        NomeOggetto_inherited = "SPReopenATicketOnAnHardwareObjectIAssist"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            ' Grants both permissions to FunzioniComuni35.UtentiPublic, in the same two-statement
            ' form as the other public procedures.
            Dim ErrGDP As String = "grant view definition on " & "[dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Dim ErrGE As String = "grant execute on " & "[dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
            Return ErrGDP & ErrGE
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim RVal As String

        ' Parameter order must stay identical to the CLR method signature; it matches the hardware
        ' IOwn procedure entry for entry.
        RVal = "   @Ritorno [int] OUTPUT,"
        RVal += "   @StringaErrore [nvarchar](4000) OUTPUT,"
        RVal += "   @SwTestaDirittiEsecuzione [bit],"
        RVal += "   @SIDOrganizzazione [uniqueidentifier],"
        RVal += "   @SIDTipoChiamata [uniqueidentifier],"
        RVal += "   @AnnoRiferimento [smallint],"
        RVal += "   @NumeroChiamata [int],"
        RVal += "   @TestoWorkinfo [nvarchar](max),"
        RVal += "   @SwPublic [bit]"
        RVal += " WITH EXECUTE AS OWNER"
        RVal += " AS"
        RVal += " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return RVal
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim RVal As String

        ' Header plus the parameter text above yields a single CREATE PROCEDURE statement for
        ' SPReopenATicketOnAWorkstation... style names as well, always under the dbo schema.
        RVal = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]"
        RVal += ScriptCreazioneParametri_3_5_0()

        Return RVal
    End Function

End Class
#End Region

#Region " Ticket - Riapri su Workstation che possiedo "
''' <summary>
''' Workstation counterpart of the hardware procedures, with the identical nine-parameter list and
''' public grants.
''' </summary>
Public Class StoredProcedure_SPReopenATicketOnAWorkstationIOwn
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPReopenATicketOnAWorkstationIOwn"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            ' View definition and execute both target UtentiPublic; the grant text is rebuilt on
            ' every property read from NomeOggetto.
            Dim ErrGDP As String = "grant view definition on " & "[dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Dim ErrGE As String = "grant execute on " & "[dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
            Return ErrGDP & ErrGE
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim RVal As String

        ' Positional binding again: @Ritorno first, @SwPublic last, nine entries in all.
        RVal = "   @Ritorno [int] OUTPUT,"
        RVal += "   @StringaErrore [nvarchar](4000) OUTPUT,"
        RVal += "   @SwTestaDirittiEsecuzione [bit],"
        RVal += "   @SIDOrganizzazione [uniqueidentifier],"
        RVal += "   @SIDTipoChiamata [uniqueidentifier],"
        RVal += "   @AnnoRiferimento [smallint],"
        RVal += "   @NumeroChiamata [int],"
        RVal += "   @TestoWorkinfo [nvarchar](max),"
        RVal += "   @SwPublic [bit]"
        RVal += " WITH EXECUTE AS OWNER"
        RVal += " AS"
        RVal += " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return RVal
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim RVal As String

        ' The leading space before CREATE keeps the statement well formed if the text is appended
        ' to other script text.
        RVal = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]"
        RVal += ScriptCreazioneParametri_3_5_0()

        Return RVal
    End Function

End Class
#End Region

#Region " Ticket - Riapri su Workstation assegnata a me "
''' <summary>
''' Shares the workstation IOwn signature; only the name, and with it the bound CLR method, differs.
''' </summary>
Public Class StoredProcedure_SPReopenATicketOnAWorkstationIAssist
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPReopenATicketOnAWorkstationIAssist"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            ' Both grants go to UtentiPublic.
            Dim ErrGDP As String = "grant view definition on " & "[dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Dim ErrGE As String = "grant execute on " & "[dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
            Return ErrGDP & ErrGE
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim RVal As String

        ' Nine parameters in the same order as the other reopen procedures; any change must be
        ' mirrored in the CLR method.
        RVal = "   @Ritorno [int] OUTPUT,"
        RVal += "   @StringaErrore [nvarchar](4000) OUTPUT,"
        RVal += "   @SwTestaDirittiEsecuzione [bit],"
        RVal += "   @SIDOrganizzazione [uniqueidentifier],"
        RVal += "   @SIDTipoChiamata [uniqueidentifier],"
        RVal += "   @AnnoRiferimento [smallint],"
        RVal += "   @NumeroChiamata [int],"
        RVal += "   @TestoWorkinfo [nvarchar](max),"
        RVal += "   @SwPublic [bit]"
        RVal += " WITH EXECUTE AS OWNER"
        RVal += " AS"
        RVal += " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return RVal
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim RVal As String

        ' Produces " CREATE PROCEDURE [dbo].[SPReopenATicketOnAWorkstationIAssist]" followed
        ' immediately by the parameter text.
        RVal = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]"
        RVal += ScriptCreazioneParametri_3_5_0()

        Return RVal
    End Function

End Class
#End Region

#Region " Ticket - Riapri su un servizio che possiedo "
''' <summary>
''' Procedure bound to the CLR method of the same name, with the standard nine-parameter reopen
''' signature.
''' </summary>
Public Class StoredProcedure_SPReopenATicketOnAnEnterpriseServiceIOwn
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPReopenATicketOnAnEnterpriseServiceIOwn"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            ' Public view definition and execute, as for the other procedures created in 3.5.0
            ' except SPChiamataRiapri and SPChiamataRipristina.
            Dim ErrGDP As String = "grant view definition on " & "[dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Dim ErrGE As String = "grant execute on " & "[dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
            Return ErrGDP & ErrGE
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim RVal As String

        ' Parameter list identical to the hardware and workstation variants.
        RVal = "   @Ritorno [int] OUTPUT,"
        RVal += "   @StringaErrore [nvarchar](4000) OUTPUT,"
        RVal += "   @SwTestaDirittiEsecuzione [bit],"
        RVal += "   @SIDOrganizzazione [uniqueidentifier],"
        RVal += "   @SIDTipoChiamata [uniqueidentifier],"
        RVal += "   @AnnoRiferimento [smallint],"
        RVal += "   @NumeroChiamata [int],"
        RVal += "   @TestoWorkinfo [nvarchar](max),"
        RVal += "   @SwPublic [bit]"
        RVal += " WITH EXECUTE AS OWNER"
        RVal += " AS"
        RVal += " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return RVal
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim RVal As String

        ' Combines the header with ScriptCreazioneParametri_3_5_0, so a signature change needs
        ' editing in one place only.
        RVal = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]"
        RVal += ScriptCreazioneParametri_3_5_0()

        Return RVal
    End Function

End Class
#End Region

#Region " Ticket - Riapri su un servizio a cui sono connessa "
''' <summary>
''' Same signature and grants as SPReopenATicketOnAnEnterpriseServiceIOwn under its own name.
''' </summary>
Public Class StoredProcedure_SPReopenATicketOnAnEnterpriseServiceImConnectedWith
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPReopenATicketOnAnEnterpriseServiceImConnectedWith"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            ' Both grants target UtentiPublic.
            Dim ErrGDP As String = "grant view definition on " & "[dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Dim ErrGE As String = "grant execute on " & "[dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
            Return ErrGDP & ErrGE
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim RVal As String

        ' Nine positional parameters; the nvarchar(max) @TestoWorkinfo precedes the bit @SwPublic.
        RVal = "   @Ritorno [int] OUTPUT,"
        RVal += "   @StringaErrore [nvarchar](4000) OUTPUT,"
        RVal += "   @SwTestaDirittiEsecuzione [bit],"
        RVal += "   @SIDOrganizzazione [uniqueidentifier],"
        RVal += "   @SIDTipoChiamata [uniqueidentifier],"
        RVal += "   @AnnoRiferimento [smallint],"
        RVal += "   @NumeroChiamata [int],"
        RVal += "   @TestoWorkinfo [nvarchar](max),"
        RVal += "   @SwPublic [bit]"
        RVal += " WITH EXECUTE AS OWNER"
        RVal += " AS"
        RVal += " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return RVal
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim RVal As String

        ' CREATE header for this name followed by its parameter list.
        RVal = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]"
        RVal += ScriptCreazioneParametri_3_5_0()

        Return RVal
    End Function

End Class
#End Region

#Region " Ticket - Riapri su un oggetto condiviso con me come un Incaricato "
''' <summary>
''' Uses the common nine-parameter reopen signature with public grants.
''' </summary>
Public Class StoredProcedure_SPReopenATicketSharedWithMe
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPReopenATicketSharedWithMe"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            ' View definition and execute both go to UtentiPublic.
            Dim ErrGDP As String = "grant view definition on " & "[dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Dim ErrGE As String = "grant execute on " & "[dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
            Return ErrGDP & ErrGE
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim RVal As String

        ' Same order and types as the other reopen procedures.
        RVal = "   @Ritorno [int] OUTPUT,"
        RVal += "   @StringaErrore [nvarchar](4000) OUTPUT,"
        RVal += "   @SwTestaDirittiEsecuzione [bit],"
        RVal += "   @SIDOrganizzazione [uniqueidentifier],"
        RVal += "   @SIDTipoChiamata [uniqueidentifier],"
        RVal += "   @AnnoRiferimento [smallint],"
        RVal += "   @NumeroChiamata [int],"
        RVal += "   @TestoWorkinfo [nvarchar](max),"
        RVal += "   @SwPublic [bit]"
        RVal += " WITH EXECUTE AS OWNER"
        RVal += " AS"
        RVal += " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return RVal
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim RVal As String

        ' Yields " CREATE PROCEDURE [dbo].[SPReopenATicketSharedWithMe]" plus the parameter text.
        RVal = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]"
        RVal += ScriptCreazioneParametri_3_5_0()

        Return RVal
    End Function

End Class
#End Region

#Region " Ticket - Riapri su un oggetto di cui sono il richiedente (la chiamata viene assegnata a chi la ha aperta) "
''' <summary>
''' The name contains "WelteRia" exactly as written, and the CLR method must carry the same spelling
''' for EXTERNAL NAME to resolve.
''' </summary>
Public Class StoredProcedure_SPReopenATicketWhereWelteRiaTheContact
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPReopenATicketWhereWelteRiaTheContact"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            ' Public grants, same form as the other reopen procedures.
            Dim ErrGDP As String = "grant view definition on " & "[dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Dim ErrGE As String = "grant execute on " & "[dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
            Return ErrGDP & ErrGE
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim RVal As String

        ' Nine parameters, same order and types as the other reopen procedures.
        RVal = "   @Ritorno [int] OUTPUT,"
        RVal += "   @StringaErrore [nvarchar](4000) OUTPUT,"
        RVal += "   @SwTestaDirittiEsecuzione [bit],"
        RVal += "   @SIDOrganizzazione [uniqueidentifier],"
        RVal += "   @SIDTipoChiamata [uniqueidentifier],"
        RVal += "   @AnnoRiferimento [smallint],"
        RVal += "   @NumeroChiamata [int],"
        RVal += "   @TestoWorkinfo [nvarchar](max),"
        RVal += "   @SwPublic [bit]"
        RVal += " WITH EXECUTE AS OWNER"
        RVal += " AS"
        RVal += " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return RVal
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim RVal As String

        ' Header and parameters form one CREATE statement for this name.
        RVal = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]"
        RVal += ScriptCreazioneParametri_3_5_0()

        Return RVal
    End Function

End Class
#End Region

#Region " Ticket - Riapri su un oggetto di cui sono l'Incaricato "
''' <summary>
''' Standard nine-parameter reopen signature with public grants, bound to the CLR method
''' SPReopenATicketCreatedByMe.
''' </summary>
Public Class StoredProcedure_SPReopenATicketCreatedByMe
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPReopenATicketCreatedByMe"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            ' Both grants target UtentiPublic.
            Dim ErrGDP As String = "grant view definition on " & "[dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Dim ErrGE As String = "grant execute on " & "[dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
            Return ErrGDP & ErrGE
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim RVal As String

        ' Identical positional list; only the bound method name differs from its neighbours.
        RVal = "   @Ritorno [int] OUTPUT,"
        RVal += "   @StringaErrore [nvarchar](4000) OUTPUT,"
        RVal += "   @SwTestaDirittiEsecuzione [bit],"
        RVal += "   @SIDOrganizzazione [uniqueidentifier],"
        RVal += "   @SIDTipoChiamata [uniqueidentifier],"
        RVal += "   @AnnoRiferimento [smallint],"
        RVal += "   @NumeroChiamata [int],"
        RVal += "   @TestoWorkinfo [nvarchar](max),"
        RVal += "   @SwPublic [bit]"
        RVal += " WITH EXECUTE AS OWNER"
        RVal += " AS"
        RVal += " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return RVal
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim RVal As String

        ' Builds the CREATE statement for this name from the parameter text above.
        RVal = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]"
        RVal += ScriptCreazioneParametri_3_5_0()

        Return RVal
    End Function

End Class
#End Region

#Region " Ticket - Riapri come incaricato(1) "
Public Class StoredProcedure_SPChiamataMiaRiapri
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPChiamataMiaRiapri"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            ' Execute is granted to UtentiPublic, whereas SPChiamataRiapri, which shares this
            ' signature, grants execute only to SupervisoriLanleRix.
            Dim ErrGDP As String = "grant view definition on " & "[dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Dim ErrGE As String = "grant execute on " & "[dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
            Return ErrGDP & ErrGE
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim RVal As String

        RVal = "   @Ritorno [int] OUTPUT,"
        RVal += "   @StringaErrore [nvarchar](4000) OUTPUT,"
        RVal += "   @SwTestaDirittiEsecuzione [bit],"
        RVal += "   @SIDOrganizzazione [uniqueidentifier],"
        RVal += "   @SIDTipoChiamata [uniqueidentifier],"
        RVal += "   @AnnoRiferimento [smallint],"
        RVal += "   @NumeroChiamata [int],"
        ' Sits between @NumeroChiamata and @TestoWorkinfo, so with positional binding the CLR
        ' method must take a bit-compatible argument in that same eighth slot.
        RVal += "   @SwIgnoraScadenzaTempo [bit],"
        RVal += "   @TestoWorkinfo [nvarchar](max),"
        RVal += "   @SwPublic [bit]"
        RVal += " WITH EXECUTE AS OWNER"
        RVal += " AS"
        RVal += " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return RVal
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim RVal As String

        ' Produces the CREATE statement with the ten-parameter list.
        RVal = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]"
        RVal += ScriptCreazioneParametri_3_5_0()

        Return RVal
    End Function

End Class
#End Region

#Region " Ticket - Riapri "
''' <summary>
''' Same ten parameters as SPChiamataMiaRiapri, but with a different execute grantee.
''' </summary>
Public Class StoredProcedure_SPChiamataRiapri
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPChiamataRiapri"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            ' View definition still goes to UtentiPublic, so public users can see the procedure's
            ' definition while only the supervisor principal can run it.
            Dim ErrGDP As String = "grant view definition on " & "[dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' Execute is granted to FunzioniComuni35.SupervisoriLanleRix rather than UtentiPublic.
            Dim ErrGE As String = "grant execute on " & "[dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"
            Return ErrGDP & ErrGE
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim RVal As String

        RVal = "   @Ritorno [int] OUTPUT,"
        RVal += "   @StringaErrore [nvarchar](4000) OUTPUT,"
        RVal += "   @SwTestaDirittiEsecuzione [bit],"
        RVal += "   @SIDOrganizzazione [uniqueidentifier],"
        RVal += "   @SIDTipoChiamata [uniqueidentifier],"
        RVal += "   @AnnoRiferimento [smallint],"
        RVal += "   @NumeroChiamata [int],"
        ' Eighth parameter, same position as in SPChiamataMiaRiapri; keep the two lists aligned
        ' with their respective CLR methods.
        RVal += "   @SwIgnoraScadenzaTempo [bit],"
        RVal += "   @TestoWorkinfo [nvarchar](max),"
        RVal += "   @SwPublic [bit]"
        RVal += " WITH EXECUTE AS OWNER"
        RVal += " AS"
        RVal += " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return RVal
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim RVal As String

        ' CREATE header for SPChiamataRiapri followed by its ten parameters.
        RVal = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]"
        RVal += ScriptCreazioneParametri_3_5_0()

        Return RVal
    End Function

End Class
#End Region

#Region " Ticket - Ripristina come incaricato(1) "
Public Class StoredProcedure_SPChiamataMiaRipristina
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPChiamataMiaRipristina"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            ' Both grants target UtentiPublic, unlike SPChiamataRipristina.
            Dim ErrGDP As String = "grant view definition on " & "[dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Dim ErrGE As String = "grant execute on " & "[dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
            Return ErrGDP & ErrGE
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim RVal As String

        RVal = "   @Ritorno [int] OUTPUT,"
        RVal += "   @StringaErrore [nvarchar](4000) OUTPUT,"
        RVal += "   @SwTestaDirittiEsecuzione [bit],"
        RVal += "   @SIDOrganizzazione [uniqueidentifier],"
        RVal += "   @SIDTipoChiamata [uniqueidentifier],"
        RVal += "   @AnnoRiferimento [smallint],"
        RVal += "   @NumeroChiamata [int],"
        ' MAX is written in upper case here; T-SQL keywords are case-insensitive, so the type is
        ' the same nvarchar(max) used elsewhere.
        RVal += "   @TestoWorkinfo [nvarchar](MAX),"
        RVal += "   @SwPublic [bit]"
        RVal += " WITH EXECUTE AS OWNER"
        RVal += " AS"
        RVal += " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return RVal
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim RVal As String

        ' Header plus the nine-parameter list forms the CREATE statement.
        RVal = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]"
        RVal += ScriptCreazioneParametri_3_5_0()

        Return RVal
    End Function

End Class
#End Region

#Region " Ticket - Ripristina "
''' <summary>
''' Same nine parameters as SPChiamataMiaRipristina, with execute limited to the supervisor
''' principal.
''' </summary>
Public Class StoredProcedure_SPChiamataRipristina
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPChiamataRipristina"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            ' Public view definition again, paired with a restricted execute grant on the next
            ' line.
            Dim ErrGDP As String = "grant view definition on " & "[dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' Execute goes only to SupervisoriLanleRix, mirroring the split used by
            ' SPChiamataRiapri.
            Dim ErrGE As String = "grant execute on " & "[dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"
            Return ErrGDP & ErrGE
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim RVal As String

        ' Nine parameters, identical in order and type to SPChiamataMiaRipristina.
        RVal = "   @Ritorno [int] OUTPUT,"
        RVal += "   @StringaErrore [nvarchar](4000) OUTPUT,"
        RVal += "   @SwTestaDirittiEsecuzione [bit],"
        RVal += "   @SIDOrganizzazione [uniqueidentifier],"
        RVal += "   @SIDTipoChiamata [uniqueidentifier],"
        RVal += "   @AnnoRiferimento [smallint],"
        RVal += "   @NumeroChiamata [int],"
        RVal += "   @TestoWorkinfo [nvarchar](MAX),"
        RVal += "   @SwPublic [bit]"
        RVal += " WITH EXECUTE AS OWNER"
        RVal += " AS"
        RVal += " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return RVal
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim RVal As String

        ' Builds the CREATE statement for SPChiamataRipristina.
        RVal = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]"
        RVal += ScriptCreazioneParametri_3_5_0()

        Return RVal
    End Function

End Class
#End Region

#Region " ELIMINATE "
#Region " Ticket - Crea su Hardware che possiedo (la chiamata viene assegnata a chi la ha aperta) ELIMINATA"
''' <summary>
''' The class name ends in _ELIMINATA but NomeOggetto does not, so every generated script refers to
''' [dbo].[SPChiamataCreaSuHardwareAssistitoDaMe] and binds to the CLR method of that name.
''' </summary>
Public Class StoredProcedure_SPChiamataCreaSuHardwareAssistitoDaMe_ELIMINATA
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPChiamataCreaSuHardwareAssistitoDaMe"
        ' Introduced in 3.0.1, so its scripts override the 3_0_1 and 3_0_2 methods rather than the
        ' 3_5_0 ones.
        VersioneDiCreazione_inherited = New Version(3, 0, 1)
        ' Removal version recorded alongside the creation version; the class supplies no 3_5_0
        ' script.
        VersioneDiEliminazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            ' Both grants target UtentiPublic.
            Dim ErrGDP As String = "grant view definition on " & "[dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Dim ErrGE As String = "grant execute on " & "[dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
            Return ErrGDP & ErrGE
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_0_1() As String
        Dim RVal As String

        RVal = "   @Ritorno [int] OUTPUT,"
        RVal += "   @StringaErrore [nvarchar](4000) OUTPUT,"
        RVal += "   @SIDOrganizzazione [uniqueidentifier],"
        RVal += "   @I_AnnoRiferimento [smallint],"
        RVal += "   @I_NumeroChiamata [int],"
        RVal += "   @O_AnnoRiferimento [smallint] OUTPUT,"
        RVal += "   @O_NumeroChiamata [int] OUTPUT,"
        RVal += "   @SIDHardware [uniqueidentifier],"
        ' In this version @NoteGuasto is the ninth parameter, right after @SIDHardware and before
        ' the contact fields.
        RVal += "   @NoteGuasto [nvarchar](MAX),"
        RVal += "   @NomeContatto [nvarchar](4000),"
        RVal += "   @TelefonoContatto [nvarchar](4000),"
        RVal += "   @EmailContatto [nvarchar](4000)"
        RVal += " WITH EXECUTE AS OWNER"
        RVal += " AS"
        RVal += " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return RVal
    End Function

    Public Overrides Function ScriptServicePack_3_0_1() As String
        Dim RVal As String

        ' Joins the header with the 3.0.1 parameter list, giving the first definition of this
        ' procedure.
        RVal = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]"
        RVal += ScriptCreazioneParametri_3_0_1()

        Return RVal
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_2() As String
        Dim RVal As String

        RVal = "   @Ritorno [int] OUTPUT,"
        RVal += "   @StringaErrore [nvarchar](4000) OUTPUT,"
        RVal += "   @SIDOrganizzazione [uniqueidentifier],"
        RVal += "   @I_AnnoRiferimento [smallint],"
        RVal += "   @I_NumeroChiamata [int],"
        RVal += "   @O_AnnoRiferimento [smallint] OUTPUT,"
        RVal += "   @O_NumeroChiamata [int] OUTPUT,"
        RVal += "   @SIDHardware [uniqueidentifier],"
        RVal += "   @NomeContatto [nvarchar](4000),"
        RVal += "   @TelefonoContatto [nvarchar](4000),"
        RVal += "   @EmailContatto [nvarchar](4000),"
        ' From here to the end come the entries 3.0.2 adds: a guasto id, three flag id and note
        ' pairs, and contract, coverage, priority and support group ids.
        RVal += "   @SIDGuasto [uniqueidentifier],"
        RVal += "   @NoteGuasto [nvarchar](MAX),"
        RVal += "   @SIDFlag1 [uniqueidentifier],"
        RVal += "   @NoteFlag1 [nvarchar](MAX),"
        RVal += "   @SIDFlag2 [uniqueidentifier],"
        RVal += "   @NoteFlag2 [nvarchar](MAX),"
        RVal += "   @SIDFlag3 [uniqueidentifier],"
        RVal += "   @NoteFlag3 [nvarchar](MAX),"
        RVal += "   @SIDContratto [uniqueidentifier],"
        RVal += "   @SIDCopertura [uniqueidentifier],"
        RVal += "   @SIDPriorità [uniqueidentifier],"
        ' The last parameter has no trailing comma, so the WITH clause attaches cleanly.
        RVal += "   @SIDGruppoSupporto [uniqueidentifier]"
        RVal += " WITH EXECUTE AS OWNER"
        RVal += " AS"
        ' Bound to the same method name as the 3.0.1 script, so the assembly method must have the
        ' 3.0.2 signature when this text is executed.
        RVal += " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return RVal
    End Function

    Public Overrides Function ScriptServicePack_3_0_2() As String
        Dim RVal As String

        ' Produces a CREATE PROCEDURE statement, not ALTER, for the 3.0.2 signature of the same
        ' name.
        RVal = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]"
        RVal += ScriptCreazioneParametri_3_0_2()

        Return RVal
    End Function

End Class
#End Region
#End Region
