''' <summary>
''' Declares the CLR-backed stored procedure SPTipoWorkInfoCreaOModifica, with a creation version of
''' 3.0.2 and an elimination version of 3.5.0 set in inherited fields. Only the 3.0.2 step is
''' scripted: ScriptServicePack_3_0_2 appends ScriptCreazioneParametri_3_0_2 to the CREATE PROCEDURE
''' header. ScriptGrant gives view definition to UtentiPublic and execute to SupervisoriLanleRix.
''' </summary>
Public Class StoredProcedure_SPTipoWorkInfoCreaOModifica_ELIMINATA
    Inherits ElementoDatabaseGenerico

    Public Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        ' !!! ATTENZIONE: Modificare in accordo.... !!!
        ' ElementoPrincipale ==> Sub New
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        ' The object name drops the _ELIMINATA suffix of the class. This is the name used in the
        ' generated SQL and as the CLR method name.
        Me.NomeOggetto_inherited = "SPTipoWorkInfoCreaOModifica"
        Me.VersioneDiCreazione_inherited = New Version(3, 0, 2)
        Me.VersioneDiEliminazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim TestoScript As String
            TestoScript = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & Chr(13)
            TestoScript = TestoScript & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & SupervisoriLanleRix & "]"
            Return TestoScript
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_0_2() As String
        Dim Script As String
        Script = "   @Ritorno [int] OUTPUT,"
        Script = Script & "   @StringaErrore [nvarchar](4000) OUTPUT,"
        Script = Script & "   @SIDOrganizzazione [uniqueidentifier],"
        ' This 3.0.2 signature has no @SwTestaDirittiEsecuzione, so @SIDOrganizzazione follows the
        ' two OUTPUT parameters directly.
        Script = Script & "   @SIDTipoWorkInfo [uniqueidentifier],"
        Script = Script & "   @DescrizioneTipoWorkInfo [nvarchar](4000)"
        Script = Script & " WITH EXECUTE AS OWNER"
        Script = Script & " AS"
        Script = Script & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
        Return Script
    End Function

    Public Overrides Function ScriptServicePack_3_0_2() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_2
    End Function

End Class
