Public Class StoredProcedure_SPOrganizzazioneEliminaBlocco
    Inherits ElementoDatabaseGenerico
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        MyBase.TipoOggetto_inherited = Global.LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
        MyBase.NomeOggetto_inherited = "SPOrganizzazioneEliminaBlocco"
        MyBase.VersioneDiCreazione_inherited = New System.Version(2, 5, 0)
    End Sub
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ' The two grant statements are separated only by vbCr, a lone carriage return with no
            ' line feed. The object name is wrapped in square brackets.
            Dim sContenitore As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' Execute is granted to supervisors only. Public users get view definition.
            sContenitore = sContenitore & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"
            Return sContenitore
        End Get
    End Property
    ''' <summary>
    ''' The fragments are joined with no separator, so each one must start with spaces. WITH EXECUTE
    ''' AS OWNER runs the CLR method under the procedure owner's context.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        ' The 2.5.9 signature has no @StringaErrore output, so callers of this release receive
        ' only @Ritorno.
        Return "   @Ritorno [int] OUTPUT," &
            "   @SIDOrganizzazione [uniqueidentifier]" &
            " WITH EXECUTE AS OWNER" &
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    Public Overrides Function ScriptServicePack_2_5_9() As String
        ' The parameters follow the bare name with no parentheses, which T-SQL accepts. The result
        ' reads " CREATE PROCEDURE [dbo].[SPOrganizzazioneEliminaBlocco]   @Ritorno [int]
        ' OUTPUT,...".
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & Me.ScriptCreazioneParametri_2_5_9
    End Function
    Public Overrides Function ScriptCreazioneParametri_3_0_3() As String
        ' At 3.0.3, @StringaErrore becomes the second parameter, pushing @SIDOrganizzazione from
        ' second to third.
        Return "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SIDOrganizzazione [uniqueidentifier]" &
            " WITH EXECUTE AS OWNER" &
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    Public Overrides Function ScriptServicePack_3_0_3() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_3
    End Function
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' At 3.5.0, @SwTestaDirittiEsecuzione takes third place, and @SIDOrganizzazione moves to
        ' fourth.
        Return "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SwTestaDirittiEsecuzione [bit]," &
            "   @SIDOrganizzazione [uniqueidentifier]" &
            " WITH EXECUTE AS OWNER" &
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    ''' <summary>
    ''' This has the same shape as the earlier releases, and only the parameter list that is
    ''' appended changes.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
    End Function
End Class
