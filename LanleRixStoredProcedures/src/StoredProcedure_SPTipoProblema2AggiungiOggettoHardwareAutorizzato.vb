Public Class StoredProcedure_SPTipoProblema2AggiungiOggettoHardwareAutorizzato
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.StoredProcedure
        NomeOggetto_inherited = "SPTipoProblema2AggiungiOggettoHardwareAutorizzato"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            ' Two grants are joined by vbCr: view definition to FunzioniComuni35.UtentiPublic, and
            ' execute to FunzioniComuni35.SupervisoriLanleRix.
            Dim Letture As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Dim Esecuzioni As String = "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            Return Letture & Esecuzioni
        End Get
    End Property

    ''' <summary>
    ''' There are seven parameters. Their order and types must stay aligned with the CLR method's
    ''' signature, which SQL Server matches by position.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim ScriptCreazione As String = ""
        ScriptCreazione &= "   @Ritorno [int] OUTPUT,"
        ScriptCreazione &= "   @StringaErrore [nvarchar](4000) OUTPUT,"
        ScriptCreazione &= "   @SwTestaDirittiEsecuzione [bit],"
        ScriptCreazione &= "   @SIDOrganizzazione [uniqueidentifier],"
        ScriptCreazione &= "   @SIDTipoProblema1 [uniqueidentifier],"
        ScriptCreazione &= "   @SIDTipoProblema2 [uniqueidentifier],"
        ScriptCreazione &= "   @SIDHardware [uniqueidentifier]"
        ScriptCreazione &= " WITH EXECUTE AS OWNER"
        ScriptCreazione &= " AS"
        ScriptCreazione &= " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return ScriptCreazione
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String

        Dim ScriptCreazione As String
        ' The header's leading space and the parameters' own leading spaces keep the bracketed
        ' name and @Ritorno apart without a line break.
        ScriptCreazione = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]"
        ScriptCreazione &= ScriptCreazioneParametri_3_5_0()
        Return ScriptCreazione

    End Function
End Class
