''' <summary>
''' Produces the creation and grant scripts for SPDocumentoRoomCreaOModifica, a CLR stored procedure
''' that takes a SIDRoom parameter and is defined from schema version 3.5.0. ScriptServicePack_3_5_0
''' puts a CREATE PROCEDURE header before the parameter text from ScriptCreazioneParametri_3_5_0.
''' </summary>
Public Class StoredProcedure_SPDocumentoRoomCreaOModifica
   Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPDocumentoRoomCreaOModifica"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Sql As String
            Sql = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ' Execute is granted to SupervisoriLanleRix alone, not also to OperatoriLanleRix as in
            ' the ServizioEnterprise procedures.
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
        Sql &= "   @SIDRoom [uniqueidentifier],"
        Sql &= "   @SIDDocumento [uniqueidentifier],"
        Sql &= "   @NomeDocumento [nvarchar](4000),"
        Sql &= "   @IsLink [bit],"
        ' NomeDocumento is nvarchar(4000) and ImageDocumento is varbinary(max); the bound CLR
        ' method must accept matching types in exactly this order.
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
