''' <summary>
''' Emits the T-SQL to create and grant SPDocumentoPubblicoServizioEnterpriseModificaNome, a CLR
''' stored procedure first present in schema version 3.5.0. ScriptServicePack_3_5_0 puts CREATE
''' PROCEDURE in front of the parameter and binding text from ScriptCreazioneParametri_3_5_0.
''' </summary>
Public Class StoredProcedure_SPDocumentoPubblicoServizioEnterpriseModificaNome
   Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPDocumentoPubblicoServizioEnterpriseModificaNome"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Sql As String
            ' UtentiPublic receives view definition; SupervisoriLanleRix and OperatoriLanleRix
            ' receive execute in the statement after the carriage return.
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
        ' The list ends at NomeDocumento, so this last entry takes no comma before WITH; unlike
        ' the CreaOModifica variant, it has no IsLink or ImageDocumento.
        Sql &= "   @NomeDocumento [nvarchar](4000)"
        Sql &= " WITH EXECUTE AS OWNER"
        Sql &= " AS"
        Sql &= " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return Sql

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Sql As String
        ' Example: the result runs from ' CREATE PROCEDURE
        ' [dbo].[SPDocumentoPubblicoServizioEnterpriseModificaNome]   @Ritorno [int] OUTPUT,'
        ' through the EXTERNAL NAME clause.
        Sql = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]"
        Sql &= Me.ScriptCreazioneParametri_3_5_0()
        Return Sql
    End Function

End Class
