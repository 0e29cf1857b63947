Public Class StoredProcedure_SPTipoProblema1RimuoviPostazioneAutorizzata
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.StoredProcedure
        NomeOggetto_inherited = "SPTipoProblema1RimuoviPostazioneAutorizzata"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            ' This string ends in vbCr, so the execute grant starts on its own line once the two
            ' are concatenated.
            Dim Letture As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Dim Esecuzioni As String = "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            Return Letture & Esecuzioni
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim ScriptCreazione As String = ""
        ScriptCreazione &= "   @Ritorno [int] OUTPUT,"
        ' 4000 is the largest bounded length nvarchar accepts, so @StringaErrore can hold up to
        ' 4000 characters.
        ScriptCreazione &= "   @StringaErrore [nvarchar](4000) OUTPUT,"
        ScriptCreazione &= "   @SwTestaDirittiEsecuzione [bit],"
        ScriptCreazione &= "   @SIDOrganizzazione [uniqueidentifier],"
        ScriptCreazione &= "   @SIDTipoProblema1 [uniqueidentifier],"
        ScriptCreazione &= "   @SIDPostazione [uniqueidentifier]"
        ScriptCreazione &= " WITH EXECUTE AS OWNER"
        ScriptCreazione &= " AS"
        ScriptCreazione &= " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return ScriptCreazione
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String

        Dim ScriptCreazione As String
        ' The dbo schema is fixed; only the object name varies between procedures.
        ScriptCreazione = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]"
        ScriptCreazione &= ScriptCreazioneParametri_3_5_0()
        Return ScriptCreazione
    End Function
End Class
