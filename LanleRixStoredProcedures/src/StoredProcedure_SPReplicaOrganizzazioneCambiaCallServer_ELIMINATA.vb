' Generates the SQL that creates a CLR-backed stored procedure for schema versions 2.5.9 and
' 3.0.0, plus its grants. The constructor records the database name and the creation and removal
' versions in inherited fields. Each ScriptServicePack_X puts a CREATE PROCEDURE header before the
' same version's parameter list. That list ends in WITH EXECUTE AS OWNER and an EXTERNAL NAME
' clause naming a CLR method identical to NomeOggetto.
Imports Microsoft.VisualBasic
Imports System.Data.SqlClient
''' <summary>
''' Describes SPReplicaOrganizzazioneCambiaCallServer, created in 2.5.0 and removed in 3.5.0. Its
''' 2.5.9 and 3.0.0 lists are identical.
''' </summary>
Public Class StoredProcedure_SPReplicaOrganizzazioneCambiaCallServer_ELIMINATA
    Inherits ElementoDatabaseGenerico
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPReplicaOrganizzazioneCambiaCallServer"
        Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)
        ' Because a removal version is set, the class offers no 3.5.0 parameter list.
        Me.VersioneDiEliminazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ScriptGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ' Unlike the other replica procedures here, this one grants execute to three roles in
            ' a single statement. The vbCr ending the line above keeps the two grants apart.
            ScriptGrant &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & CallCenterLanleRix & "]"
        End Get
    End Property
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Dim StringaSql As String
        StringaSql = vbNullString
        StringaSql = StringaSql & "   @Ritorno [int] OUTPUT,"
        StringaSql = StringaSql & "   @StringaErrore [nvarchar](4000) OUTPUT,"
        StringaSql = StringaSql & "   @SIDOrganizzazione [uniqueidentifier],"
        ' nvarchar(4000) caps the new server name at 4000 characters. This last parameter takes no
        ' comma because the WITH clause follows.
        StringaSql = StringaSql & "   @NomeNuovoServer [nvarchar](4000)"
        StringaSql = StringaSql & " WITH EXECUTE AS OWNER"
        StringaSql = StringaSql & " AS"
        ' The CLR method named here must take these four arguments in this order, since SQL Server
        ' binds them by position.
        StringaSql = StringaSql & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return StringaSql


    End Function
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Dim StringaServicePack As String = ""
        ' For this class the output begins " CREATE PROCEDURE
        ' [dbo].[SPReplicaOrganizzazioneCambiaCallServer]   @Ritorno [int] OUTPUT,
        ' @StringaErrore [nvarchar](4000) OUTPUT," and ends with the EXTERNAL NAME clause.
        StringaServicePack &= " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
        Return StringaServicePack
    End Function
    ''' <summary>
    ''' This repeats the 2.5.9 list unchanged. Editing it alters only the 3.0.0 definition, not the
    ''' 2.5.9 one.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Dim StringaSql As String
        StringaSql = vbNullString
        StringaSql = StringaSql & "   @Ritorno [int] OUTPUT,"
        StringaSql = StringaSql & "   @StringaErrore [nvarchar](4000) OUTPUT,"
        StringaSql = StringaSql & "   @SIDOrganizzazione [uniqueidentifier],"
        StringaSql = StringaSql & "   @NomeNuovoServer [nvarchar](4000)"
        StringaSql = StringaSql & " WITH EXECUTE AS OWNER"
        StringaSql = StringaSql & " AS"
        StringaSql = StringaSql & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return StringaSql


    End Function
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Dim StringaServicePack As String = ""
        ' Pairs with the 3.0.0 list, so a change to that list reaches this CREATE text but not the
        ' 2.5.9 one.
        StringaServicePack &= " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
        Return StringaServicePack
    End Function

End Class
