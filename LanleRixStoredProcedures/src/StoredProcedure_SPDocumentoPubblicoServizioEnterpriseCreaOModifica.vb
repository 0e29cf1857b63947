''' <summary>
''' Produces the T-SQL that creates and grants the CLR stored procedure
''' SPDocumentoPubblicoServizioEnterpriseCreaOModifica, which is defined only for schema version
''' 3.5.0. ScriptServicePack_3_5_0 joins a CREATE PROCEDURE header to the parameter list and
''' external binding built by ScriptCreazioneParametri_3_5_0.
''' </summary>
Public Class StoredProcedure_SPDocumentoPubblicoServizioEnterpriseCreaOModifica
   Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPDocumentoPubblicoServizioEnterpriseCreaOModifica"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Sql As String
            ' Two statements are split by vbCr: view definition for UtentiPublic, and execute for
            ' SupervisoriLanleRix and OperatoriLanleRix.
            Sql = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            Sql &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "]"
            Return Sql
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Sql As String

        Sql = "   @Ritorno [int] OUTPUT,"
        Sql &= "   @StringaErrore [nvarchar](4000) OUTPUT,"
        Sql &= "   @SwTestaDirittiEsecuzione [bit],"
        Sql &= "   @SIDOrganizzazione [uniqueidentifier],"
        Sql &= "   @SIDGruppoDiServizi [uniqueidentifier],"
        Sql &= "   @SIDServizioEnterprise [uniqueidentifier],"
        Sql &= "   @SIDDocumento [uniqueidentifier],"
        Sql &= "   @NomeDocumento [nvarchar](4000),"
        Sql &= "   @IsLink [bit],"
        ' The last parameter has no comma because the WITH clause follows it; the declared types
        ' and their order must match the signature of the bound CLR method.
        Sql &= "   @ImageDocumento [varbinary](max)"
        Sql &= " WITH EXECUTE AS OWNER"
        Sql &= " AS"
        Sql &= " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return Sql

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Sql As String
        ' The brackets quote the dbo schema and the object name as delimited identifiers.
        Sql = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]"
        Sql &= Me.ScriptCreazioneParametri_3_5_0()
        Return Sql
    End Function

End Class
