''' <summary>
''' Declares the CLR-backed stored procedure SPTipoProblema2AggiungiTipoSospensioneAutorizzato for
''' schema 3.5.0 and its permissions. The constructor writes type, name and creation version to
''' inherited fields, and ScriptGrant returns a two-statement grant script. ScriptServicePack_3_5_0
''' yields the CREATE PROCEDURE text by appending ScriptCreazioneParametri_3_5_0 to the header.
''' </summary>
Public Class StoredProcedure_SPTipoProblema2AggiungiTipoSospensioneAutorizzato
    Inherits ElementoDatabaseGenerico

    Public Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        ' !!! ATTENZIONE: Modificare in accordo.... !!!
        ' ElementoPrincipale ==> Sub New
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPTipoProblema2AggiungiTipoSospensioneAutorizzato"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim TestoScript As String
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
        Script = Script & "   @SIDTipoProblema1 [uniqueidentifier],"
        ' @SIDTipoProblema2 sits between @SIDTipoProblema1 and @SIDSospensione. Because the CLR
        ' parameters are matched by position, moving it needs the same move in the CLR method.
        Script = Script & "   @SIDTipoProblema2 [uniqueidentifier],"
        Script = Script & "   @SIDSospensione [uniqueidentifier]"
        Script = Script & " WITH EXECUTE AS OWNER"
        Script = Script & " AS"
        ' The brackets keep the dotted namespace LanleRix.Database.StoredProcedures as a single
        ' class name in the three-part assembly.class.method reference.
        Script = Script & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
        Return Script
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
    End Function

End Class
