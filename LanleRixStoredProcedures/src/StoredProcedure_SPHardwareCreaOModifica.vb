''' <summary>
''' Produces the T-SQL that creates a database stored procedure whose body is a CLR method, plus the
''' permission grants for it, for several schema versions. The constructor fixes the object's kind,
''' name and creation version in inherited fields, and every script names the procedure through
''' NomeOggetto. Each ScriptCreazioneParametri_x_y_z returns the parameter list and EXTERNAL NAME
''' binding for one version. The matching ScriptServicePack_x_y_z only prefixes the CREATE PROCEDURE
''' header to it, so editing a parameter list also changes that version's creation script. No method
''' keeps state of its own, and all text is rebuilt on each call.
''' </summary>
Public Class StoredProcedure_SPHardwareCreaOModifica
    Inherits ElementoDatabaseGenerico

#Region "StoredProcedure_SPHardwareCreaOModifica - New - Init - Dispose"

    ''' <summary>
    ''' The schema version goes straight to the base constructor. The three inherited fields are
    ''' assigned only after MyBase.New returns, so they replace whatever the base constructor may
    ''' have left in them.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        ' Marks this element as a stored procedure within the TipoOggetto enumeration, as opposed
        ' to any other kind of database object.
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        ' The scripts below put NomeOggetto both in the [dbo] procedure name and as the method
        ' part of EXTERNAL NAME. A method with that exact name therefore has to exist in the
        ' LanleRix.Database.StoredProcedures class of the assembly, or CREATE PROCEDURE fails.
        NomeOggetto_inherited = "SPHardwareCreaOModifica"

        ' A constant that is not derived from the VersioneSchema argument: whatever schema version
        ' the instance is built for, this creation version stays 2.5.0.
        VersioneDiCreazione_inherited = New System.Version(2, 5, 0)
    End Sub

#End Region


#Region "StoredProcedure_SPHardwareCreaOModifica - Funzioni Private Interne alla classe - ElementoDatabaseGenerico Overrides - Funzioni (Pubbliche e Private) della classe"


    ''' <summary>
    ''' Builds two GRANT statements joined by a single vbCr, which is a carriage return with no line
    ''' feed. If NomeOggetto yields SPHardwareCreaOModifica, the first reads "grant view definition
    ''' on [dbo].[SPHardwareCreaOModifica] to [" followed by the UtentiPublic value and "]". Every
    ''' principal is wrapped in square brackets, so each role value is used as one identifier even
    ''' when it contains spaces.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim TestoGrant As String

            ' Only the UtentiPublic principal receives VIEW DEFINITION, which exposes the
            ' procedure's metadata but does not allow running it.
            TestoGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr

            ' EXECUTE goes to three principals in one statement through a comma-separated list.
            ' The UtentiPublic principal is not in that list, so this script gives it no EXECUTE
            ' right.
            TestoGrant = TestoGrant & _
                         "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & CallCenterLanleRix & "]"

            ' The text ends right after the last closing bracket with no separator, so a caller
            ' appending further statements must add its own.
            Return TestoGrant
        End Get
    End Property

#Region "ScriptCreazioneParametri_3_0_0"

    ''' <summary>
    ''' Returns the tail of the CREATE PROCEDURE statement for schema 3.0.0: the parameter list
    ''' without surrounding parentheses, then WITH EXECUTE AS OWNER, AS, and the EXTERNAL NAME
    ''' binding. The CREATE header is not included; ScriptServicePack_3_0_0 adds it. A CLR
    ''' procedure's parameters are bound to the .NET method's signature, so the order, count and
    ''' types here have to match the method in the LanleRixDatabase assembly.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String

        Dim TestoNuovaSP As String

        ' The fragments are joined with no line breaks, so each one starts with spaces to keep
        ' tokens apart. For example, "OUTPUT," & "   @StringaErrore" gives "OUTPUT,
        ' @StringaErrore", whereas a fragment without leading whitespace would fuse with the token
        ' before it. Only the last parameter, @UUID, lacks a trailing comma, because WITH follows
        ' it, so adding a parameter after it means moving that comma. The two OUTPUT parameters
        ' come ahead of all inputs. EXECUTE AS OWNER runs the body in the owner's security context
        ' rather than the caller's.
        TestoNuovaSP = "    @Ritorno [int] OUTPUT," & _
                       "   @StringaErrore [nvarchar](4000) OUTPUT," & _
                       "   @SIDOrganizzazione [uniqueidentifier]," & _
                       "   @SIDArea [uniqueidentifier]," & _
                       "   @SIDSito [uniqueidentifier]," & _
                       "   @SIDBuilding [uniqueidentifier]," & _
                       "   @SIDPiano [uniqueidentifier]," & _
                       "   @SIDRoom [uniqueidentifier]," & _
                       "   @SIDPostazione [uniqueidentifier]," & _
                       "   @SIDHardware [uniqueidentifier]," & _
                       "   @SIDTipoHardware [uniqueidentifier]," & _
                       "   @SIDProduttoreHardware [uniqueidentifier]," & _
                       "   @SIDModelloHardware [uniqueidentifier]," & _
                       "   @SIDCentroCosto [uniqueidentifier]," & _
                       "   @SIDCentroSubCosto [uniqueidentifier]," & _
                       "   @SIDCentroSubSubCosto [uniqueidentifier]," & _
                       "   @SIDContratto [uniqueidentifier]," & _
                       "   @SIDPriorità [uniqueidentifier]," & _
                       "   @SIDCopertura [uniqueidentifier]," & _
                       "   @SIDGruppoSupporto [uniqueidentifier]," & _
                       "   @SIDFornitore [uniqueidentifier]," & _
                       "   @NumeroBolla [nvarchar](4000)," & _
                       "   @DataBolla [datetime]," & _
                       "   @DataDecorrenzaGaranzia [datetime]," & _
                       "   @DurataGaranziaMesi [tinyint]," & _
                       "   @DescrizioneHardware [nvarchar](4000)," & _
                       "   @AttivaAssistenzaHardware [bit]," & _
                       "   @AttivaAggiornamentoAutomatico [bit]," & _
                       "   @NomeNetBIOS [nvarchar](4000)," & _
                       "   @DominioWorkgroup [nvarchar](4000)," & _
                       "   @NomeSistemaOperativo [nvarchar](4000)," & _
                       "   @VersioneSistemaOperativo [nvarchar](4000)," & _
                       "   @ServicePackSistemaOperativo [nvarchar](4000)," & _
                       "   @LinguaSistemaOperativo [nvarchar](4000)," & _
                       "   @RAM [bigint]," & _
                       "   @TipoCPU [nvarchar](4000)," & _
                       "   @NumeroCPU [tinyint]," & _
                       "   @VelocitàCPU [smallint]," & _
                       "   @IndirizzoMAC [nvarchar](4000)," & _
                       "   @IndirizzoIPv4 [nvarchar](4000)," & _
                       "   @IndirizzoIPv6 [nvarchar](4000)," & _
                       "   @SerialNumber [nvarchar](4000)," & _
                       "   @VersioneBIOS [nvarchar](4000)," & _
                       "   @DataBIOS [datetime]," & _
                       "   @PasswordBIOS [nvarchar](4000)," & _
                       "   @Matricola [nvarchar](4000)," & _
                       "   @Note [nvarchar](MAX)," & _
                       "   @UUID [uniqueidentifier]" & _
                       "   WITH EXECUTE AS OWNER" & _
                       "   AS" & _
                       "   EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return TestoNuovaSP

    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String

        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()

    End Function

#End Region


#Region "ScriptCreazioneParametri_3_0_1"

    Public Overrides Function ScriptCreazioneParametri_3_0_1() As String

        Dim TestoNuovaSP As String

        ' This first fragment starts with three spaces where 3.0.0 used four; only the presence of
        ' some leading whitespace matters to the generated SQL.
        TestoNuovaSP = "   @Ritorno [int] OUTPUT," & _
                       "   @StringaErrore [nvarchar](4000) OUTPUT," & _
                       "   @CausalePrimoTrasferimento [nvarchar](4000)," & _
                       "   @SIDOrganizzazione [uniqueidentifier]," & _
                       "   @SIDArea [uniqueidentifier]," & _
                       "   @SIDSito [uniqueidentifier]," & _
                       "   @SIDBuilding [uniqueidentifier]," & _
                       "   @SIDPiano [uniqueidentifier]," & _
                       "   @SIDRoom [uniqueidentifier]," & _
                       "   @SIDPostazione [uniqueidentifier]," & _
                       "   @SIDHardware [uniqueidentifier]," & _
                       "   @SIDTipoHardware [uniqueidentifier]," & _
                       "   @SIDProduttoreHardware [uniqueidentifier]," & _
                       "   @SIDModelloHardware [uniqueidentifier]," & _
                       "   @SIDCentroCosto [uniqueidentifier]," & _
                       "   @SIDCentroSubCosto [uniqueidentifier]," & _
                       "   @SIDCentroSubSubCosto [uniqueidentifier]," & _
                       "   @SIDContratto [uniqueidentifier]," & _
                       "   @SIDPriorità [uniqueidentifier]," & _
                       "   @SIDCopertura [uniqueidentifier]," & _
                       "   @SIDGruppoSupporto [uniqueidentifier]," & _
                       "   @SIDFornitore [uniqueidentifier]," & _
                       "   @NumeroBolla [nvarchar](4000)," & _
                       "   @DataBolla [datetime]," & _
                       "   @DataDecorrenzaGaranzia [datetime]," & _
                       "   @DurataGaranziaMesi [tinyint]," & _
                       "   @DescrizioneHardware [nvarchar](4000)," & _
                       "   @AttivaAssistenzaHardware [bit]," & _
                       "   @AttivaAggiornamentoAutomatico [bit]," & _
                       "   @NomeNetBIOS [nvarchar](4000)," & _
                       "   @DominioWorkgroup [nvarchar](4000)," & _
                       "   @NomeSistemaOperativo [nvarchar](4000)," & _
                       "   @VersioneSistemaOperativo [nvarchar](4000)," & _
                       "   @ServicePackSistemaOperativo [nvarchar](4000)," & _
                       "   @LinguaSistemaOperativo [nvarchar](4000)," & _
                       "   @RAM [bigint]," & _
                       "   @TipoCPU [nvarchar](4000)," & _
                       "   @NumeroCPU [tinyint]," & _
                       "   @VelocitàCPU [smallint]," & _
                       "   @IndirizzoMAC [nvarchar](4000)," & _
                       "   @IndirizzoIPv4 [nvarchar](4000)," & _
                       "   @IndirizzoIPv6 [nvarchar](4000)," & _
                       "   @SerialNumber [nvarchar](4000)," & _
                       "   @VersioneBIOS [nvarchar](4000)," & _
                       "   @DataBIOS [datetime]," & _
                       "   @PasswordBIOS [nvarchar](4000)," & _
                       "   @Matricola [nvarchar](4000)," & _
                       "   @Note [nvarchar](MAX)," & _
                       "   @UUID [uniqueidentifier]" & _
                       "   WITH EXECUTE AS OWNER" & _
                       "   AS" & _
                       "   EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        ' The returned text begins with spaces, which ScriptServicePack_3_0_1 relies on to
        ' separate the procedure name from @Ritorno.
        Return TestoNuovaSP

    End Function

    ''' <summary>
    ''' Same pattern as ScriptServicePack_3_0_0, but paired with the 3.0.1 list, so any edit to
    ''' ScriptCreazioneParametri_3_0_1 reaches this creation script unchanged.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_1() As String

        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_1()

    End Function

#End Region


    Public Overrides Function ScriptCreazioneParametri_3_0_2() As String

        Dim TestoNuovaSP As String

        ' Each flag pair is a uniqueidentifier followed by an nvarchar(MAX) note, in the order 1,
        ' 2, 3, and the CLR method has to accept them interleaved in exactly that order.
        TestoNuovaSP = "   @Ritorno [int] OUTPUT," & _
                       "   @StringaErrore [nvarchar](4000) OUTPUT," & _
                       "   @CausalePrimoTrasferimento [nvarchar](4000)," & _
                       "   @SIDOrganizzazione [uniqueidentifier]," & _
                       "   @SIDArea [uniqueidentifier]," & _
                       "   @SIDSito [uniqueidentifier]," & _
                       "   @SIDBuilding [uniqueidentifier]," & _
                       "   @SIDPiano [uniqueidentifier]," & _
                       "   @SIDRoom [uniqueidentifier]," & _
                       "   @SIDPostazione [uniqueidentifier]," & _
                       "   @SIDHardware [uniqueidentifier]," & _
                       "   @SIDTipoHardware [uniqueidentifier]," & _
                       "   @SIDProduttoreHardware [uniqueidentifier]," & _
                       "   @SIDModelloHardware [uniqueidentifier]," & _
                       "   @EreditaProprietarioDaPostazione [bit]," & _
                       "   @EreditaCentriCostoDaProprietario [bit]," & _
                       "   @SIDPostazioneProprietario [uniqueidentifier]," & _
                       "   @SIDCentroCosto [uniqueidentifier]," & _
                       "   @SIDCentroSubCosto [uniqueidentifier]," & _
                       "   @SIDCentroSubSubCosto [uniqueidentifier]," & _
                       "   @SIDContratto [uniqueidentifier]," & _
                       "   @SIDPriorità [uniqueidentifier]," & _
                       "   @SIDCopertura [uniqueidentifier]," & _
                       "   @SIDGruppoSupporto [uniqueidentifier]," & _
                       "   @SIDFornitore [uniqueidentifier]," & _
                       "   @NumeroBolla [nvarchar](4000)," & _
                       "   @DataBolla [datetime]," & _
                       "   @DataDecorrenzaGaranzia [datetime]," & _
                       "   @DurataGaranziaMesi [tinyint]," & _
                       "   @DescrizioneHardware [nvarchar](4000)," & _
                       "   @AttivaAssistenzaHardware [bit]," & _
                       "   @AttivaAggiornamentoAutomatico [bit]," & _
                       "   @NomeNetBIOS [nvarchar](4000)," & _
                       "   @DominioWorkgroup [nvarchar](4000)," & _
                       "   @NomeSistemaOperativo [nvarchar](4000)," & _
                       "   @VersioneSistemaOperativo [nvarchar](4000)," & _
                       "   @ServicePackSistemaOperativo [nvarchar](4000)," & _
                       "   @LinguaSistemaOperativo [nvarchar](4000)," & _
                       "   @RAM [bigint]," & _
                       "   @TipoCPU [nvarchar](4000)," & _
                       "   @NumeroCPU [smallint]," & _
                       "   @NumeroCore [smallint]," & _
                       "   @NumeroVCPU [smallint]," & _
                       "   @VelocitàCPU [smallint]," & _
                       "   @IndirizzoMAC [nvarchar](4000)," & _
                       "   @IndirizzoIPv4 [nvarchar](4000)," & _
                       "   @IndirizzoIPv6 [nvarchar](4000)," & _
                       "   @SerialNumber [nvarchar](4000)," & _
                       "   @VersioneBIOS [nvarchar](4000)," & _
                       "   @DataBIOS [datetime]," & _
                       "   @PasswordBIOS [nvarchar](4000)," & _
                       "   @Matricola [nvarchar](4000)," & _
                       "   @Note [nvarchar](MAX)," & _
                       "   @UUID [uniqueidentifier]," & _
                       "   @SIDFlag1Hardware [uniqueidentifier]," & _
                       "   @NoteFlag1Hardware [nvarchar](MAX)," & _
                       "   @SIDFlag2Hardware [uniqueidentifier]," & _
                       "   @NoteFlag2Hardware [nvarchar](MAX)," & _
                       "   @SIDFlag3Hardware [uniqueidentifier]," & _
                       "   @NoteFlag3Hardware [nvarchar](MAX)," & _
                       "   @IMEI [nvarchar](4000)," & _
                       "   @PUK [nvarchar](4000)," & _
                       "   @MSISDN [nvarchar](4000)" & _
                       "   WITH EXECUTE AS OWNER" & _
                       "   AS" & _
                       "   EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return TestoNuovaSP

    End Function

    ''' <summary>
    ''' Header plus the 3.0.2 list. Since this list is longer, CREATE PROCEDURE fails if the
    ''' deployed method still has the 3.0.1 signature.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_2() As String

        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_2()

    End Function


    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        Dim TestoNuovaSP As String

        ' @SwTestaDirittiEsecuzione has its type written without square brackets, which T-SQL
        ' accepts for bit just as it does [bit]. @CustomValues is typed xml, so a string argument
        ' for it must parse as XML or the call fails before the method body runs.
        TestoNuovaSP = "   @Ritorno [int] OUTPUT," & _
                       "   @StringaErrore [nvarchar](4000) OUTPUT," & _
                       "   @SwTestaDirittiEsecuzione bit," & _
                       "   @CausalePrimoTrasferimento [nvarchar](4000)," & _
                       "   @SIDOrganizzazione [uniqueidentifier]," & _
                       "   @SIDArea [uniqueidentifier]," & _
                       "   @SIDSito [uniqueidentifier]," & _
                       "   @SIDBuilding [uniqueidentifier]," & _
                       "   @SIDPiano [uniqueidentifier]," & _
                       "   @SIDRoom [uniqueidentifier]," & _
                       "   @SIDPostazione [uniqueidentifier]," & _
                       "   @SIDHardware [uniqueidentifier]," & _
                       "   @SIDTipoHardware [uniqueidentifier]," & _
                       "   @SIDProduttoreHardware [uniqueidentifier]," & _
                       "   @SIDModelloHardware [uniqueidentifier]," & _
                       "   @EreditaProprietarioDaPostazione [bit]," & _
                       "   @EreditaCentriCostoDaProprietario [bit]," & _
                       "   @SIDPostazioneProprietario [uniqueidentifier]," & _
                       "   @SIDCentroCosto [uniqueidentifier]," & _
                       "   @SIDCentroSubCosto [uniqueidentifier]," & _
                       "   @SIDCentroSubSubCosto [uniqueidentifier]," & _
                       "   @SIDFornitoreSupporto [uniqueidentifier]," & _
                       "   @SIDContratto [uniqueidentifier]," & _
                       "   @SIDPriorità [uniqueidentifier]," & _
                       "   @SIDCopertura [uniqueidentifier]," & _
                       "   @SIDTipoGruppoSupporto1 [uniqueidentifier]," & _
                       "   @SIDTipoGruppoSupporto2 [uniqueidentifier]," & _
                       "   @SIDGruppoSupporto [uniqueidentifier]," & _
                       "   @SIDFornitoreAcquisto [uniqueidentifier]," & _
                       "   @NumeroBolla [nvarchar](4000)," & _
                       "   @DataBolla [datetime]," & _
                       "   @DataDecorrenzaGaranzia [datetime]," & _
                       "   @DurataGaranziaMesi [tinyint]," & _
                       "   @DescrizioneHardware [nvarchar](4000)," & _
                       "   @AttivaAssistenza [bit]," & _
                       "   @AttivaAggiornamentoAutomatico [bit]," & _
                       "   @NomeNetBIOS [nvarchar](4000)," & _
                       "   @DominioWorkgroup [nvarchar](4000)," & _
                       "   @NomeSistemaOperativo [nvarchar](4000)," & _
                       "   @VersioneSistemaOperativo [nvarchar](4000)," & _
                       "   @ServicePackSistemaOperativo [nvarchar](4000)," & _
                       "   @LinguaSistemaOperativo [nvarchar](4000)," & _
                       "   @RAM [bigint]," & _
                       "   @TipoCPU [nvarchar](4000)," & _
                       "   @NumeroCPU [smallint]," & _
                       "   @NumeroCore [smallint]," & _
                       "   @NumeroVCPU [smallint]," & _
                       "   @VelocitàCPU [smallint]," & _
                       "   @SerialNumber [nvarchar](4000)," & _
                       "   @SerialNumber2 [nvarchar](4000)," & _
                       "   @VersioneBIOS [nvarchar](4000)," & _
                       "   @DataBIOS [datetime]," & _
                       "   @PasswordBIOS [nvarchar](4000)," & _
                       "   @Matricola [nvarchar](4000)," & _
                       "   @Note [nvarchar](MAX)," & _
                       "   @UUID [uniqueidentifier]," & _
                       "   @SIDFlag1Hardware [uniqueidentifier]," & _
                       "   @NoteFlag1Hardware [nvarchar](MAX)," & _
                       "   @SIDFlag2Hardware [uniqueidentifier]," & _
                       "   @NoteFlag2Hardware [nvarchar](MAX)," & _
                       "   @SIDFlag3Hardware [uniqueidentifier]," & _
                       "   @NoteFlag3Hardware [nvarchar](MAX)," & _
                       "   @IMEI [nvarchar](4000)," & _
                       "   @IMEI2 [nvarchar](4000)," & _
                       "   @PUK [nvarchar](4000)," & _
                       "   @PIN [nvarchar](4000)," & _
                       "   @MSISDN [nvarchar](4000)," & _
                       "   @CustomValues [xml]" & _
                       "   WITH EXECUTE AS OWNER" & _
                       "   AS" & _
                       "   EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return TestoNuovaSP

    End Function

    ''' <summary>
    ''' As in each earlier version, this method adds only the CREATE PROCEDURE header; permissions
    ''' come separately from ScriptGrant.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String

        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

    End Function


    Public Overrides Function ScriptCreazioneParametri_3_5_1() As String

        Dim TestoNuovaSP As String

        ' The date inputs @DataBolla, @DataDecorrenzaGaranzia, @DataBIOS and @DataScadenzaElemento
        ' are all datetime. @DurataGaranziaMesi stays tinyint in every version, so it holds 0
        ' through 255 months.
        TestoNuovaSP = "   @Ritorno [int] OUTPUT," & _
                       "   @StringaErrore [nvarchar](4000) OUTPUT," & _
                       "   @SwTestaDirittiEsecuzione bit," & _
                       "   @CausalePrimoTrasferimento [nvarchar](4000)," & _
                       "   @SIDOrganizzazione [uniqueidentifier]," & _
                       "   @SIDArea [uniqueidentifier]," & _
                       "   @SIDSito [uniqueidentifier]," & _
                       "   @SIDBuilding [uniqueidentifier]," & _
                       "   @SIDPiano [uniqueidentifier]," & _
                       "   @SIDRoom [uniqueidentifier]," & _
                       "   @SIDPostazione [uniqueidentifier]," & _
                       "   @SIDHardware [uniqueidentifier]," & _
                       "   @SIDTipoHardware [uniqueidentifier]," & _
                       "   @SIDProduttoreHardware [uniqueidentifier]," & _
                       "   @SIDModelloHardware [uniqueidentifier]," & _
                       "   @EreditaProprietarioDaPostazione [bit]," & _
                       "   @EreditaCentriCostoDaProprietario [bit]," & _
                       "   @SIDPostazioneProprietario [uniqueidentifier]," & _
                       "   @SIDCentroCosto [uniqueidentifier]," & _
                       "   @SIDCentroSubCosto [uniqueidentifier]," & _
                       "   @SIDCentroSubSubCosto [uniqueidentifier]," & _
                       "   @SIDFornitoreSupporto [uniqueidentifier]," & _
                       "   @SIDContratto [uniqueidentifier]," & _
                       "   @SIDPriorità [uniqueidentifier]," & _
                       "   @SIDCopertura [uniqueidentifier]," & _
                       "   @SIDTipoGruppoSupporto1 [uniqueidentifier]," & _
                       "   @SIDTipoGruppoSupporto2 [uniqueidentifier]," & _
                       "   @SIDGruppoSupporto [uniqueidentifier]," & _
                       "   @SIDFornitoreAcquisto [uniqueidentifier]," & _
                       "   @NumeroBolla [nvarchar](4000)," & _
                       "   @DataBolla [datetime]," & _
                       "   @DataDecorrenzaGaranzia [datetime]," & _
                       "   @DurataGaranziaMesi [tinyint]," & _
                       "   @DescrizioneHardware [nvarchar](4000)," & _
                       "   @AttivaAssistenza [bit]," & _
                       "   @AttivaAggiornamentoAutomatico [bit]," & _
                       "   @NomeNetBIOS [nvarchar](4000)," & _
                       "   @DominioWorkgroup [nvarchar](4000)," & _
                       "   @NomeSistemaOperativo [nvarchar](4000)," & _
                       "   @VersioneSistemaOperativo [nvarchar](4000)," & _
                       "   @ServicePackSistemaOperativo [nvarchar](4000)," & _
                       "   @LinguaSistemaOperativo [nvarchar](4000)," & _
                       "   @RAM [bigint]," & _
                       "   @TipoCPU [nvarchar](4000)," & _
                       "   @NumeroCPU [smallint]," & _
                       "   @NumeroCore [smallint]," & _
                       "   @NumeroVCPU [smallint]," & _
                       "   @VelocitàCPU [smallint]," & _
                       "   @SerialNumber [nvarchar](4000)," & _
                       "   @SerialNumber2 [nvarchar](4000)," & _
                       "   @VersioneBIOS [nvarchar](4000)," & _
                       "   @DataBIOS [datetime]," & _
                       "   @PasswordBIOS [nvarchar](4000)," & _
                       "   @Matricola [nvarchar](4000)," & _
                       "   @Note [nvarchar](MAX)," & _
                       "   @UUID [uniqueidentifier]," & _
                       "   @SIDFlag1Hardware [uniqueidentifier]," & _
                       "   @NoteFlag1Hardware [nvarchar](MAX)," & _
                       "   @SIDFlag2Hardware [uniqueidentifier]," & _
                       "   @NoteFlag2Hardware [nvarchar](MAX)," & _
                       "   @SIDFlag3Hardware [uniqueidentifier]," & _
                       "   @NoteFlag3Hardware [nvarchar](MAX)," & _
                       "   @IMEI [nvarchar](4000)," & _
                       "   @IMEI2 [nvarchar](4000)," & _
                       "   @PUK [nvarchar](4000)," & _
                       "   @PIN [nvarchar](4000)," & _
                       "   @MSISDN [nvarchar](4000)," & _
                       "   @DataScadenzaElemento [datetime]," & _
                       "   @CustomValues [xml]" & _
                       "   WITH EXECUTE AS OWNER" & _
                       "   AS" & _
                       "   EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return TestoNuovaSP

    End Function

    ''' <summary>
    ''' The last creation script in the class: header plus the 3.5.1 list. Every version ends in the
    ''' same EXTERNAL NAME, so whichever list runs must match the method signature in the assembly
    ''' deployed at that moment.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_1() As String

        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_1()

    End Function

#End Region

End Class
