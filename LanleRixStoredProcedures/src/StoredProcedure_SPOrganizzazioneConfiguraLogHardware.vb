Public Class StoredProcedure_SPOrganizzazioneConfiguraLogHardware
    Inherits ElementoDatabaseGenerico
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        MyBase.TipoOggetto_inherited = Global.LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
        MyBase.NomeOggetto_inherited = "SPOrganizzazioneConfiguraLogHardware"
        MyBase.VersioneDiCreazione_inherited = New System.Version(3, 0, 0)
    End Sub
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim sContenitore As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' Only supervisors receive execute, and the preceding view-definition grant ends with
            ' vbCr.
            sContenitore = sContenitore & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"
            Return sContenitore
        End Get
    End Property
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        ' Ends at @StatoLogHardware with no trailing comma.
        Return "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SIDOrganizzazione [uniqueidentifier]," &
            "   @StatoLogHardware [bit]" &
            " WITH EXECUTE AS OWNER" &
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_0
    End Function
    Public Overrides Function ScriptCreazioneParametri_3_0_1() As String
        ' Six parameters; the two added bit flags follow @StatoLogHardware, so the CLR method must
        ' list them in that order after it.
        Return "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SIDOrganizzazione [uniqueidentifier]," &
            "   @StatoLogHardware [bit]," &
            "   @AttivaLogIPv4 [bit]," &
            "   @AttivaLogIPv6 [bit]" &
            " WITH EXECUTE AS OWNER" &
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    Public Overrides Function ScriptServicePack_3_0_1() As String
        ' Wraps the six-parameter block; the 3.0.1 script is the only one here that includes
        ' @AttivaLogIPv4 and @AttivaLogIPv6.
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_1
    End Function
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' Five parameters: the two OUTPUT ones, the bit flag, @SIDOrganizzazione and
        ' @StatoLogHardware. A call passing IPv4 or IPv6 arguments would fail against a procedure
        ' created from this text, because it would have too many arguments.
        Return "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SwTestaDirittiEsecuzione [bit]," &
            "   @SIDOrganizzazione [uniqueidentifier]," &
            "   @StatoLogHardware [bit]" &
            " WITH EXECUTE AS OWNER" &
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
    End Function
End Class
