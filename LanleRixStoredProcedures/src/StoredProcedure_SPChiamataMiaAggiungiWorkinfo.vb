''' <summary>
''' Declares the SQL Server stored procedure SPChiamataMiaAggiungiWorkinfo, created in schema 3.5.0,
''' as a binding to a CLR method, together with the permissions on it. The constructor records type,
''' name and creation version in inherited fields. ScriptServicePack_3_5_0 puts the CREATE PROCEDURE
''' header in front of the text from ScriptCreazioneParametri_3_5_0. Its parameter list is the same
''' as SPChiamataAggiungiWorkinfo's.
''' </summary>
Public Class StoredProcedure_SPChiamataMiaAggiungiWorkinfo
    Inherits ElementoDatabaseGenerico

    Public Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        ' !!! ATTENZIONE: Modificare in accordo.... !!!
        ' ElementoPrincipale ==> Sub New
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPChiamataMiaAggiungiWorkinfo"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim TestoScript As String
            TestoScript = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & Chr(13)
            ' Unlike SPChiamataAggiungiWorkinfo, execute goes to UtentiPublic as well, not to
            ' SupervisoriLanleRix.
            TestoScript = TestoScript & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]"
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
        ' The last parameter has no trailing comma because WITH follows; a new parameter appended
        ' after it needs a comma added to this line.
        Script = Script & "   @SwPublic [bit]"
        Script = Script & " WITH EXECUTE AS OWNER"
        Script = Script & " AS"
        Script = Script & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
        Return Script
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
    End Function

End Class
