Public Class StoredProcedure_SPHardwareProfiloLocaleAggiuntaManuale
    Inherits ElementoDatabaseGenerico
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        MyBase.TipoOggetto_inherited = Global.LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
        MyBase.NomeOggetto_inherited = "SPHardwareProfiloLocaleAggiuntaManuale"
        MyBase.VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim sContenitore As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' Execute is granted to both the supervisors and the operators principals in one
            ' comma-separated statement.
            sContenitore = sContenitore & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "]"
            Return sContenitore
        End Get
    End Property
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' Each fragment ends with a comma except the last parameter; when adding a parameter the
        ' comma must move, or the text before WITH becomes a syntax error.
        Return "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SwTestaDirittiEsecuzione [bit]," &
            "   @SIDOrganizzazione [uniqueidentifier]," &
            "   @SIDHardware [uniqueidentifier]," &
            "   @NomeProfilo [nvarchar](100)" &
            " WITH EXECUTE AS OWNER" &
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
    End Function
End Class
