' Describes a CLR stored procedure introduced at schema version 3.5.0, with its grant statement
' and a 3.5.0 creation script. ScriptServicePack_3_5_0 puts CREATE PROCEDURE [dbo].[name] in front
' of the parameter list and assembly binding returned by ScriptCreazioneParametri_3_5_0.
Imports Microsoft.VisualBasic
Imports System.Data.SqlClient
Public Class StoredProcedure_SPReplicaOrganizzazioneCambiaTicketServerSospensione
    Inherits ElementoDatabaseGenerico
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        ' This one name serves as the T-SQL procedure name, as the target of the grant, and as the
        ' CLR method name in EXTERNAL NAME.
        Me.NomeOggetto_inherited = "SPReplicaOrganizzazioneCambiaTicketServerSospensione"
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
        ' The two OUTPUT parameters come first, then the bit flag, then @SIDOrganizzazione.
        ' Callers passing values by position and the CLR method's signature must both follow this
        ' order.
        StringaSql = StringaSql & "   @Ritorno [int] OUTPUT,"
        StringaSql = StringaSql & "   @StringaErrore [nvarchar](4000) OUTPUT,"
        StringaSql = StringaSql & "   @SwTestaDirittiEsecuzione [bit],"
        StringaSql = StringaSql & "   @SIDOrganizzazione [uniqueidentifier]"
        StringaSql = StringaSql & " WITH EXECUTE AS OWNER"
        StringaSql = StringaSql & " AS"
        StringaSql = StringaSql & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return StringaSql


    End Function
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim StringaServicePack As String = ""
        StringaServicePack &= " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
        Return StringaServicePack
    End Function
End Class
