' Describes a CLR stored procedure that is first created at schema version 3.0.0 and whose
' parameter list changes at 3.5.0, and builds its grant and creation scripts. Each
' ScriptServicePack_x method puts CREATE PROCEDURE [dbo].[name] in front of the matching
' ScriptCreazioneParametri_x, so each version's script depends only on its own parameter list.
Imports Microsoft.VisualBasic
Imports System.Data.SqlClient
Public Class StoredProcedure_SPReplicaOrganizzazioneCambiaHardwareServerModifica
    Inherits ElementoDatabaseGenerico
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPReplicaOrganizzazioneCambiaHardwareServerModifica"
        Me.VersioneDiCreazione_inherited = New Version(3, 0, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ' Yields one statement ended by a bare carriage return, such as grant view definition
            ' on [dbo].[SPReplicaOrganizzazioneCambiaHardwareServerModifica] to [ followed by the
            ' UtentiPublic value and ].
            ScriptGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
        End Get
    End Property
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Dim StringaSql As String
        StringaSql = vbNullString
        ' Each fragment carries its own leading spaces and trailing comma, so the last parameter
        ' must have no comma. The list is not in parentheses, which T-SQL allows.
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
        StringaServicePack &= " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
        Return StringaServicePack
    End Function
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim StringaSql As String
        StringaSql = vbNullString
        StringaSql = StringaSql & "   @Ritorno [int] OUTPUT,"
        StringaSql = StringaSql & "   @StringaErrore [nvarchar](4000) OUTPUT,"
        ' At 3.5.0 @NomeNuovoServer is dropped and a bit flag is inserted before
        ' @SIDOrganizzazione. The EXTERNAL NAME target stays the same, so the assembly method must
        ' accept this new order.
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
