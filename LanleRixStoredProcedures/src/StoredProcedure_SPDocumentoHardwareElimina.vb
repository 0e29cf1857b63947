Public Class StoredProcedure_SPDocumentoHardwareElimina
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' VersioneSchema goes to the base constructor first; the three inherited fields are set after
    ''' it returns.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.new(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPDocumentoHardwareElimina"
        VersioneDiCreazione_inherited = New System.Version(2, 5, 0)
    End Sub

    ''' <summary>
    ''' Same shape as the other grants, with the connector role added to the execute list. Each
    ''' role name is bracket-quoted, so names with spaces stay valid.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            ' Produces, for example, a view definition grant on [dbo].[SPDocumentoHardwareElimina]
            ' to the public role, then a vbCr, then one execute grant listing four bracketed role
            ' names joined by ", ".
            Dim StringaOut As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            StringaOut &= "grant execute on [dbo].[" & NomeOggetto & "] to ["
            StringaOut &= FunzioniComuni35.SupervisoriLanleRix & "], ["
            StringaOut &= FunzioniComuni35.OperatoriLanleRix & "], ["
            StringaOut &= FunzioniComuni35.CallCenterLanleRix & "], ["
            StringaOut &= FunzioniComuni35.ConnettoriLanleRix & "]"
            Return StringaOut
        End Get
    End Property

#Region "Versione 2.5.9"

    ''' <summary>
    ''' The last parameter has no trailing comma. The leading space before WITH keeps it from
    ''' merging with the type.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        ' Four parameters, with @Ritorno the only output. EXTERNAL NAME points to a CLR method of
        ' the same name, whose parameters must match these in order and type.
        Return "   @Ritorno [int] OUTPUT," _
            & "   @SIDOrganizzazione [uniqueidentifier]," _
            & "   @SIDHardware [uniqueidentifier]," _
            & "   @SIDDocumento [uniqueidentifier]" _
            & " WITH EXECUTE AS OWNER" _
            & " AS" _
            & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    ''' <summary>
    ''' Uses the 2.5.9 parameter text, so the generated procedure has exactly these four parameters.
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" _
            & ScriptCreazioneParametri_2_5_9()
    End Function
#End Region
#Region "Versione 3.0.0"

    ''' <summary>
    ''' Identical to 2.5.9; this procedure's signature first changes in 3.0.2.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Return "   @Ritorno [int] OUTPUT," _
            & "   @SIDOrganizzazione [uniqueidentifier]," _
            & "   @SIDHardware [uniqueidentifier]," _
            & "   @SIDDocumento [uniqueidentifier]" _
            & " WITH EXECUTE AS OWNER" _
            & " AS" _
            & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" _
            & ScriptCreazioneParametri_3_0_0()
    End Function
#End Region
#Region "Versione 3.0.2"

    Public Overrides Function ScriptCreazioneParametri_3_0_2() As String
        Return "   @Ritorno [int] OUTPUT," _
            & "   @StringaErrore [nvarchar](4000) OUTPUT," _
            & "   @SIDOrganizzazione [uniqueidentifier]," _
            & "   @SIDHardware [uniqueidentifier]," _
            & "   @SIDDocumento [uniqueidentifier]" _
            & " WITH EXECUTE AS OWNER" _
            & " AS" _
            & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    Public Overrides Function ScriptServicePack_3_0_2() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" _
            & ScriptCreazioneParametri_3_0_2()
    End Function
#End Region
#Region "Versione 3.5.0"

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "   @Ritorno [int] OUTPUT," _
            & "   @StringaErrore [nvarchar](4000) OUTPUT," _
            & "   @SwTestaDirittiEsecuzione [bit]," _
            & "   @SIDOrganizzazione [uniqueidentifier]," _
            & "   @SIDHardware [uniqueidentifier]," _
            & "   @SIDDocumento [uniqueidentifier]" _
            & " WITH EXECUTE AS OWNER" _
            & " AS" _
            & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    ''' <summary>
    ''' CREATE fails if a procedure with this name already exists in dbo.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" _
            & ScriptCreazioneParametri_3_5_0()
    End Function
#End Region

End Class
