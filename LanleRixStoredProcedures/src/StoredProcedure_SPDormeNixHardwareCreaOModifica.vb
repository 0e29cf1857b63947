''' <summary>
''' Scripts for [dbo].[SPDormeNixHardwareCreaOModifica], a CLR procedure in the LanleRixDatabase
''' assembly. Each ScriptCreazioneParametri_x_y_z holds the parameter list for one schema
''' version. The matching ScriptServicePack_x_y_z puts CREATE PROCEDURE in front of that list.
''' </summary>
Public Class StoredProcedure_SPDormeNixHardwareCreaOModifica
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' No VersioneDiEliminazione_inherited is set, so this class gives only the lower bound of its
    ''' schema range.
    ''' </summary>
    Public Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        MyBase.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        MyBase.NomeOggetto_inherited = "SPDormeNixHardwareCreaOModifica"
        ' Creation is 2.5.9, and 2.5.9 is also the earliest script this class supplies.
        MyBase.VersioneDiCreazione_inherited = New Version(2, 5, 9)

    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim StringaScript As String

            ' View definition goes to the public users role, but execute goes only to the
            ' connectors role. Other users can read the signature but cannot run the
            ' procedure.
            StringaScript = "grant view definition on [dbo].[" & MyBase.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
            ' The two grants are separated by a carriage return only, so whatever runs this
            ' string receives both statements together.
            StringaScript = StringaScript & vbCr
            ' For this class the second statement reads "grant execute on
            ' [dbo].[SPDormeNixHardwareCreaOModifica] to [" followed by the role name held in
            ' FunzioniComuni35.ConnettoriLanleRix and "]".
            StringaScript = StringaScript & "grant execute on [dbo].[" & MyBase.NomeOggetto & "] to [" & FunzioniComuni35.ConnettoriLanleRix & "]"

            Return StringaScript
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        ' Every fragment starts with spaces because the pieces are joined without line breaks.
        ' The spaces keep each token apart from the end of the one before.
        Return "   @Ritorno [int] OUTPUT," &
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
                "   @DataBios [datetime]" &
                " WITH EXECUTE AS OWNER" &
                " AS" &
                " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' This uses CREATE, not ALTER, so SQL Server rejects it if a procedure with this name
    ''' already exists. Any earlier one has to be gone before this script runs.
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String
        ' Example: " CREATE PROCEDURE [dbo].[SPDormeNixHardwareCreaOModifica]   @Ritorno [int]
        ' OUTPUT,   @SIDOrganizzazioneLimite [uniqueidentifier], ..." with no parentheses around
        ' the parameters.
        Return " CREATE PROCEDURE [dbo].[" & MyBase.NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
    End Function

    ''' <summary>
    ''' This is identical to the 2.5.9 list, so the CLR method signature does not change for
    ''' 3.0.0.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        ' The list is kept as its own copy rather than calling ScriptCreazioneParametri_2_5_9, so
        ' editing either one leaves the other unchanged.
        Return "   @Ritorno [int] OUTPUT," &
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
                "   @DataBios [datetime]" &
                " WITH EXECUTE AS OWNER" &
                " AS" &
                " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' Both the prefix and the list equal the 2.5.9 ones, so this returns the same statement as
    ''' ScriptServicePack_2_5_9.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE PROCEDURE [dbo].[" & MyBase.NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_1() As String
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
    ''' SPBrariDexHardwareCreaOModifica has no 3.0.1 script, but this procedure gets a CREATE script
    ''' at 3.0.1.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_1() As String
        Return " CREATE PROCEDURE [dbo].[" & MyBase.NomeOggetto & "]" & ScriptCreazioneParametri_3_0_1()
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
    ''' Only the parameter list distinguishes this from the 3.0.1 CREATE statement, since the prefix
    ''' is the same.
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
                "   @GUIDSoftwareClient [uniqueidentifier]," &
                "   @VersioneSoftwareClient [nvarchar](4000)," &
                "   @GUIDOggetto [uniqueidentifier]," &
                "   @NoteApprovazione [nvarchar](max)," &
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
    ''' Both the procedure name here and the method name in EXTERNAL NAME come from NomeOggetto, so
    ''' this script depends on the constructor having set it.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & MyBase.NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

End Class
