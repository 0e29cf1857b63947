''' <summary>
''' Declares the CLR-backed stored procedure SPChiamataMiaRimuoviWorkinfo for schema 3.5.0 and its
''' permissions. The constructor stores type, name and creation version in inherited fields.
''' ScriptServicePack_3_5_0 builds the full CREATE PROCEDURE statement by appending
''' ScriptCreazioneParametri_3_5_0 to the header, and ScriptGrant returns two GRANT statements.
''' </summary>
Public Class StoredProcedure_SPChiamataMiaRimuoviWorkinfo
    Inherits ElementoDatabaseGenerico

    Public Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        ' !!! ATTENZIONE: Modificare in accordo.... !!!
        ' ElementoPrincipale ==> Sub New
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPChiamataMiaRimuoviWorkinfo"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim TestoScript As String
            ' View definition and execute are granted to the public users role.
            TestoScript = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & Chr(13)
            TestoScript = TestoScript & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & Chr(13)
            Return TestoScript
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Script As String
        Script = "   @Ritorno [int] OUTPUT,"
        Script = Script & "   @StringaErrore [nvarchar](4000) OUTPUT,"
        Script = Script & "   @SwTestaDirittiEsecuzione [bit],"
        Script = Script & "   @SIDOrganizzazione [uniqueidentifier],"
        Script = Script & "   @SIDTipoChiamata [uniqueidentifier],"
        Script = Script & "   @AnnoRiferimento [smallint],"
        Script = Script & "   @NumeroChiamata [int],"
        ' The add procedures end with @TestoWorkInfo and @SwPublic, but this one ends with
        ' @DataCreazione and @SIDUnico. Order and types here must line up one-for-one with the CLR
        ' method's parameters, since they are matched by position.
        Script = Script & "   @DataCreazione [datetime],"
        Script = Script & "   @SIDUnico [uniqueidentifier]"
        ' WITH EXECUTE AS OWNER makes the procedure run under its owner's security context rather
        ' than the caller's.
        Script = Script & " WITH EXECUTE AS OWNER"
        Script = Script & " AS"
        Script = Script & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
        Return Script
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
    End Function

End Class
