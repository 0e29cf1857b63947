Public Class StoredProcedure_SPChiamataSospendi
    Inherits ElementoDatabaseGenerico

    Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPChiamataSospendi"

        ' The creation version is 2.5.0, yet the earliest script here is for 2.5.9. No elimination
        ' version is set.
        Me.VersioneDiCreazione_inherited = New System.Version("2.5.0")
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim SQL As String

            SQL = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' Execute goes to the operators, supervisors and call center principals. These are the
            ' same three as in SPChiamataCreaSuHardwareMio, listed in a different order, which has
            ' no effect on the grant.
            SQL += "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "]"

            ScriptGrant = SQL
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Dim SQL As String

        ' Seven parameters. @NoteSospensione comes last and has no trailing comma, so WITH follows
        ' it directly.
        SQL = "   @Ritorno [int] OUTPUT,"
        SQL += "   @StringaErrore [nvarchar](4000) OUTPUT,"
        SQL += "   @SIDOrganizzazione [uniqueidentifier],"
        SQL += "   @AnnoRiferimento [smallint],"
        SQL += "   @NumeroChiamata [int],"
        SQL += "   @SIDSospensione [uniqueidentifier],"
        SQL += "   @NoteSospensione [nvarchar](MAX)"
        SQL += " WITH EXECUTE AS OWNER"
        SQL += " AS"
        SQL += " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

        ScriptCreazioneParametri_2_5_9 = SQL
    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String
        Dim SQL As String

        SQL = " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()

        ScriptServicePack_2_5_9 = SQL
    End Function

    ''' <summary>
    ''' The text is identical to the 2.5.9 list, so the 3.0.0 CREATE statement comes out the same as
    ''' the 2.5.9 one.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Dim SQL As String

        SQL = "   @Ritorno [int] OUTPUT,"
        SQL += "   @StringaErrore [nvarchar](4000) OUTPUT,"
        SQL += "   @SIDOrganizzazione [uniqueidentifier],"
        SQL += "   @AnnoRiferimento [smallint],"
        SQL += "   @NumeroChiamata [int],"
        SQL += "   @SIDSospensione [uniqueidentifier],"
        SQL += "   @NoteSospensione [nvarchar](MAX)"
        SQL += " WITH EXECUTE AS OWNER"
        SQL += " AS"
        SQL += " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

        ScriptCreazioneParametri_3_0_0 = SQL
    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String
        Dim SQL As String

        SQL = " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()

        ScriptServicePack_3_0_0 = SQL
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim SQL As String

        ' Ten parameters, bound by position to the CLR method. Compared with 3.0.0,
        ' @NoteSospensione is removed and four are added (7 - 1 + 4 = 10), so the 3.5.0 script
        ' needs a CLR method with this new argument order.
        SQL = "   @Ritorno [int] OUTPUT,"
        SQL += "   @StringaErrore [nvarchar](4000) OUTPUT,"
        SQL += "   @SwTestaDirittiEsecuzione [bit],"
        SQL += "   @SIDOrganizzazione [uniqueidentifier],"
        SQL += "   @SIDTipoChiamata [uniqueidentifier],"
        SQL += "   @AnnoRiferimento [smallint],"
        SQL += "   @NumeroChiamata [int],"
        SQL += "   @SIDSospensione [uniqueidentifier],"
        SQL += "   @TestoWorkinfo [nvarchar](MAX),"
        SQL += "   @SwPublic [bit]"
        SQL += " WITH EXECUTE AS OWNER"
        SQL += " AS"
        SQL += " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

        ScriptCreazioneParametri_3_5_0 = SQL
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim SQL As String

        SQL = " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

        ScriptServicePack_3_5_0 = SQL
    End Function

End Class
