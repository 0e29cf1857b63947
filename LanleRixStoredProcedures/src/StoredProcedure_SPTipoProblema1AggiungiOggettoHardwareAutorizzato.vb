Public Class StoredProcedure_SPTipoProblema1AggiungiOggettoHardwareAutorizzato
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.StoredProcedure
        NomeOggetto_inherited = "SPTipoProblema1AggiungiOggettoHardwareAutorizzato"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            ' The two statements are joined by a bare vbCr: view definition goes to
            ' FunzioniComuni35.UtentiPublic, and execute goes only to
            ' FunzioniComuni35.SupervisoriLanleRix.
            Dim Letture As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Dim Esecuzioni As String = "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            Return Letture & Esecuzioni
        End Get
    End Property

    ''' <summary>
    ''' The fragments are joined with no line breaks, so each one starts with spaces to keep tokens
    ''' apart, and only the last parameter lacks a comma. The order and types of the parameters must
    ''' match the CLR method named in EXTERNAL NAME.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim ScriptCreazione As String = ""
        ScriptCreazione &= "   @Ritorno [int] OUTPUT,"
        ScriptCreazione &= "   @StringaErrore [nvarchar](4000) OUTPUT,"
        ScriptCreazione &= "   @SwTestaDirittiEsecuzione [bit],"
        ScriptCreazione &= "   @SIDOrganizzazione [uniqueidentifier],"
        ScriptCreazione &= "   @SIDTipoProblema1 [uniqueidentifier],"
        ScriptCreazione &= "   @SIDHardware [uniqueidentifier]"
        ScriptCreazione &= " WITH EXECUTE AS OWNER"
        ScriptCreazione &= " AS"
        ScriptCreazione &= " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return ScriptCreazione
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String

        Dim ScriptCreazione As String
        ' The result reads, for example, " CREATE PROCEDURE [dbo].[name]   @Ritorno [int] OUTPUT,
        ' ...   @SIDHardware [uniqueidentifier] WITH EXECUTE AS OWNER AS EXTERNAL NAME ...".
        ScriptCreazione = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]"
        ScriptCreazione &= ScriptCreazioneParametri_3_5_0()
        Return ScriptCreazione
    End Function
End Class
