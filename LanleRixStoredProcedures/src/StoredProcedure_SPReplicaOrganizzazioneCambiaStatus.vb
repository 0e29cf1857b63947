' Produces the SQL definition and grant text of a CLR-backed stored procedure for schema versions
' 2.5.9, 3.0.0 and 3.5.0. The constructor stores the database name and creation version on
' ElementoDatabaseGenerico, and every script reads NomeOggetto back. Each ScriptServicePack_X
' joins a CREATE PROCEDURE header with the ScriptCreazioneParametri_X of the same version. The
' lists all end in WITH EXECUTE AS OWNER and an EXTERNAL NAME binding. Only the 3.5.0 list adds a
' bit flag, placed before the organisation id.
Imports Microsoft.VisualBasic
Imports System.Data.SqlClient
''' <summary>
''' Describes SPReplicaOrganizzazioneCambiaStatus, created in 2.5.0, with parameter lists for 2.5.9,
''' 3.0.0 and 3.5.0.
''' </summary>
Public Class StoredProcedure_SPReplicaOrganizzazioneCambiaStatus
    Inherits ElementoDatabaseGenerico
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPReplicaOrganizzazioneCambiaStatus"
        ' No removal version is assigned, unlike the _ELIMINATA classes.
        Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ' Only view definition is granted; this property issues no execute grant for the
            ' procedure.
            ScriptGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
        End Get
    End Property
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Dim StringaSql As String
        StringaSql = vbNullString
        ' vbNullString is Nothing, which & treats as empty text. The leading spaces keep each
        ' parameter apart from the previous fragment.
        StringaSql = StringaSql & "   @Ritorno [int] OUTPUT,"
        StringaSql = StringaSql & "   @StringaErrore [nvarchar](4000) OUTPUT,"
        ' There is no comma after the last parameter, because the next fragment opens the WITH
        ' clause.
        StringaSql = StringaSql & "   @SIDOrganizzazione [uniqueidentifier]"
        StringaSql = StringaSql & " WITH EXECUTE AS OWNER"
        StringaSql = StringaSql & " AS"
        ' The CLR method reached here is matched to these parameters by position and type, so
        ' reordering the list also requires changing that method.
        StringaSql = StringaSql & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return StringaSql


    End Function
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Dim StringaServicePack As String = ""
        ' Traced for this class: " CREATE PROCEDURE [dbo].[SPReplicaOrganizzazioneCambiaStatus]
        ' @Ritorno [int] OUTPUT,   @StringaErrore [nvarchar](4000) OUTPUT,   @SIDOrganizzazione
        ' [uniqueidentifier] WITH EXECUTE AS OWNER AS EXTERNAL NAME ...".
        StringaServicePack &= " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
        Return StringaServicePack
    End Function
    ''' <summary>
    ''' This is identical to the 2.5.9 list.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Dim StringaSql As String
        StringaSql = vbNullString
        StringaSql = StringaSql & "   @Ritorno [int] OUTPUT,"
        StringaSql = StringaSql & "   @StringaErrore [nvarchar](4000) OUTPUT,"
        StringaSql = StringaSql & "   @SIDOrganizzazione [uniqueidentifier]"
        StringaSql = StringaSql & " WITH EXECUTE AS OWNER"
        StringaSql = StringaSql & " AS"
        StringaSql = StringaSql & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return StringaSql


    End Function
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Dim StringaServicePack As String = ""
        StringaServicePack &= " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
        Return StringaServicePack
    End Function
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim StringaSql As String
        StringaSql = vbNullString
        StringaSql = StringaSql & "   @Ritorno [int] OUTPUT,"
        StringaSql = StringaSql & "   @StringaErrore [nvarchar](4000) OUTPUT,"
        ' In 3.5.0 this bit becomes the third parameter, which moves @SIDOrganizzazione to fourth;
        ' the bound CLR method must follow.
        StringaSql = StringaSql & "   @SwTestaDirittiEsecuzione [bit],"
        StringaSql = StringaSql & "   @SIDOrganizzazione [uniqueidentifier]"
        StringaSql = StringaSql & " WITH EXECUTE AS OWNER"
        StringaSql = StringaSql & " AS"
        StringaSql = StringaSql & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return StringaSql


    End Function
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim StringaServicePack As String = ""
        ' Uses the 3.5.0 list; the 2.5.9 and 3.0.0 scripts stay unaffected by its extra flag.
        StringaServicePack &= " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
        Return StringaServicePack
    End Function
End Class
