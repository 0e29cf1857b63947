''' <summary>
''' Describes the SQL Server CLR stored procedure SPChiamataLogModificheElimina so the schema
''' tooling can emit its creation script and permissions. The constructor stores the type, name and
''' creation version in the base class. ScriptGrant builds the GRANT text. Two signature pairs are
''' kept, suffixed 3_0_1 and 3_5_0, and each ScriptServicePack function prepends CREATE PROCEDURE
''' only to the ScriptCreazioneParametri function with its own suffix.
''' </summary>
Public Class StoredProcedure_SPChiamataLogModificheElimina
    Inherits ElementoDatabaseGenerico
    Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        MyBase.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
        MyBase.NomeOggetto_inherited = "SPChiamataLogModificheElimina"
        ' Creation version 3.0.1 matches the earliest signature pair below.
        MyBase.VersioneDiCreazione_inherited = New System.Version(3, 0, 1)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim StrScriptGrant As String

            ' Only a view-definition grant is built here, with no execute grant appended as in the
            ' ticket-evaluation classes.
            StrScriptGrant = "grant view definition on [dbo].[" & MyBase.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr

            Return StrScriptGrant
        End Get
    End Property

    ''' <summary>
    ''' Parameter order and types must match the .NET method named in EXTERNAL NAME, because SQL
    ''' Server binds CLR procedure parameters to that method's signature by position.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_1() As String
        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @AnnoRiferimento [smallint]," & _
            "   @NumeroChiamata [int]" & _
         " WITH EXECUTE AS OWNER" & _
         " AS" & _
         " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & MyBase.NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_0_1() As String
        Return _
        " CREATE PROCEDURE [dbo].[" & MyBase.NomeOggetto & "]" & ScriptCreazioneParametri_3_0_1()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SwTestaDirittiEsecuzione [bit]," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDTipoChiamata [uniqueidentifier]," & _
            "   @AnnoRiferimento [smallint]," & _
            "   @NumeroChiamata [int]" & _
         " WITH EXECUTE AS OWNER" & _
         " AS" & _
         " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & MyBase.NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return _
        " CREATE PROCEDURE [dbo].[" & MyBase.NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class
