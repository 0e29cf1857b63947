''' <summary>
''' Builds the script that declares a CLR stored procedure from schema 3.5.0 taking domain and user
''' names, approval notes and an expiry datetime. Execute is granted only to supervisors.
''' ScriptServicePack_3_5_0 puts CREATE PROCEDURE in front of ScriptCreazioneParametri_3_5_0.
''' </summary>
Public Class StoredProcedure_SPOrganizzazioneAmministratoreLocaleGlobaleApprova
    Inherits ElementoDatabaseGenerico
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        MyBase.TipoOggetto_inherited = Global.LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
        MyBase.NomeOggetto_inherited = "SPOrganizzazioneAmministratoreLocaleGlobaleApprova"
        MyBase.VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim sContenitore As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' Operators are not included in this execute grant.
            sContenitore = sContenitore & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"
            Return sContenitore
        End Get
    End Property
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' @NoteApprovazione uses nvarchar(max), the only unbounded string in this list, and
        ' @DataScadenzaApprovazione is [datetime] in last position.
        Return "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SwTestaDirittiEsecuzione [bit]," &
            "   @SIDOrganizzazione [uniqueidentifier]," &
            "   @NomeDominio [nvarchar](4000)," &
            "   @NomeUtente [nvarchar](4000)," &
            "   @NoteApprovazione [nvarchar](max)," &
            "   @DataScadenzaApprovazione [datetime]" &
            " WITH EXECUTE AS OWNER" &
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    Public Overrides Function ScriptServicePack_3_5_0() As String
        ' Grants are not part of this text; they come from ScriptGrant.
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
    End Function
End Class
