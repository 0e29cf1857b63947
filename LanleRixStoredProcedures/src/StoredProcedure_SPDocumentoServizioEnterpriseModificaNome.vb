Public Class StoredProcedure_SPDocumentoServizioEnterpriseModificaNome
   Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPDocumentoServizioEnterpriseModificaNome"
        ' The creation version 3.0.2 matches the older ScriptServicePack override.
        VersioneDiCreazione_inherited = New Version(3, 0, 2)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Sql As String
            Sql = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ' SupervisoriLanleRix and OperatoriLanleRix both get execute, in the statement after
            ' vbCr.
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
        ' The 3.0.2 list has seven parameters and ends at NomeDocumento, with no comma before
        ' WITH; compared with CreaOModifica, it has no IsLink or ImageDocumento.
        Sql &= "   @NomeDocumento [nvarchar](4000)"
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
        ' This flag is inserted third in 3.5.0, which raises the count to eight and moves
        ' SIDOrganizzazione through NomeDocumento one place in the bound CLR signature.
        Sql &= "   @SwTestaDirittiEsecuzione [bit],"
        Sql &= "   @SIDOrganizzazione [uniqueidentifier],"
        Sql &= "   @SIDGruppoDiServizi [uniqueidentifier],"
        Sql &= "   @SIDServizioEnterprise [uniqueidentifier],"
        Sql &= "   @SIDDocumento [uniqueidentifier],"
        Sql &= "   @NomeDocumento [nvarchar](4000)"
        Sql &= " WITH EXECUTE AS OWNER"
        Sql &= " AS"
        Sql &= " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return Sql

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Sql As String
        ' Example: the result reads ' CREATE PROCEDURE
        ' [dbo].[SPDocumentoServizioEnterpriseModificaNome]   @Ritorno [int] OUTPUT,' and
        ' continues up to the EXTERNAL NAME clause.
        Sql = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]"
        Sql &= Me.ScriptCreazioneParametri_3_5_0()
        Return Sql
    End Function

#End Region

End Class
