Public Class StoredProcedure_SPTipoProblema1RimuoviServizioEnterpriseAutorizzato
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.StoredProcedure
        NomeOggetto_inherited = "SPTipoProblema1RimuoviServizioEnterpriseAutorizzato"
        ' These are set after the base constructor runs, so they override whatever MyBase.New may
        ' have assigned.
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Letture As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Dim Esecuzioni As String = "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            Return Letture & Esecuzioni
        End Get
    End Property

    ''' <summary>
    ''' Each fragment begins with spaces and none contains a line break, so the result is a single
    ''' line of SQL; only the last parameter omits its comma.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim ScriptCreazione As String = ""
        ScriptCreazione &= "   @Ritorno [int] OUTPUT,"
        ScriptCreazione &= "   @StringaErrore [nvarchar](4000) OUTPUT,"
        ScriptCreazione &= "   @SwTestaDirittiEsecuzione [bit],"
        ScriptCreazione &= "   @SIDOrganizzazione [uniqueidentifier],"
        ScriptCreazione &= "   @SIDTipoProblema1 [uniqueidentifier],"
        ScriptCreazione &= "   @SIDServizioEnterprise [uniqueidentifier]"
        ScriptCreazione &= " WITH EXECUTE AS OWNER"
        ScriptCreazione &= " AS"
        ScriptCreazione &= " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return ScriptCreazione
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String

        Dim ScriptCreazione As String
        ' Returns, for example, " CREATE PROCEDURE [dbo].[name]   @Ritorno [int] OUTPUT, ..." as
        ' one line.
        ScriptCreazione = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]"
        ScriptCreazione &= ScriptCreazioneParametri_3_5_0()
        Return ScriptCreazione
    End Function
End Class
