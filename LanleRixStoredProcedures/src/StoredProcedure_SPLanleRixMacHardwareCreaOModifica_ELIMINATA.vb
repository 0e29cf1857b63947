''' <summary>
''' Describes a CLR stored procedure that creates or updates a machine record from a large set of
''' hardware, operating-system and login details, created at 2.5.0 and eliminated at 3.0.0.
''' ScriptServicePack_2_5_9 and ScriptServicePack_3_0_0 each put a CREATE PROCEDURE [dbo] header
''' before the same-suffix ScriptCreazioneParametri list. The two lists are identical, with 23
''' parameters. ScriptGrant allows view definition to UtentiPublic and execute to
''' ConnettoriLanleRix.
''' </summary>
Public Class StoredProcedure_SPLanleRixMacHardwareCreaOModifica_ELIMINATA
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPLanleRixMacHardwareCreaOModifica"

        Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)
        Me.VersioneDiEliminazione_inherited = New Version(3, 0, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim s As String = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            s &= "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.ConnettoriLanleRix & "]"
            Return s
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Dim s As String

        ' @Ritorno is the only OUTPUT parameter. The datetime values @DataUltimaLogin and
        ' @DataBios accept dates from the year 1753 onward. @RAM is bigint, while @NumeroCPU,
        ' @VelocitàCPU and @LimiteMacchineNuoveInCarico are smallint and top out at 32767.
        ' @DominioWorkGroupLimite and @DominioWorkgroup are separate parameters.
        s = "   @Ritorno [int] OUTPUT," _
          & "   @SIDOrganizzazioneLimite [uniqueidentifier]," _
          & "   @SwCreaMacchineNuoveInCarico [bit]," _
          & "   @LimiteMacchineNuoveInCarico [smallint]," _
          & "   @DominioWorkGroupLimite [nvarchar](4000)," _
          & "   @AggiornaPerNomeNetBIOS [bit]," _
          & "   @NomeNetBIOS [nvarchar](4000)," _
          & "   @DataUltimaLogin [datetime]," _
          & "   @LoginUtente [nvarchar](4000)," _
          & "   @NomeUtente [nvarchar](4000)," _
          & "   @DominioWorkgroup [nvarchar](4000)," _
          & "   @NomeSistemaOperativo [nvarchar](4000)," _
          & "   @VersioneSistemaOperativo [nvarchar](4000)," _
          & "   @ServicePackSistemaOperativo [nvarchar](4000)," _
          & "   @LinguaSistemaOperativo [nvarchar](4000)," _
          & "   @RAM [bigint]," _
          & "   @NumeroCPU [smallint]," _
          & "   @TipoCPU [nvarchar](4000)," _
          & "   @VelocitàCPU [smallint]," _
          & "   @IndirizzoMAC [nvarchar](4000)," _
          & "   @IndirizzoIP [nvarchar](4000)," _
          & "   @VersioneBIOS [nvarchar](4000)," _
          & "   @DataBios [datetime]" _
          & " WITH EXECUTE AS OWNER" _
          & " AS" _
          & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
        Return s
    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Dim s As String

        ' The 3_0_0 list copies the 2_5_9 one in every field, so a change to either list must be
        ' repeated in the other if the two create scripts are to stay equal.
        s = "   @Ritorno [int] OUTPUT," _
          & "   @SIDOrganizzazioneLimite [uniqueidentifier]," _
          & "   @SwCreaMacchineNuoveInCarico [bit]," _
          & "   @LimiteMacchineNuoveInCarico [smallint]," _
          & "   @DominioWorkGroupLimite [nvarchar](4000)," _
          & "   @AggiornaPerNomeNetBIOS [bit]," _
          & "   @NomeNetBIOS [nvarchar](4000)," _
          & "   @DataUltimaLogin [datetime]," _
          & "   @LoginUtente [nvarchar](4000)," _
          & "   @NomeUtente [nvarchar](4000)," _
          & "   @DominioWorkgroup [nvarchar](4000)," _
          & "   @NomeSistemaOperativo [nvarchar](4000)," _
          & "   @VersioneSistemaOperativo [nvarchar](4000)," _
          & "   @ServicePackSistemaOperativo [nvarchar](4000)," _
          & "   @LinguaSistemaOperativo [nvarchar](4000)," _
          & "   @RAM [bigint]," _
          & "   @NumeroCPU [smallint]," _
          & "   @TipoCPU [nvarchar](4000)," _
          & "   @VelocitàCPU [smallint]," _
          & "   @IndirizzoMAC [nvarchar](4000)," _
          & "   @IndirizzoIP [nvarchar](4000)," _
          & "   @VersioneBIOS [nvarchar](4000)," _
          & "   @DataBios [datetime]" _
          & " WITH EXECUTE AS OWNER" _
          & " AS" _
          & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
        Return s
    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String
        ' EXTERNAL NAME ends with Me.NomeOggetto, so the bound CLR method shares the procedure's
        ' name.
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
    End Function
End Class
