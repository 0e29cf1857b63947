' Builds the definition and grant text for a CLR-backed stored procedure at schema 3.0.0. Its name
' and its creation and removal versions go into inherited fields. ScriptServicePack_3_0_0 prefixes
' a CREATE PROCEDURE header to the parameter list from ScriptCreazioneParametri_3_0_0, which ends
' with an EXTERNAL NAME binding to a CLR method of the same name.
Imports Microsoft.VisualBasic
Imports System.Data.SqlClient
''' <summary>
''' Describes SPReplicaOrganizzazioneCambiaCallServerSospensione, which exists from schema 3.0.0
''' until its removal in 3.5.0.
''' </summary>
Public Class StoredProcedure_SPReplicaOrganizzazioneCambiaCallServerSospensione_ELIMINATA
    Inherits ElementoDatabaseGenerico
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        ' The _ELIMINATA suffix belongs only to the class name. NomeOggetto must stay the
        ' procedure's database name, because every script and grant is built from it.
        Me.NomeOggetto_inherited = "SPReplicaOrganizzazioneCambiaCallServerSospensione"
        Me.VersioneDiCreazione_inherited = New Version(3, 0, 0)
        Me.VersioneDiEliminazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ' This property issues a single view-definition statement and no execute grant. The
            ' trailing vbCr closes that statement.
            ScriptGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
        End Get
    End Property
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Dim StringaSql As String
        StringaSql = vbNullString
        StringaSql = StringaSql & "   @Ritorno [int] OUTPUT,"
        StringaSql = StringaSql & "   @StringaErrore [nvarchar](4000) OUTPUT,"
        StringaSql = StringaSql & "   @SIDOrganizzazione [uniqueidentifier],"
        ' nvarchar(4000) limits the server name to 4000 characters.
        StringaSql = StringaSql & "   @NomeNuovoServer [nvarchar](4000)"
        StringaSql = StringaSql & " WITH EXECUTE AS OWNER"
        StringaSql = StringaSql & " AS"
        StringaSql = StringaSql & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return StringaSql


    End Function
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Dim StringaServicePack As String = ""
        ' Traced for this class: " CREATE PROCEDURE
        ' [dbo].[SPReplicaOrganizzazioneCambiaCallServerSospensione]   @Ritorno [int] OUTPUT, ..."
        ' followed by the WITH and EXTERNAL NAME clauses.
        StringaServicePack &= " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
        Return StringaServicePack
    End Function

End Class
