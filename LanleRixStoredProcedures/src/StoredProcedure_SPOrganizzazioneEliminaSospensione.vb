' Generates the SQL that defines a CLR-backed stored procedure and its permissions for three
' schema versions. The constructor stores the database name and creation version on
' ElementoDatabaseGenerico, and every script here reads NomeOggetto back from there. Each
' ScriptServicePack_X joins a CREATE PROCEDURE header to the ScriptCreazioneParametri_X of the
' same version, and that text ends with the EXTERNAL NAME binding. The 3.5.0 list differs by one
' extra bit parameter, placed before @SIDOrganizzazione.
Imports Microsoft.VisualBasic
Imports System.Data.SqlClient
''' <summary>
''' Describes SPOrganizzazioneEliminaSospensione, created in 2.5.0, with parameter lists for 2.5.9,
''' 3.0.0 and 3.5.0.
''' </summary>
Public Class StoredProcedure_SPOrganizzazioneEliminaSospensione
    Inherits ElementoDatabaseGenerico
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPOrganizzazioneEliminaSospensione"
        ' No removal version is set here, unlike the _ELIMINATA classes, which assign
        ' VersioneDiEliminazione_inherited.
        Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ScriptGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ' Execute goes only to SupervisoriLanleRix. The vbCr above keeps the two grant statements
            ' separate in one string.
            ScriptGrant &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "]"
        End Get
    End Property
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Dim StringaSql As String
        ' vbNullString is Nothing; concatenating with & treats it as empty, so the first fragment
        ' becomes the whole string.
        StringaSql = vbNullString
        StringaSql = StringaSql & "   @Ritorno [int] OUTPUT,"
        StringaSql = StringaSql & "   @StringaErrore [nvarchar](4000) OUTPUT,"
        ' Before 3.5.0, @SIDOrganizzazione is the only input, after the two outputs.
        StringaSql = StringaSql & "   @SIDOrganizzazione [uniqueidentifier]"
        ' EXECUTE AS OWNER runs the procedure body under the identity of the procedure's owner
        ' rather than the caller's.
        StringaSql = StringaSql & " WITH EXECUTE AS OWNER"
        StringaSql = StringaSql & " AS"
        ' The method named in EXTERNAL NAME must have parameters matching this list in order and
        ' type, since SQL Server binds them by position.
        StringaSql = StringaSql & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return StringaSql


    End Function
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Dim StringaServicePack As String = ""
        ' Traced for this class, the result starts " CREATE PROCEDURE
        ' [dbo].[SPOrganizzazioneEliminaSospensione]   @Ritorno [int] OUTPUT," and ends
        ' "...StoredProcedures].[SPOrganizzazioneEliminaSospensione]".
        StringaServicePack &= " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
        Return StringaServicePack
    End Function
    ''' <summary>
    ''' Returns the same text as the 2.5.9 list, but as a separate override, so either version can
    ''' change without touching the other.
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
        ' Added in 3.5.0 as the third parameter, so the CLR method bound below must take this bit
        ' right after the two outputs.
        StringaSql = StringaSql & "   @SwTestaDirittiEsecuzione [bit],"
        StringaSql = StringaSql & "   @SIDOrganizzazione [uniqueidentifier]"
        StringaSql = StringaSql & " WITH EXECUTE AS OWNER"
        StringaSql = StringaSql & " AS"
        StringaSql = StringaSql & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return StringaSql


    End Function
    ''' <summary>
    ''' The output parameters come first in every version of this procedure, so only the inputs
    ''' shift.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim StringaServicePack As String = ""
        ' Pairs with ScriptCreazioneParametri_3_5_0 above; pointing it at an older list would
        ' create the procedure without @SwTestaDirittiEsecuzione.
        StringaServicePack &= " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
        Return StringaServicePack
    End Function
End Class
