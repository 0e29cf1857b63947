''' <summary>
''' Declares the CLR-backed stored procedure SPChiamataRimuoviWorkinfo, created at schema 3.5.0. It
''' has the same parameter list as SPChiamataMiaRimuoviWorkinfo, but execute is granted to
''' SupervisoriLanleRix instead of UtentiPublic. The constructor fills the inherited type, name and
''' version fields, and ScriptServicePack_3_5_0 concatenates the CREATE PROCEDURE header with
''' ScriptCreazioneParametri_3_5_0.
''' </summary>
Public Class StoredProcedure_SPChiamataRimuoviWorkinfo
    Inherits ElementoDatabaseGenerico

    Public Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        ' !!! ATTENZIONE: Modificare in accordo.... !!!
        ' ElementoPrincipale ==> Sub New
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPChiamataRimuoviWorkinfo"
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
        ' Fragments are joined without line breaks, but each starts with spaces, so the
        ' concatenation still separates tokens, e.g. "OUTPUT,   @StringaErrore".
        Script = "   @Ritorno [int] OUTPUT,"
        Script = Script & "   @StringaErrore [nvarchar](4000) OUTPUT,"
        Script = Script & "   @SwTestaDirittiEsecuzione [bit],"
        Script = Script & "   @SIDOrganizzazione [uniqueidentifier],"
        Script = Script & "   @SIDTipoChiamata [uniqueidentifier],"
        Script = Script & "   @AnnoRiferimento [smallint],"
        Script = Script & "   @NumeroChiamata [int],"
        Script = Script & "   @DataCreazione [datetime],"
        Script = Script & "   @SIDUnico [uniqueidentifier]"
        Script = Script & " WITH EXECUTE AS OWNER"
        Script = Script & " AS"
        Script = Script & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
        Return Script
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        ' The result reads " CREATE PROCEDURE [dbo].[SPChiamataRimuoviWorkinfo]   @Ritorno [int]
        ' OUTPUT, ..."; the leading spaces of the parameter text separate it from the closing
        ' bracket.
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
    End Function

End Class
