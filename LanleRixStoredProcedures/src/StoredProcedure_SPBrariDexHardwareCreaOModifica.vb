''' <summary>
''' Scripts for [dbo].[SPBrariDexHardwareCreaOModifica], present from schema 2.5.0 with no
''' removal version set. The three RALBETO component procedures, by contrast, are removed in 3.5.0.
''' Overrides cover 2.5.9, 3.0.0, 3.0.2 and 3.5.0, with none for 3.0.1.
''' </summary>
Public Class StoredProcedure_SPBrariDexHardwareCreaOModifica
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' No VersioneDiEliminazione_inherited is assigned here, unlike in the two classes for removed
    ''' procedures, so the base class's own value for it stands.
    ''' </summary>
    Public Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        MyBase.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        MyBase.NomeOggetto_inherited = "SPBrariDexHardwareCreaOModifica"
        ' Creation is 2.5.0, while the earliest parameter list this class overrides is for 2.5.9.
        MyBase.VersioneDiCreazione_inherited = New Version(2, 5, 0)

    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim StringaScript As String

            ' View definition goes to the public users role, but execute goes only to the
            ' connectors role.
            StringaScript = "grant view definition on [dbo].[" & MyBase.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
            ' The grants are separated by a carriage return only and are returned as one
            ' string.
            StringaScript = StringaScript & vbCr
            ' For this class the second statement reads "grant execute on
            ' [dbo].[SPBrariDexHardwareCreaOModifica] to [" followed by the
            ' FunzioniComuni35.ConnettoriLanleRix role name and "]".
            StringaScript = StringaScript & "grant execute on [dbo].[" & MyBase.NomeOggetto & "] to [" & FunzioniComuni35.ConnettoriLanleRix & "]"

            Return StringaScript
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        ' The leading spaces keep tokens apart, because the fragments are joined without line
        ' breaks.
        Return "   @Ritorno [int] OUTPUT," &
                "   @StringaErrore [nvarchar](4000) OUTPUT," &
                "   @SIDOrganizzazioneLimite [uniqueidentifier]," &
                "   @SwCreaMacchineNuoveInCarico [bit]," &
                "   @LimiteMacchineNuoveInCarico [smallint]," &
                "   @DominioWorkGroupLimite [nvarchar](4000)," &
                "   @AggiornaPerNomeNetBIOS [bit]," &
                "   @NomeNetBIOS [nvarchar](4000)," &
                "   @DataUltimaLogin [datetime]," &
                "   @LoginUtente [nvarchar](4000)," &
                "   @NomeUtente [nvarchar](4000)," &
                "   @DominioWorkgroup [nvarchar](4000)," &
                "   @NomeSistemaOperativo [nvarchar](4000)," &
                "   @VersioneSistemaOperativo [nvarchar](4000)," &
                "   @ServicePackSistemaOperativo [nvarchar](4000)," &
                "   @LinguaSistemaOperativo [nvarchar](4000)," &
                "   @RAM [bigint]," &
                "   @NumeroCPU [smallint]," &
                "   @TipoCPU [nvarchar](4000)," &
                "   @VelocitàCPU [smallint]," &
                "   @IndirizzoMAC [nvarchar](4000)," &
                "   @IndirizzoIPv4 [nvarchar](4000)," &
                "   @IndirizzoIPv6 [nvarchar](4000)," &
                "   @VersioneBIOS [nvarchar](4000)," &
                "   @DataBios [datetime]," &
                "   @Matricola [nvarchar](4000)," &
                "   @SerialNumber [nvarchar](4000)," &
                "   @UUID [uniqueidentifier]," &
                "   @DescrizioneProduttoreRilevata [nvarchar](4000)," &
                "   @DescrizioneModelloRilevata [nvarchar](4000)" &
                " WITH EXECUTE AS OWNER" &
                " AS" &
                " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' This uses CREATE, not ALTER, so SQL Server rejects it if the procedure already exists.
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String
        ' Example: " CREATE PROCEDURE [dbo].[SPBrariDexHardwareCreaOModifica]   @Ritorno [int]
        ' OUTPUT,   @StringaErrore ..." ending in EXTERNAL NAME
        ' [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[SPBrariDexHardwareCreaOModifica].
        Return " CREATE PROCEDURE [dbo].[" & MyBase.NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
    End Function

    ''' <summary>
    ''' The list is a separate copy and does not call ScriptCreazioneParametri_2_5_9, so a change to
    ''' one list does not reach the other.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        ' This is identical to the 2.5.9 list.
        Return "   @Ritorno [int] OUTPUT," &
                "   @StringaErrore [nvarchar](4000) OUTPUT," &
                "   @SIDOrganizzazioneLimite [uniqueidentifier]," &
                "   @SwCreaMacchineNuoveInCarico [bit]," &
                "   @LimiteMacchineNuoveInCarico [smallint]," &
                "   @DominioWorkGroupLimite [nvarchar](4000)," &
                "   @AggiornaPerNomeNetBIOS [bit]," &
                "   @NomeNetBIOS [nvarchar](4000)," &
                "   @DataUltimaLogin [datetime]," &
                "   @LoginUtente [nvarchar](4000)," &
                "   @NomeUtente [nvarchar](4000)," &
                "   @DominioWorkgroup [nvarchar](4000)," &
                "   @NomeSistemaOperativo [nvarchar](4000)," &
                "   @VersioneSistemaOperativo [nvarchar](4000)," &
                "   @ServicePackSistemaOperativo [nvarchar](4000)," &
                "   @LinguaSistemaOperativo [nvarchar](4000)," &
                "   @RAM [bigint]," &
                "   @NumeroCPU [smallint]," &
                "   @TipoCPU [nvarchar](4000)," &
                "   @VelocitàCPU [smallint]," &
                "   @IndirizzoMAC [nvarchar](4000)," &
                "   @IndirizzoIPv4 [nvarchar](4000)," &
                "   @IndirizzoIPv6 [nvarchar](4000)," &
                "   @VersioneBIOS [nvarchar](4000)," &
                "   @DataBios [datetime]," &
                "   @Matricola [nvarchar](4000)," &
                "   @SerialNumber [nvarchar](4000)," &
                "   @UUID [uniqueidentifier]," &
                "   @DescrizioneProduttoreRilevata [nvarchar](4000)," &
                "   @DescrizioneModelloRilevata [nvarchar](4000)" &
                " WITH EXECUTE AS OWNER" &
                " AS" &
                " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' The 3.0.0 list repeats the 2.5.9 one fragment for fragment, so this text equals
    ''' ScriptServicePack_2_5_9.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE PROCEDURE [dbo].[" & MyBase.NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_2() As String
        Return "   @Ritorno [int] OUTPUT," &
                "   @StringaErrore [nvarchar](4000) OUTPUT," &
                "   @SIDOrganizzazioneLimite [uniqueidentifier]," &
                "   @SwCreaMacchineNuoveInCarico [bit]," &
                "   @LimiteMacchineNuoveInCarico [smallint]," &
                "   @DominioWorkGroupLimite [nvarchar](4000)," &
                "   @AggiornaPerNomeNetBIOS [bit]," &
                "   @NomeNetBIOS [nvarchar](4000)," &
                "   @DataUltimaLogin [datetime]," &
                "   @LoginUtente [nvarchar](4000)," &
                "   @NomeUtente [nvarchar](4000)," &
                "   @DominioWorkgroup [nvarchar](4000)," &
                "   @NomeSistemaOperativo [nvarchar](4000)," &
                "   @VersioneSistemaOperativo [nvarchar](4000)," &
                "   @ServicePackSistemaOperativo [nvarchar](4000)," &
                "   @LinguaSistemaOperativo [nvarchar](4000)," &
                "   @RAM [bigint]," &
                "   @NumeroCPU [smallint]," &
                "   @NumeroCore [smallint]," &
                "   @NumeroVCPU [smallint]," &
                "   @TipoCPU [nvarchar](4000)," &
                "   @VelocitàCPU [smallint]," &
                "   @IndirizzoMAC [nvarchar](4000)," &
                "   @IndirizzoIPv4 [nvarchar](4000)," &
                "   @IndirizzoIPv6 [nvarchar](4000)," &
                "   @VersioneBIOS [nvarchar](4000)," &
                "   @DataBios [datetime]," &
                "   @Matricola [nvarchar](4000)," &
                "   @SerialNumber [nvarchar](4000)," &
                "   @UUID [uniqueidentifier]," &
                "   @DescrizioneProduttoreRilevata [nvarchar](4000)," &
                "   @DescrizioneModelloRilevata [nvarchar](4000)" &
                " WITH EXECUTE AS OWNER" &
                " AS" &
                " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' The prefix is unchanged, so only the parameter list separates this script from the 3.0.0
    ''' one.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_2() As String
        Return " CREATE PROCEDURE [dbo].[" & MyBase.NomeOggetto & "]" & ScriptCreazioneParametri_3_0_2()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "   @Ritorno [int] OUTPUT," &
                "   @StringaErrore [nvarchar](4000) OUTPUT," &
                "   @SwTestaDirittiEsecuzione [bit]," &
                "   @GUIDConnettore [uniqueidentifier]," &
                "   @NomeServerConnettore [nvarchar](4000)," &
                "   @SIDOrganizzazioneLimite [uniqueidentifier]," &
                "   @SwCreaMacchineNuoveInCarico [bit]," &
                "   @LimiteMacchineNuoveInCarico [smallint]," &
                "   @DominioWorkGroupLimite [nvarchar](4000)," &
                "   @UniquenessType [smallint]," &
                "   @MainXMLObject [xml]" &
                " WITH EXECUTE AS OWNER" &
                " AS" &
                " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' This is the only CREATE script in the class whose procedure takes its data as a single xml
    ''' value instead of one parameter per field.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & MyBase.NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

End Class
