''' <summary>
''' Declares the CLR-backed stored procedure SPTipoProblema1AggiungiTipoSospensioneAutorizzato,
''' created at schema 3.5.0, and the grants on it. ScriptServicePack_3_5_0 builds the CREATE
''' PROCEDURE statement from a fixed header plus ScriptCreazioneParametri_3_5_0. The EXTERNAL NAME
''' clause in that text binds the procedure to the CLR method of the same name.
''' </summary>
Public Class StoredProcedure_SPTipoProblema1AggiungiTipoSospensioneAutorizzato
    Inherits ElementoDatabaseGenerico

    Public Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        ' !!! ATTENZIONE: Modificare in accordo.... !!!
        ' ElementoPrincipale ==> Sub New
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPTipoProblema1AggiungiTipoSospensioneAutorizzato"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim TestoScript As String
            TestoScript = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & Chr(13)
            ' Execute is limited to SupervisoriLanleRix; UtentiPublic only gets view definition.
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
        ' Three uniqueidentifier inputs follow the shared head of @Ritorno, @StringaErrore and
        ' @SwTestaDirittiEsecuzione. The TipoProblema2 variant inserts @SIDTipoProblema2 between
        ' @SIDTipoProblema1 and @SIDSospensione.
        Script = Script & "   @SIDTipoProblema1 [uniqueidentifier],"
        Script = Script & "   @SIDSospensione [uniqueidentifier]"
        Script = Script & " WITH EXECUTE AS OWNER"
        Script = Script & " AS"
        Script = Script & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
        Return Script
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
    End Function

End Class
