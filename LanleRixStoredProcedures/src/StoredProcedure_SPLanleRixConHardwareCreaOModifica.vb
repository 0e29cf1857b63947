''' <summary>
''' Describes the CLR-backed procedure SPLanleRixConHardwareCreaOModifica, created at 2.5.0. Unlike the
''' other classes here, it sets no retirement version and overrides scripts up to 3.5.0.
''' </summary>
Public Class StoredProcedure_SPLanleRixConHardwareCreaOModifica
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' VersioneSchema is passed to the base before the assignments below run. During the base
    ''' constructor, the type, name and creation version do not yet hold this class's values.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        MyBase.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        MyBase.NomeOggetto_inherited = "SPLanleRixConHardwareCreaOModifica"
        MyBase.VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim ComandoGrant As String
            ComandoGrant = "grant view definition on [dbo].[" & MyBase.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' Execute goes only to ConnettoriLanleRix, while UtentiPublic may only view the
            ' definition. Both statements are separated by a bare vbCr.
            ComandoGrant &= "grant execute on [dbo].[" & MyBase.NomeOggetto & "] to [" & FunzioniComuni35.ConnettoriLanleRix & "]"

            Return ComandoGrant
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Return "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SIDOrganizzazioneLimite [uniqueidentifier]," & _
            "   @SwCreaMacchineNuoveInCarico [bit]," & _
            "   @LimiteMacchineNuoveInCarico [smallint]," & _
            "   @DominioWorkGroupLimite [nvarchar](4000)," & _
            "   @AggiornaPerNomeNetBIOS [bit]," & _
            "   @NomeNetBIOS [nvarchar](4000)," & _
            "   @DataUltimaLogin [datetime]," & _
            "   @LoginUtente [nvarchar](4000)," & _
            "   @NomeUtente [nvarchar](4000)," & _
            "   @DominioWorkgroup [nvarchar](4000)," & _
            "   @NomeSistemaOperativo [nvarchar](4000)," & _
            "   @VersioneSistemaOperativo [nvarchar](4000)," & _
            "   @ServicePackSistemaOperativo [nvarchar](4000)," & _
            "   @LinguaSistemaOperativo [nvarchar](4000)," & _
            "   @RAM [bigint]," & _
            "   @NumeroCPU [smallint]," & _
            "   @TipoCPU [nvarchar](4000)," & _
            "   @VelocitàCPU [smallint]," & _
            "   @IndirizzoMAC [nvarchar](4000)," & _
            "   @IndirizzoIPv4 [nvarchar](4000)," & _
            "   @IndirizzoIPv6 [nvarchar](4000)," & _
            "   @VersioneBIOS [nvarchar](4000)," & _
            "   @DataBios [datetime]," & _
            "   @Matricola [nvarchar](4000)," & _
            "   @SerialNumber [nvarchar](4000)," & _
            "   @UUID [uniqueidentifier]," & _
            "   @DescrizioneProduttoreRilevata [nvarchar](4000)," & _
            "   @DescrizioneModelloRilevata [nvarchar](4000)" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & MyBase.NomeOggetto & "]"

    End Function
    ''' <summary>
    ''' Builds the complete 2.5.9 CREATE PROCEDURE text by putting the [dbo]-qualified header in
    ''' front of the thirty-parameter list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Return " CREATE PROCEDURE [dbo].[" & MyBase.NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
    End Function
    ''' <summary>
    ''' Matches the 2.5.9 list parameter for parameter, so the 3.0.0 script creates the same
    ''' signature.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Return "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SIDOrganizzazioneLimite [uniqueidentifier]," & _
            "   @SwCreaMacchineNuoveInCarico [bit]," & _
            "   @LimiteMacchineNuoveInCarico [smallint]," & _
            "   @DominioWorkGroupLimite [nvarchar](4000)," & _
            "   @AggiornaPerNomeNetBIOS [bit]," & _
            "   @NomeNetBIOS [nvarchar](4000)," & _
            "   @DataUltimaLogin [datetime]," & _
            "   @LoginUtente [nvarchar](4000)," & _
            "   @NomeUtente [nvarchar](4000)," & _
            "   @DominioWorkgroup [nvarchar](4000)," & _
            "   @NomeSistemaOperativo [nvarchar](4000)," & _
            "   @VersioneSistemaOperativo [nvarchar](4000)," & _
            "   @ServicePackSistemaOperativo [nvarchar](4000)," & _
            "   @LinguaSistemaOperativo [nvarchar](4000)," & _
            "   @RAM [bigint]," & _
            "   @NumeroCPU [smallint]," & _
            "   @TipoCPU [nvarchar](4000)," & _
            "   @VelocitàCPU [smallint]," & _
            "   @IndirizzoMAC [nvarchar](4000)," & _
            "   @IndirizzoIPv4 [nvarchar](4000)," & _
            "   @IndirizzoIPv6 [nvarchar](4000)," & _
            "   @VersioneBIOS [nvarchar](4000)," & _
            "   @DataBios [datetime]," & _
            "   @Matricola [nvarchar](4000)," & _
            "   @SerialNumber [nvarchar](4000)," & _
            "   @UUID [uniqueidentifier]," & _
            "   @DescrizioneProduttoreRilevata [nvarchar](4000)," & _
            "   @DescrizioneModelloRilevata [nvarchar](4000)" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & MyBase.NomeOggetto & "]"

    End Function
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE PROCEDURE [dbo].[" & MyBase.NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
    End Function
    Public Overrides Function ScriptCreazioneParametri_3_0_2() As String
        Return "   @Ritorno [int] OUTPUT," & _
           "   @StringaErrore [nvarchar](4000) OUTPUT," & _
           "   @SIDOrganizzazioneLimite [uniqueidentifier]," & _
           "   @SwCreaMacchineNuoveInCarico [bit]," & _
           "   @LimiteMacchineNuoveInCarico [smallint]," & _
           "   @DominioWorkGroupLimite [nvarchar](4000)," & _
           "   @AggiornaPerNomeNetBIOS [bit]," & _
           "   @NomeNetBIOS [nvarchar](4000)," & _
           "   @DataUltimaLogin [datetime]," & _
           "   @LoginUtente [nvarchar](4000)," & _
           "   @NomeUtente [nvarchar](4000)," & _
           "   @DominioWorkgroup [nvarchar](4000)," & _
           "   @NomeSistemaOperativo [nvarchar](4000)," & _
           "   @VersioneSistemaOperativo [nvarchar](4000)," & _
           "   @ServicePackSistemaOperativo [nvarchar](4000)," & _
           "   @LinguaSistemaOperativo [nvarchar](4000)," & _
           "   @RAM [bigint]," & _
           "   @NumeroCPU [smallint]," & _
           "   @NumeroCore [smallint]," & _
           "   @NumeroVCPU [smallint]," & _
           "   @TipoCPU [nvarchar](4000)," & _
           "   @VelocitàCPU [smallint]," & _
           "   @IndirizzoMAC [nvarchar](4000)," & _
           "   @IndirizzoIPv4 [nvarchar](4000)," & _
           "   @IndirizzoIPv6 [nvarchar](4000)," & _
           "   @VersioneBIOS [nvarchar](4000)," & _
           "   @DataBios [datetime]," & _
           "   @Matricola [nvarchar](4000)," & _
           "   @SerialNumber [nvarchar](4000)," & _
           "   @UUID [uniqueidentifier]," & _
           "   @DescrizioneProduttoreRilevata [nvarchar](4000)," & _
           "   @DescrizioneModelloRilevata [nvarchar](4000)" & _
           " WITH EXECUTE AS OWNER" & _
           " AS" & _
           " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & MyBase.NomeOggetto & "]"

    End Function
    ''' <summary>
    ''' Uses the same header as the earlier versions, so the only difference between the 3.0.0 and
    ''' 3.0.2 scripts is the two added CPU parameters.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_2() As String
        Return " CREATE PROCEDURE [dbo].[" & MyBase.NomeOggetto & "]" & ScriptCreazioneParametri_3_0_2()
    End Function
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        Return "   @Ritorno [int] OUTPUT," & _
        "   @StringaErrore [nvarchar](4000) OUTPUT," & _
        "   @SwTestaDirittiEsecuzione [bit]," & _
        "   @GUIDConnettore [uniqueidentifier]," & _
        "   @NomeServerConnettore [nvarchar](4000)," & _
        "   @SIDOrganizzazioneLimite [uniqueidentifier]," & _
        "   @SwCreaMacchineNuoveInCarico [bit]," & _
        "   @LimiteMacchineNuoveInCarico [smallint]," & _
        "   @DominioWorkGroupLimite [nvarchar](4000)," & _
        "   @UniquenessType [smallint]," & _
        "   @MainXMLObject [xml]" & _
        " WITH EXECUTE AS OWNER" & _
        " AS" & _
        " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & MyBase.NomeOggetto & "]"

    End Function
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & MyBase.NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class
