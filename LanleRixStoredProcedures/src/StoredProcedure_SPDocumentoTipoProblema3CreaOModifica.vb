''' <summary>
''' Generates the T-SQL that creates and grants SPDocumentoTipoProblema3CreaOModifica, a CLR stored
''' procedure defined from schema version 3.5.0. ScriptServicePack_3_5_0 joins the CREATE PROCEDURE
''' header to the parameter and binding text from ScriptCreazioneParametri_3_5_0.
''' </summary>
Public Class StoredProcedure_SPDocumentoTipoProblema3CreaOModifica
   Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPDocumentoTipoProblema3CreaOModifica"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Sql As String
            Sql = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ' Execute goes to SupervisoriLanleRix only; UtentiPublic gets view definition in the
            ' first statement.
            Sql &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "]"
            Return Sql
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Sql As String

        Sql = "   @Ritorno [int] OUTPUT,"
        Sql &= "   @StringaErrore [nvarchar](4000) OUTPUT,"
        Sql &= "   @SwTestaDirittiEsecuzione [bit],"
        Sql &= "   @SIDOrganizzazione [uniqueidentifier],"
        ' Three identifiers, SIDTipoProblema1 to SIDTipoProblema3, stand where a single SIDRoom,
        ' SIDSito or SIDPostazione stands in the other CreaOModifica procedures.
        Sql &= "   @SIDTipoProblema1 [uniqueidentifier],"
        Sql &= "   @SIDTipoProblema2 [uniqueidentifier],"
        Sql &= "   @SIDTipoProblema3 [uniqueidentifier],"
        Sql &= "   @SIDDocumento [uniqueidentifier],"
        Sql &= "   @NomeDocumento [nvarchar](4000),"
        Sql &= "   @IsLink [bit],"
        ' The eleven parameters close with ImageDocumento and no comma; the bound CLR method must
        ' accept them in this order.
        Sql &= "   @ImageDocumento [varbinary](max)"
        Sql &= " WITH EXECUTE AS OWNER"
        Sql &= " AS"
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
