''' <summary>
''' Generates the T-SQL that creates and grants the CLR stored procedure
''' SPDocumentoServizioEnterpriseCreaOModifica in two forms, a 3.0.2 parameter list and a 3.5.0
''' list. Each ScriptServicePack method puts a CREATE PROCEDURE header in front of the parameter
''' script for its own version. Both scripts bind through EXTERNAL NAME to the method with the same
''' name.
''' </summary>
Public Class StoredProcedure_SPDocumentoServizioEnterpriseCreaOModifica
   Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPDocumentoServizioEnterpriseCreaOModifica"
        ' The creation version is 3.0.2, the older of the two ScriptServicePack overrides here.
        VersioneDiCreazione_inherited = New Version(3, 0, 2)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Sql As String
            Sql = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ' vbCr separates the view-definition grant for UtentiPublic from the execute grant for
            ' SupervisoriLanleRix and OperatoriLanleRix.
            Sql &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "]"
            Return Sql
        End Get
    End Property

#Region "Versione 3.0.2"

    Public Overrides Function ScriptCreazioneParametri_3_0_2() As String
        Dim Sql As String

        Sql = "   @Ritorno [int] OUTPUT,"
        Sql &= "   @StringaErrore [nvarchar](4000) OUTPUT,"
        Sql &= "   @SIDOrganizzazione [uniqueidentifier],"
        Sql &= "   @SIDGruppoDiServizi [uniqueidentifier],"
        Sql &= "   @SIDServizioEnterprise [uniqueidentifier],"
        Sql &= "   @SIDDocumento [uniqueidentifier],"
        Sql &= "   @NomeDocumento [nvarchar](4000),"
        Sql &= "   @IsLink [bit],"
        ' In the 3.0.2 list, the nine parameters end with ImageDocumento, which has no trailing
        ' comma because WITH follows it.
        Sql &= "   @ImageDocumento [varbinary](max)"
        Sql &= " WITH EXECUTE AS OWNER"
        Sql &= " AS"
        Sql &= " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return Sql

    End Function

    Public Overrides Function ScriptServicePack_3_0_2() As String
        Dim Sql As String
        Sql = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]"
        Sql &= Me.ScriptCreazioneParametri_3_0_2()
        Return Sql
    End Function

#End Region

#Region "Versione 3.5.0"

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Sql As String

        Sql = "   @Ritorno [int] OUTPUT,"
        Sql &= "   @StringaErrore [nvarchar](4000) OUTPUT,"
        ' The 3.5.0 list is the 3.0.2 list with this flag inserted third, so its CLR method takes
        ' ten parameters and every later position moves by one.
        Sql &= "   @SwTestaDirittiEsecuzione [bit],"
        Sql &= "   @SIDOrganizzazione [uniqueidentifier],"
        Sql &= "   @SIDGruppoDiServizi [uniqueidentifier],"
        Sql &= "   @SIDServizioEnterprise [uniqueidentifier],"
        Sql &= "   @SIDDocumento [uniqueidentifier],"
        Sql &= "   @NomeDocumento [nvarchar](4000),"
        Sql &= "   @IsLink [bit],"
        Sql &= "   @ImageDocumento [varbinary](max)"
        Sql &= " WITH EXECUTE AS OWNER"
        Sql &= " AS"
        Sql &= " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return Sql

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Sql As String
        Sql = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]"
        ' The header is the same as the 3.0.2 one; only the parameter text added after it differs.
        Sql &= Me.ScriptCreazioneParametri_3_5_0()
        Return Sql
    End Function

#End Region

End Class
