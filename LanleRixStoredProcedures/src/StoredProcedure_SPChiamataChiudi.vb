''' <summary>
''' Generates the T-SQL that declares a family of SQL Server CLR stored procedures and grants access
''' to them, one class per procedure, each deriving from ElementoDatabaseGenerico. Each constructor
''' records the object kind, the procedure name and the schema version in which the procedure first
''' exists. Each ScriptCreazioneParametri_x_y_z override returns the parameter list followed by the
''' WITH EXECUTE AS OWNER clause and the EXTERNAL NAME binding. The matching ScriptServicePack_x_y_z
''' prefixes that text with CREATE PROCEDURE [dbo].[name], and ScriptGrant returns two GRANT
''' statements joined by a carriage return. The first class carries four revisions of its signature,
''' while each ticket-creation class defines only the 3.5.0 revision, with the same 37-parameter
''' list.
''' </summary>
Public Class StoredProcedure_SPChiamataChiudi
    Inherits ElementoDatabaseGenerico
    ''' <summary>
    ''' The schema version goes to the base constructor before the inherited fields are filled. The
    ''' EXTERNAL NAME clauses below use NomeOggetto as both the SQL procedure name and the CLR
    ''' method name, so one string drives both.
    ''' </summary>
    Sub New(VersioneSchema as version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPChiamataChiudi"
        ' Records 2.5.0 as the version in which this procedure first exists; the script overrides
        ' below are keyed by later revisions.
        Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

    ''' <summary>
    ''' Builds two statements in one string. VIEW DEFINITION goes to the UtentiPublic principal,
    ''' while EXECUTE is granted here only to the three listed principals.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            ' vbCr is a lone carriage return, not CR+LF. T-SQL treats it as whitespace, so the two
            ' GRANT statements stay valid if the string is sent as a single batch.
            ScriptGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ' The three principals are comma-separated inside one GRANT, so a single statement
            ' gives EXECUTE to all of them.
            ScriptGrant &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & OperatoriLanleRix & "], [" & SupervisoriLanleRix & "], [" & CallCenterLanleRix & "]"
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        ' Each fragment ends with a comma and the next starts with spaces, so the concatenation
        ' forms a valid list. The last parameter has no comma because WITH must follow it
        ' directly. No parentheses are needed, since T-SQL accepts CREATE PROCEDURE name @p type,
        ' ... without them. Count, order and types must match the bound CLR method position by
        ' position, because SQL Server binds EXTERNAL NAME procedures that way.
        ScriptCreazioneParametri_2_5_9 = "   @Ritorno [int] OUTPUT," &
                     "   @StringaErrore [nvarchar](4000) OUTPUT," &
                     "   @SIDOrganizzazione [uniqueidentifier]," &
                     "   @AnnoRiferimento [smallint] OUTPUT," &
                     "   @NumeroChiamata [int] OUTPUT," &
                     "   @SIDRiparazione [uniqueidentifier]," &
                     "   @NoteRiparazione [nvarchar](MAX)" &
         " WITH EXECUTE AS OWNER" &
         " AS" &
         " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String
        ScriptServicePack_2_5_9 = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
    End Function

    ''' <summary>
    ''' The 3.0.0 signature produces the same text as the 2.5.9 one. Only the indentation of the
    ''' source lines differs, and that indentation never reaches the generated string.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        ScriptCreazioneParametri_3_0_0 = "   @Ritorno [int] OUTPUT," &
                         "   @StringaErrore [nvarchar](4000) OUTPUT," &
                         "   @SIDOrganizzazione [uniqueidentifier]," &
                     "   @AnnoRiferimento [smallint] OUTPUT," &
                     "   @NumeroChiamata [int] OUTPUT," &
                         "   @SIDRiparazione [uniqueidentifier]," &
                         "   @NoteRiparazione [nvarchar](MAX)" &
             " WITH EXECUTE AS OWNER" &
             " AS" &
             " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' Same header construction as the 2.5.9 method, applied to the 3.0.0 list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_0() As String
        ScriptServicePack_3_0_0 = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_1() As String
        ScriptCreazioneParametri_3_0_1 = "   @Ritorno [int] OUTPUT," &
                         "   @StringaErrore [nvarchar](4000) OUTPUT," &
                         "   @SIDOrganizzazione [uniqueidentifier]," &
                         "   @I_AnnoRiferimento [smallint]," &
                         "   @I_NumeroChiamata [int]," &
                         "   @O_AnnoRiferimento [smallint] OUTPUT," &
                         "   @O_NumeroChiamata [int] OUTPUT," &
                         "   @SIDRiparazione [uniqueidentifier]," &
                         "   @NoteRiparazione [nvarchar](MAX)" &
             " WITH EXECUTE AS OWNER" &
             " AS" &
             " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' Wraps the nine-parameter 3.0.1 list in the CREATE header, exactly as the earlier revisions
    ''' do.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_1() As String
        ScriptServicePack_3_0_1 = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_1()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ScriptCreazioneParametri_3_5_0 = "   @Ritorno [int] OUTPUT," &
                         "   @StringaErrore [nvarchar](4000) OUTPUT," &
                         "   @SwTestaDirittiEsecuzione [bit]," &
                         "   @SIDOrganizzazione [uniqueidentifier]," &
                         "   @SIDTipoChiamata [uniqueidentifier]," &
                         "   @AnnoRiferimento [smallint]," &
                         "   @NumeroChiamata [int]," &
                         "   @SIDTipoSoluzione1 [uniqueidentifier]," &
                         "   @SIDTipoSoluzione2 [uniqueidentifier]," &
                         "   @SIDTipoSoluzione3 [uniqueidentifier]," &
                         "   @NoteSoluzione [nvarchar](MAX)" &
             " WITH EXECUTE AS OWNER" &
             " AS" &
             " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' Header for the eleven-parameter 3.5.0 list; apart from the list, the output has the same
    ''' shape as the earlier revisions.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        ScriptServicePack_3_5_0 = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class

''' <summary>
''' Emits a ticket-creation procedure whose signature is the same as the other ticket classes in
''' this file. Only the name differs, and through EXTERNAL NAME that name also selects a different
''' CLR method in the same class of the assembly.
''' </summary>
Public Class StoredProcedure_SPCreateATicketOnWorkstationsIAssist
    Inherits ElementoDatabaseGenerico
    ''' <summary>
    ''' Creation version 3.5.0 equals the only script revision overridden here, so this procedure
    ''' has no earlier signature to carry.
    ''' </summary>
    Sub New(VersioneSchema as version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPCreateATicketOnWorkstationsIAssist"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' Unlike SPChiamataChiudi, this procedure grants both VIEW DEFINITION and EXECUTE to
    ''' UtentiPublic, and no operator, supervisor or call-center grant is emitted.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            ScriptGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ScriptGrant &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]"
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' @TitoloProblema is nchar(255) and @CodiceChiamataEsterna is nchar(40). These
        ' fixed-length types are padded by SQL Server with trailing spaces, whereas the other text
        ' parameters are nvarchar. The final @XMLDocumenti has no comma, so WITH follows it
        ' directly.
        ScriptCreazioneParametri_3_5_0 = "   @Ritorno [int] OUTPUT," &
                         "   @StringaErrore [nvarchar](4000) OUTPUT," &
                         "   @SwTestaDirittiEsecuzione [bit]," &
                         "   @SIDOrganizzazione [uniqueidentifier]," &
                         "   @SIDTipoChiamata [uniqueidentifier]," &
                         "   @O_AnnoRiferimento [smallint] OUTPUT," &
                         "   @O_NumeroChiamata [int] OUTPUT," &
                         "   @TipoOggetto [tinyint]," &
                         "   @SIDOggetto [uniqueidentifier]," &
                         "   @SIDPostazioneContatto [uniqueidentifier]," &
                         "   @NomeContattoAlternativo [nvarchar](4000)," &
                         "   @TelefonoContattoAlternativo [nvarchar](4000)," &
                         "   @EmailContattoAlternativo [nvarchar](4000)," &
                         "   @IndirizzoContattoAlternativo [nvarchar](4000)," &
                         "   @NoteContattoAlternativo [nvarchar](max)," &
                         "   @SIDTipoProblema1 [uniqueidentifier]," &
                         "   @SIDTipoProblema2 [uniqueidentifier]," &
                         "   @SIDTipoProblema3 [uniqueidentifier]," &
                         "   @TitoloProblema [nchar](255)," &
                         "   @NoteProblema [nvarchar](MAX)," &
                         "   @SIDFornitoreSupporto [uniqueidentifier]," &
                         "   @SIDContratto [uniqueidentifier]," &
                         "   @SIDCopertura [uniqueidentifier]," &
                         "   @SIDPriorità [uniqueidentifier]," &
                         "   @CodiceChiamataEsterna [nchar](40)," &
                         "   @DataScadenzaAttività [datetime]," &
                         "   @SIDTipoGruppoSupporto1 [uniqueidentifier]," &
                         "   @SIDTipoGruppoSupporto2 [uniqueidentifier]," &
                         "   @SIDGruppoSupporto [uniqueidentifier]," &
                         "   @SIDFlag1 [uniqueidentifier]," &
                         "   @NoteFlag1 [nvarchar](MAX)," &
                         "   @SIDFlag2 [uniqueidentifier]," &
                         "   @NoteFlag2 [nvarchar](MAX)," &
                         "   @SIDFlag3 [uniqueidentifier]," &
                         "   @NoteFlag3 [nvarchar](MAX)," &
                         "   @XMLCondivisioni [xml]," &
                         "   @XMLDocumenti [xml]" &
             " WITH EXECUTE AS OWNER" &
             " AS" &
             " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        ScriptServicePack_3_5_0 = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class

''' <summary>
''' Same ticket-creation signature and grants as the class above; only the procedure name, and so
''' the bound CLR method, changes.
''' </summary>
Public Class StoredProcedure_SPCreateATicketOnWorkstationsIOwn
    Inherits ElementoDatabaseGenerico
    ''' <summary>
    ''' Uses the same 3.5.0 creation version as every ticket class, matching its single script
    ''' revision.
    ''' </summary>
    Sub New(VersioneSchema as version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPCreateATicketOnWorkstationsIOwn"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' Both grants target UtentiPublic; the two statements are separated by vbCr, as in every class
    ''' here.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            ScriptGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ScriptGrant &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]"
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ScriptCreazioneParametri_3_5_0 = "   @Ritorno [int] OUTPUT," &
                         "   @StringaErrore [nvarchar](4000) OUTPUT," &
                         "   @SwTestaDirittiEsecuzione [bit]," &
                         "   @SIDOrganizzazione [uniqueidentifier]," &
                         "   @SIDTipoChiamata [uniqueidentifier]," &
                         "   @O_AnnoRiferimento [smallint] OUTPUT," &
                         "   @O_NumeroChiamata [int] OUTPUT," &
                         "   @TipoOggetto [tinyint]," &
                         "   @SIDOggetto [uniqueidentifier]," &
                         "   @SIDPostazioneContatto [uniqueidentifier]," &
                         "   @NomeContattoAlternativo [nvarchar](4000)," &
                         "   @TelefonoContattoAlternativo [nvarchar](4000)," &
                         "   @EmailContattoAlternativo [nvarchar](4000)," &
                         "   @IndirizzoContattoAlternativo [nvarchar](4000)," &
                         "   @NoteContattoAlternativo [nvarchar](max)," &
                         "   @SIDTipoProblema1 [uniqueidentifier]," &
                         "   @SIDTipoProblema2 [uniqueidentifier]," &
                         "   @SIDTipoProblema3 [uniqueidentifier]," &
                         "   @TitoloProblema [nchar](255)," &
                         "   @NoteProblema [nvarchar](MAX)," &
                         "   @SIDFornitoreSupporto [uniqueidentifier]," &
                         "   @SIDContratto [uniqueidentifier]," &
                         "   @SIDCopertura [uniqueidentifier]," &
                         "   @SIDPriorità [uniqueidentifier]," &
                         "   @CodiceChiamataEsterna [nchar](40)," &
                         "   @DataScadenzaAttività [datetime]," &
                         "   @SIDTipoGruppoSupporto1 [uniqueidentifier]," &
                         "   @SIDTipoGruppoSupporto2 [uniqueidentifier]," &
                         "   @SIDGruppoSupporto [uniqueidentifier]," &
                         "   @SIDFlag1 [uniqueidentifier]," &
                         "   @NoteFlag1 [nvarchar](MAX)," &
                         "   @SIDFlag2 [uniqueidentifier]," &
                         "   @NoteFlag2 [nvarchar](MAX)," &
                         "   @SIDFlag3 [uniqueidentifier]," &
                         "   @NoteFlag3 [nvarchar](MAX)," &
                         "   @XMLCondivisioni [xml]," &
                         "   @XMLDocumenti [xml]" &
             " WITH EXECUTE AS OWNER" &
             " AS" &
             " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' Concatenates the CREATE header with the 37-parameter list; the result is a single statement
    ''' with no trailing separator.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        ScriptServicePack_3_5_0 = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class

''' <summary>
''' Same 37-parameter ticket-creation signature; the name selects the CLR method that handles this
''' case.
''' </summary>
Public Class StoredProcedure_SPCreateATicketOnEnterpriseServicesSharedToThePublic
    Inherits ElementoDatabaseGenerico
    ''' <summary>
    ''' The constructor differs from its siblings only in the name string assigned.
    ''' </summary>
    Sub New(VersioneSchema as version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPCreateATicketOnEnterpriseServicesSharedToThePublic"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' Grants to UtentiPublic only, identical in form to the other ticket classes.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            ScriptGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ScriptGrant &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]"
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ScriptCreazioneParametri_3_5_0 = "   @Ritorno [int] OUTPUT," &
                         "   @StringaErrore [nvarchar](4000) OUTPUT," &
                         "   @SwTestaDirittiEsecuzione [bit]," &
                         "   @SIDOrganizzazione [uniqueidentifier]," &
                         "   @SIDTipoChiamata [uniqueidentifier]," &
                         "   @O_AnnoRiferimento [smallint] OUTPUT," &
                         "   @O_NumeroChiamata [int] OUTPUT," &
                         "   @TipoOggetto [tinyint]," &
                         "   @SIDOggetto [uniqueidentifier]," &
                         "   @SIDPostazioneContatto [uniqueidentifier]," &
                         "   @NomeContattoAlternativo [nvarchar](4000)," &
                         "   @TelefonoContattoAlternativo [nvarchar](4000)," &
                         "   @EmailContattoAlternativo [nvarchar](4000)," &
                         "   @IndirizzoContattoAlternativo [nvarchar](4000)," &
                         "   @NoteContattoAlternativo [nvarchar](max)," &
                         "   @SIDTipoProblema1 [uniqueidentifier]," &
                         "   @SIDTipoProblema2 [uniqueidentifier]," &
                         "   @SIDTipoProblema3 [uniqueidentifier]," &
                         "   @TitoloProblema [nchar](255)," &
                         "   @NoteProblema [nvarchar](MAX)," &
                         "   @SIDFornitoreSupporto [uniqueidentifier]," &
                         "   @SIDContratto [uniqueidentifier]," &
                         "   @SIDCopertura [uniqueidentifier]," &
                         "   @SIDPriorità [uniqueidentifier]," &
                         "   @CodiceChiamataEsterna [nchar](40)," &
                         "   @DataScadenzaAttività [datetime]," &
                         "   @SIDTipoGruppoSupporto1 [uniqueidentifier]," &
                         "   @SIDTipoGruppoSupporto2 [uniqueidentifier]," &
                         "   @SIDGruppoSupporto [uniqueidentifier]," &
                         "   @SIDFlag1 [uniqueidentifier]," &
                         "   @NoteFlag1 [nvarchar](MAX)," &
                         "   @SIDFlag2 [uniqueidentifier]," &
                         "   @NoteFlag2 [nvarchar](MAX)," &
                         "   @SIDFlag3 [uniqueidentifier]," &
                         "   @NoteFlag3 [nvarchar](MAX)," &
                         "   @XMLCondivisioni [xml]," &
                         "   @XMLDocumenti [xml]" &
             " WITH EXECUTE AS OWNER" &
             " AS" &
             " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' Builds the full CREATE statement from the 3.5.0 list; the output has the same shape as the
    ''' other ticket classes.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        ScriptServicePack_3_5_0 = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class

''' <summary>
''' Another ticket-creation procedure with the shared 37-parameter signature; only the name differs.
''' </summary>
Public Class StoredProcedure_SPCreateATicketOnEnterpriseServicesImConnectedWith
    Inherits ElementoDatabaseGenerico
    ''' <summary>
    ''' As in every class, the base constructor runs before the inherited identity fields are
    ''' assigned.
    ''' </summary>
    Sub New(VersioneSchema as version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPCreateATicketOnEnterpriseServicesImConnectedWith"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' EXECUTE goes to UtentiPublic as well as VIEW DEFINITION, as in every ticket class.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            ScriptGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ScriptGrant &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]"
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ScriptCreazioneParametri_3_5_0 = "   @Ritorno [int] OUTPUT," &
                         "   @StringaErrore [nvarchar](4000) OUTPUT," &
                         "   @SwTestaDirittiEsecuzione [bit]," &
                         "   @SIDOrganizzazione [uniqueidentifier]," &
                         "   @SIDTipoChiamata [uniqueidentifier]," &
                         "   @O_AnnoRiferimento [smallint] OUTPUT," &
                         "   @O_NumeroChiamata [int] OUTPUT," &
                         "   @TipoOggetto [tinyint]," &
                         "   @SIDOggetto [uniqueidentifier]," &
                         "   @SIDPostazioneContatto [uniqueidentifier]," &
                         "   @NomeContattoAlternativo [nvarchar](4000)," &
                         "   @TelefonoContattoAlternativo [nvarchar](4000)," &
                         "   @EmailContattoAlternativo [nvarchar](4000)," &
                         "   @IndirizzoContattoAlternativo [nvarchar](4000)," &
                         "   @NoteContattoAlternativo [nvarchar](max)," &
                         "   @SIDTipoProblema1 [uniqueidentifier]," &
                         "   @SIDTipoProblema2 [uniqueidentifier]," &
                         "   @SIDTipoProblema3 [uniqueidentifier]," &
                         "   @TitoloProblema [nchar](255)," &
                         "   @NoteProblema [nvarchar](MAX)," &
                         "   @SIDFornitoreSupporto [uniqueidentifier]," &
                         "   @SIDContratto [uniqueidentifier]," &
                         "   @SIDCopertura [uniqueidentifier]," &
                         "   @SIDPriorità [uniqueidentifier]," &
                         "   @CodiceChiamataEsterna [nchar](40)," &
                         "   @DataScadenzaAttività [datetime]," &
                         "   @SIDTipoGruppoSupporto1 [uniqueidentifier]," &
                         "   @SIDTipoGruppoSupporto2 [uniqueidentifier]," &
                         "   @SIDGruppoSupporto [uniqueidentifier]," &
                         "   @SIDFlag1 [uniqueidentifier]," &
                         "   @NoteFlag1 [nvarchar](MAX)," &
                         "   @SIDFlag2 [uniqueidentifier]," &
                         "   @NoteFlag2 [nvarchar](MAX)," &
                         "   @SIDFlag3 [uniqueidentifier]," &
                         "   @NoteFlag3 [nvarchar](MAX)," &
                         "   @XMLCondivisioni [xml]," &
                         "   @XMLDocumenti [xml]" &
             " WITH EXECUTE AS OWNER" &
             " AS" &
             " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' Returns the CREATE text for this name; no per-class difference exists besides the name.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        ScriptServicePack_3_5_0 = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class

''' <summary>
''' Shares the 37-parameter ticket-creation signature with the neighbouring classes.
''' </summary>
Public Class StoredProcedure_SPCreateATicketOnEnterpriseServicesIOwn
    Inherits ElementoDatabaseGenerico
    ''' <summary>
    ''' Assigns the stored procedure type, this class's name and creation version 3.5.0.
    ''' </summary>
    Sub New(VersioneSchema as version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPCreateATicketOnEnterpriseServicesIOwn"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' Two GRANT statements to UtentiPublic, separated by a carriage return.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            ScriptGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ScriptGrant &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]"
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ScriptCreazioneParametri_3_5_0 = "   @Ritorno [int] OUTPUT," &
                         "   @StringaErrore [nvarchar](4000) OUTPUT," &
                         "   @SwTestaDirittiEsecuzione [bit]," &
                         "   @SIDOrganizzazione [uniqueidentifier]," &
                         "   @SIDTipoChiamata [uniqueidentifier]," &
                         "   @O_AnnoRiferimento [smallint] OUTPUT," &
                         "   @O_NumeroChiamata [int] OUTPUT," &
                         "   @TipoOggetto [tinyint]," &
                         "   @SIDOggetto [uniqueidentifier]," &
                         "   @SIDPostazioneContatto [uniqueidentifier]," &
                         "   @NomeContattoAlternativo [nvarchar](4000)," &
                         "   @TelefonoContattoAlternativo [nvarchar](4000)," &
                         "   @EmailContattoAlternativo [nvarchar](4000)," &
                         "   @IndirizzoContattoAlternativo [nvarchar](4000)," &
                         "   @NoteContattoAlternativo [nvarchar](max)," &
                         "   @SIDTipoProblema1 [uniqueidentifier]," &
                         "   @SIDTipoProblema2 [uniqueidentifier]," &
                         "   @SIDTipoProblema3 [uniqueidentifier]," &
                         "   @TitoloProblema [nchar](255)," &
                         "   @NoteProblema [nvarchar](MAX)," &
                         "   @SIDFornitoreSupporto [uniqueidentifier]," &
                         "   @SIDContratto [uniqueidentifier]," &
                         "   @SIDCopertura [uniqueidentifier]," &
                         "   @SIDPriorità [uniqueidentifier]," &
                         "   @CodiceChiamataEsterna [nchar](40)," &
                         "   @DataScadenzaAttività [datetime]," &
                         "   @SIDTipoGruppoSupporto1 [uniqueidentifier]," &
                         "   @SIDTipoGruppoSupporto2 [uniqueidentifier]," &
                         "   @SIDGruppoSupporto [uniqueidentifier]," &
                         "   @SIDFlag1 [uniqueidentifier]," &
                         "   @NoteFlag1 [nvarchar](MAX)," &
                         "   @SIDFlag2 [uniqueidentifier]," &
                         "   @NoteFlag2 [nvarchar](MAX)," &
                         "   @SIDFlag3 [uniqueidentifier]," &
                         "   @NoteFlag3 [nvarchar](MAX)," &
                         "   @XMLCondivisioni [xml]," &
                         "   @XMLDocumenti [xml]" &
             " WITH EXECUTE AS OWNER" &
             " AS" &
             " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' Header plus list; the leading space keeps the output consistent with every other
    ''' ScriptServicePack method.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        ScriptServicePack_3_5_0 = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class

''' <summary>
''' Last ticket-creation class in the file, with the same signature and grants as the others.
''' </summary>
Public Class StoredProcedure_SPCreateATicketOnHardwareObjectsIAssist
    Inherits ElementoDatabaseGenerico
    ''' <summary>
    ''' Only the name string distinguishes this constructor from its siblings.
    ''' </summary>
    Sub New(VersioneSchema as version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPCreateATicketOnHardwareObjectsIAssist"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' VIEW DEFINITION and EXECUTE both go to UtentiPublic.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            ScriptGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ScriptGrant &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]"
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ScriptCreazioneParametri_3_5_0 = "   @Ritorno [int] OUTPUT," &
                         "   @StringaErrore [nvarchar](4000) OUTPUT," &
                         "   @SwTestaDirittiEsecuzione [bit]," &
                         "   @SIDOrganizzazione [uniqueidentifier]," &
                         "   @SIDTipoChiamata [uniqueidentifier]," &
                         "   @O_AnnoRiferimento [smallint] OUTPUT," &
                         "   @O_NumeroChiamata [int] OUTPUT," &
                         "   @TipoOggetto [tinyint]," &
                         "   @SIDOggetto [uniqueidentifier]," &
                         "   @SIDPostazioneContatto [uniqueidentifier]," &
                         "   @NomeContattoAlternativo [nvarchar](4000)," &
                         "   @TelefonoContattoAlternativo [nvarchar](4000)," &
                         "   @EmailContattoAlternativo [nvarchar](4000)," &
                         "   @IndirizzoContattoAlternativo [nvarchar](4000)," &
                         "   @NoteContattoAlternativo [nvarchar](max)," &
                         "   @SIDTipoProblema1 [uniqueidentifier]," &
                         "   @SIDTipoProblema2 [uniqueidentifier]," &
                         "   @SIDTipoProblema3 [uniqueidentifier]," &
                         "   @TitoloProblema [nchar](255)," &
                         "   @NoteProblema [nvarchar](MAX)," &
                         "   @SIDFornitoreSupporto [uniqueidentifier]," &
                         "   @SIDContratto [uniqueidentifier]," &
                         "   @SIDCopertura [uniqueidentifier]," &
                         "   @SIDPriorità [uniqueidentifier]," &
                         "   @CodiceChiamataEsterna [nchar](40)," &
                         "   @DataScadenzaAttività [datetime]," &
                         "   @SIDTipoGruppoSupporto1 [uniqueidentifier]," &
                         "   @SIDTipoGruppoSupporto2 [uniqueidentifier]," &
                         "   @SIDGruppoSupporto [uniqueidentifier]," &
                         "   @SIDFlag1 [uniqueidentifier]," &
                         "   @NoteFlag1 [nvarchar](MAX)," &
                         "   @SIDFlag2 [uniqueidentifier]," &
                         "   @NoteFlag2 [nvarchar](MAX)," &
                         "   @SIDFlag3 [uniqueidentifier]," &
                         "   @NoteFlag3 [nvarchar](MAX)," &
                         "   @XMLCondivisioni [xml]," &
                         "   @XMLDocumenti [xml]" &
             " WITH EXECUTE AS OWNER" &
             " AS" &
             " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' Produces the complete CREATE PROCEDURE text for this name over the shared 3.5.0 list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        ScriptServicePack_3_5_0 = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class
