''' <summary>
''' Four classes generate deployment SQL for CLR stored procedures. They take the same ten
''' parameters and grant both VIEW DEFINITION and EXECUTE to UtentiPublic. Each constructor sets the
''' inherited name, creation version 3.5.0 and object type. ScriptServicePack_3_5_0 prepends a
''' CREATE PROCEDURE header to ScriptCreazioneParametri_3_5_0, which ends by binding to a method of
''' the same name in LanleRix.Database.StoredProcedures. Apart from the object name, the four
''' classes produce identical text, so a shared parameter change must be repeated in each.
''' </summary>
Public Class StoredProcedure_SPShareATicketOnAnHardwareObjectInAWorkstationIAssist
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        ' This string is both the SQL object name and, through EXTERNAL NAME below, the method
        ' looked up in LanleRix.Database.StoredProcedures. Renaming only one side makes CREATE
        ' PROCEDURE fail.
        NomeOggetto_inherited = "SPShareATicketOnAnHardwareObjectInAWorkstationIAssist"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
        TipoOggetto_inherited = TipoOggetto.StoredProcedure
    End Sub
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String
            Script = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ' With EXECUTE granted to UtentiPublic and WITH EXECUTE AS OWNER in the definition,
            ' any member of that role can call the procedure. The objects it touches are then
            ' checked against the owner's permissions, not the caller's.
            Script &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]"
            Return Script
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' [nvarchar](MAX) is written in upper case here and in lower case elsewhere. T-SQL
        ' keywords are case-insensitive, so both declare the same type. The two OUTPUT parameters
        ' must be by-reference arguments in the managed method.
        Return "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SwTestaDirittiEsecuzione [bit]," &
            "   @SIDOrganizzazione [uniqueidentifier]," &
            "   @SIDTipoChiamata [uniqueidentifier]," &
            "   @AnnoRiferimento [smallint]," &
            "   @NumeroChiamata [int]," &
            "   @SIDPostazione [uniqueidentifier]," &
            "   @TestoWorkInfo [nvarchar](MAX)," &
            "   @SwPublic [bit]" &
            " WITH EXECUTE AS OWNER" &
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    Public Overrides Function ScriptServicePack_3_5_0() As String
        ' Example: " CREATE PROCEDURE
        ' [dbo].[SPShareATicketOnAnHardwareObjectInAWorkstationIAssist]   @Ritorno [int] OUTPUT,"
        ' followed by the other nine parameters, WITH EXECUTE AS OWNER, AS and the EXTERNAL NAME
        ' clause.
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class


''' <summary>
''' Same grants and parameter text as the IAssist class. Only the object name differs, and with it
''' the managed method that gets bound.
''' </summary>
Public Class StoredProcedure_SPShareATicketOnAnHardwareObjectInAWorkstationIOwn
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        NomeOggetto_inherited = "SPShareATicketOnAnHardwareObjectInAWorkstationIOwn"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
        TipoOggetto_inherited = TipoOggetto.StoredProcedure
    End Sub
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String
            Script = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            Script &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]"
            Return Script
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' Order is positional. Swapping two lines makes CREATE PROCEDURE fail if their types
        ' differ, or silently binds values to the wrong managed arguments if the types match.
        Return "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SwTestaDirittiEsecuzione [bit]," &
            "   @SIDOrganizzazione [uniqueidentifier]," &
            "   @SIDTipoChiamata [uniqueidentifier]," &
            "   @AnnoRiferimento [smallint]," &
            "   @NumeroChiamata [int]," &
            "   @SIDPostazione [uniqueidentifier]," &
            "   @TestoWorkInfo [nvarchar](MAX)," &
            "   @SwPublic [bit]" &
            " WITH EXECUTE AS OWNER" &
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class
''' <summary>
''' Third class with identical grants and parameters. Its name selects a different managed method in
''' the same assembly class.
''' </summary>
Public Class StoredProcedure_SPShareATicketWhereWelteRiaTheContact
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        NomeOggetto_inherited = "SPShareATicketWhereWelteRiaTheContact"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
        TipoOggetto_inherited = TipoOggetto.StoredProcedure
    End Sub
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String
            Script = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            Script &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]"
            Return Script
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SwTestaDirittiEsecuzione [bit]," &
            "   @SIDOrganizzazione [uniqueidentifier]," &
            "   @SIDTipoChiamata [uniqueidentifier]," &
            "   @AnnoRiferimento [smallint]," &
            "   @NumeroChiamata [int]," &
            "   @SIDPostazione [uniqueidentifier]," &
            "   @TestoWorkInfo [nvarchar](MAX)," &
            "   @SwPublic [bit]" &
            " WITH EXECUTE AS OWNER" &
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    Public Overrides Function ScriptServicePack_3_5_0() As String
        ' The two-part name [dbo].[...] places the procedure in dbo whatever the deploying login's
        ' default schema is. This matches the [dbo] qualifier used in ScriptGrant.
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class
''' <summary>
''' Last of the four. It has the same UtentiPublic grants and the same ten-parameter list; only the
''' name differs.
''' </summary>
Public Class StoredProcedure_SPShareATicketCreatedByMe
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        NomeOggetto_inherited = "SPShareATicketCreatedByMe"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
        TipoOggetto_inherited = TipoOggetto.StoredProcedure
    End Sub
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String
            Script = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            Script &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]"
            Return Script
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SwTestaDirittiEsecuzione [bit]," &
            "   @SIDOrganizzazione [uniqueidentifier]," &
            "   @SIDTipoChiamata [uniqueidentifier]," &
            "   @AnnoRiferimento [smallint]," &
            "   @NumeroChiamata [int]," &
            "   @SIDPostazione [uniqueidentifier]," &
            "   @TestoWorkInfo [nvarchar](MAX)," &
            "   @SwPublic [bit]" &
            " WITH EXECUTE AS OWNER" &
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    Public Overrides Function ScriptServicePack_3_5_0() As String
        ' CREATE PROCEDURE must be the first statement in its batch, so this text cannot share a
        ' batch with preceding statements such as the GRANTs.
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class
