''' <summary>
''' Produces the T-SQL that declares SPOrganizzazioneCreaOModifica as a CLR stored procedure bound
''' to a method of the same name in the LanleRixDatabase assembly. Each schema version has its own
''' parameter list. The constructor passes the schema version to the base class and sets the object
''' type, name and creation version there. For each version, ScriptServicePack puts CREATE PROCEDURE
''' in front of the text from the matching ScriptCreazioneParametri, so a change of signature only
''' needs the parameter method edited. ScriptGrant supplies the permissions separately from the
''' creation script.
''' </summary>
Public Class StoredProcedure_SPOrganizzazioneCreaOModifica
    ' 3.5.0

    Inherits ElementoDatabaseGenerico

#Region " Versione 2.5.9 "
    ''' <summary>
    ''' The name set here goes into every script below, both as the SQL object name and as the CLR
    ''' method name, so changing it renames both at once.
    ''' </summary>
    Sub New(ByVal VersioneSchema As Version)
        MyBase.new(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPOrganizzazioneCreaOModifica"
        VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

    Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Tmp As String = ""
            ' View definition goes to the public users, while execute is granted only to
            ' SupervisoriLanleRix. The vbCr keeps the two grant statements on separate lines.
            Tmp &= "grant view definition on [dbo].[" + NomeOggetto + "] to [" + UtentiPublic + "]" & vbCr
            Tmp &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "]"
            Return Tmp
        End Get
    End Property
#End Region

#Region " Versione 3.0.0 "
    ''' <summary>
    ''' The fragments are joined with no separator, so the leading spaces in each one keep the
    ''' tokens apart. For example, "  AS" + "  EXTERNAL NAME" gives "  AS  EXTERNAL NAME", but
    ''' without those spaces it would read "ASEXTERNAL". Parameter order and types have to match the
    ''' CLR method's signature.
    ''' </summary>
    Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Return _
            "   @Ritorno [int] OUTPUT," + _
            "  @StringaErrore [nvarchar](4000) OUTPUT," + _
            "  @SIDOrganizzazione [uniqueidentifier]," + _
            "  @DescrizioneOrganizzazione [nvarchar](4000)" + _
            "  WITH EXECUTE AS OWNER" + _
            "  AS" + _
            "  EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" + NomeOggetto + "]"
    End Function

    Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE PROCEDURE [dbo].[" + NomeOggetto + "]" + ScriptCreazioneParametri_3_0_0()
    End Function
#End Region

#Region " Versione 3.0.1 "
    Overrides Function ScriptCreazioneParametri_3_0_1() As String
        Return _
            " @Ritorno [int] OUTPUT," + _
            " @StringaErrore [nvarchar](4000) OUTPUT," + _
            " @SIDOrganizzazione [uniqueidentifier]," + _
            " @DescrizioneOrganizzazione [nvarchar](4000)," + _
            " @DescrizioneContrattoPredefinito [nvarchar](4000)," + _
            " @DescrizionePrioritàPredefinita [nvarchar](4000)," + _
            " @DescrizioneCoperturaPredefinita [nvarchar](4000)" + _
            " WITH EXECUTE AS OWNER" + _
            "	AS" + _
            "	EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' Built the same way as the 3.0.0 script, but with the 3.0.1 parameter list.
    ''' </summary>
    Overrides Function ScriptServicePack_3_0_1() As String
        Return " CREATE PROCEDURE [dbo].[" + NomeOggetto + "]" + ScriptCreazioneParametri_3_0_1()
    End Function
#End Region

#Region " Versione 3.5.0 "
    Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return _
            "   @Ritorno [int] OUTPUT," + _
            "  @StringaErrore [nvarchar](4000) OUTPUT," + _
            "  @SwTestaDirittiEsecuzione [bit]," + _
            "  @SIDOrganizzazione [uniqueidentifier]," + _
            "  @DescrizioneOrganizzazione [nchar](100)," + _
            "  @DescrizioneCentroCostoNonDefinito [nchar](100)," + _
            "  @DescrizioneTipoProblemaNonDefinito [nchar](100)," + _
            "  @DescrizioneTipoGruppoSupporto1Predefinito [nchar](100)," + _
            "  @DescrizioneTipoGruppoSupporto2Predefinito [nchar](100)," + _
            "  @DescrizioneGruppoSupportoPredefinito [nchar](100)," + _
            "  @DescrizioneFornitorePredefinito [nchar](100)," + _
            "  @DescrizioneContrattoPredefinito [nchar](100)," + _
            "  @DescrizionePrioritàPredefinita [nchar](100)," + _
            "  @DescrizioneCoperturaPredefinita [nchar](100)," + _
            "  @CodiceTipoChiamataPredefinito [nchar](10)," + _
            "  @DescrizioneTipoChiamataPredefinito [nchar](100)," + _
            "  @DescrizioneTipoSospensioneSospensioneAmministrativa [nchar](100)," + _
            "  @DescrizioneTipoSospensioneSospensionePerRiaperturaTicket [nchar](100)," + _
            "  @DescrizioneTipoFlagNonDefinito [nchar](100)" + _
            "  WITH EXECUTE AS OWNER" + _
            "  AS" + _
            "  EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" + NomeOggetto + "]"
    End Function

    ''' <summary>
    ''' Only this version's CREATE script carries the wider signature, while ScriptGrant stays the
    ''' same for every version.
    ''' </summary>
    Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" + NomeOggetto + "]" + ScriptCreazioneParametri_3_5_0()
    End Function
#End Region

End Class
