''' <summary>
''' Declares the SQL Server stored procedure SPChiamataAggiungiWorkinfo for schema 3.5.0 as a CLR
''' procedure, together with the permissions on it. The constructor fixes its type, name and
''' creation version in inherited fields. ScriptServicePack_3_5_0 joins a CREATE PROCEDURE header to
''' the parameter list from ScriptCreazioneParametri_3_5_0, and ScriptGrant yields the grants to run
''' on it.
''' </summary>
Public Class StoredProcedure_SPChiamataAggiungiWorkinfo
    Inherits ElementoDatabaseGenerico

    Public Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        ' !!! ATTENZIONE: Modificare in accordo.... !!!
        ' ElementoPrincipale ==> Sub New
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPChiamataAggiungiWorkinfo"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim TestoScript As String
            ' View definition goes to the UtentiPublic principal and execute only to
            ' SupervisoriLanleRix; the Chr(13) carriage return separates the two GRANT statements.
            TestoScript = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & Chr(13)
            TestoScript = TestoScript & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & SupervisoriLanleRix & "]"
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
        Script = Script & "   @TestoWorkInfo [nvarchar](MAX),"
        Script = Script & "   @SwPublic [bit]"
        Script = Script & " WITH EXECUTE AS OWNER"
        Script = Script & " AS"
        ' The procedure name doubles as the CLR method name, so NomeOggetto must match the method
        ' in LanleRix.Database.StoredProcedures.
        Script = Script & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
        Return Script
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
    End Function

End Class
