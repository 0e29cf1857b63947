''' <summary>
''' Builds the grant and creation scripts for the CLR stored procedure
''' SPDocumentoPubblicoServizioEnterpriseElimina, which starts at schema version 3.5.0. The creation
''' script is the CREATE PROCEDURE header followed by the parameter text from
''' ScriptCreazioneParametri_3_5_0.
''' </summary>
Public Class StoredProcedure_SPDocumentoPubblicoServizioEnterpriseElimina
   Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPDocumentoPubblicoServizioEnterpriseElimina"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Sql As String
            ' vbCr splits the view-definition grant for UtentiPublic from the execute grant for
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
        ' Compared with the CreaOModifica variant, this list stops after SIDDocumento and has no
        ' name, link flag or image.
        Sql &= "   @SwTestaDirittiEsecuzione [bit],"
        Sql &= "   @SIDOrganizzazione [uniqueidentifier],"
        Sql &= "   @SIDGruppoDiServizi [uniqueidentifier],"
        Sql &= "   @SIDServizioEnterprise [uniqueidentifier],"
        Sql &= "   @SIDDocumento [uniqueidentifier]"
        Sql &= " WITH EXECUTE AS OWNER"
        Sql &= " AS"
        ' EXECUTE AS OWNER switches the execution context to the procedure owner, and EXTERNAL
        ' NAME points at the CLR method with the same name.
        Sql &= " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return Sql

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Sql As String
        Sql = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]"
        Sql &= Me.ScriptCreazioneParametri_3_5_0()
        Return Sql
    End Function

End Class
