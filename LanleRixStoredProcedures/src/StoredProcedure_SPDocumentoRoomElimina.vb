''' <summary>
''' Generates the T-SQL that creates and grants the CLR stored procedure SPDocumentoRoomElimina,
''' available from schema version 3.5.0. The creation text is a CREATE PROCEDURE header plus the
''' list and binding from ScriptCreazioneParametri_3_5_0.
''' </summary>
Public Class StoredProcedure_SPDocumentoRoomElimina
   Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPDocumentoRoomElimina"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Sql As String
            Sql = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ' Only SupervisoriLanleRix gets execute; UtentiPublic gets view definition in the
            ' statement before.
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
        ' SIDDocumento closes the list, so it has no comma; the external method must take the same
        ' six parameters in this order.
        Sql &= "   @SIDDocumento [uniqueidentifier]"
        Sql &= " WITH EXECUTE AS OWNER"
        Sql &= " AS"
        Sql &= " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return Sql

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Sql As String
        ' The brackets quote dbo and NomeOggetto as delimited identifiers.
        Sql = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]"
        Sql &= Me.ScriptCreazioneParametri_3_5_0()
        Return Sql
    End Function

End Class
