' Describes a CLR stored procedure introduced at schema version 3.5.0, with its grant statement
' and a 3.5.0 creation script. ScriptServicePack_3_5_0 joins the CREATE PROCEDURE header to the
' parameter list and the EXTERNAL NAME binding built by ScriptCreazioneParametri_3_5_0.
Imports Microsoft.VisualBasic
Imports System.Data.SqlClient
Public Class StoredProcedure_SPReplicaOrganizzazioneCambiaTicketServer
    Inherits ElementoDatabaseGenerico
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPReplicaOrganizzazioneCambiaTicketServer"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ScriptGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
        End Get
    End Property
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim StringaSql As String
        StringaSql = vbNullString
        StringaSql = StringaSql & "   @Ritorno [int] OUTPUT,"
        StringaSql = StringaSql & "   @StringaErrore [nvarchar](4000) OUTPUT,"
        StringaSql = StringaSql & "   @SwTestaDirittiEsecuzione [bit],"
        StringaSql = StringaSql & "   @SIDOrganizzazione [uniqueidentifier]"
        ' EXECUTE AS OWNER runs the CLR code under the security context of the procedure's owner
        ' instead of the caller's.
        StringaSql = StringaSql & " WITH EXECUTE AS OWNER"
        StringaSql = StringaSql & " AS"
        StringaSql = StringaSql & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return StringaSql


    End Function
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim StringaServicePack As String = ""
        ' Worked output: " CREATE PROCEDURE [dbo].[SPReplicaOrganizzazioneCambiaTicketServer]
        ' @Ritorno [int] OUTPUT,…". The header's closing bracket runs straight into the leading
        ' spaces of the list.
        StringaServicePack &= " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
        Return StringaServicePack
    End Function
End Class
