' Describes a CLR stored procedure introduced at schema version 3.5.0, with its grant statement
' and a 3.5.0 creation script. ScriptServicePack_3_5_0 puts CREATE PROCEDURE [dbo].[name] in front
' of the parameter list and assembly binding returned by ScriptCreazioneParametri_3_5_0.
Imports Microsoft.VisualBasic
Imports System.Data.SqlClient
Public Class StoredProcedure_SPReplicaOrganizzazioneCambiaTicketServerModifica
    Inherits ElementoDatabaseGenerico
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPReplicaOrganizzazioneCambiaTicketServerModifica"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ' View definition lets UtentiPublic read the procedure's metadata but not run it. vbCr
            ' ends the statement so that several grants can be joined.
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
        StringaSql = StringaSql & " WITH EXECUTE AS OWNER"
        StringaSql = StringaSql & " AS"
        ' The three bracketed segments name the assembly, the class and the method. The method
        ' segment reuses NomeOggetto, so renaming the object also changes which CLR method it
        ' binds to.
        StringaSql = StringaSql & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return StringaSql


    End Function
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim StringaServicePack As String = ""
        StringaServicePack &= " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
        Return StringaServicePack
    End Function
End Class
