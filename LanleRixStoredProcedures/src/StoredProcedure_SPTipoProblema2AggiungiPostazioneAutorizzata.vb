Public Class StoredProcedure_SPTipoProblema2AggiungiPostazioneAutorizzata
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.StoredProcedure
        NomeOggetto_inherited = "SPTipoProblema2AggiungiPostazioneAutorizzata"
        ' The creation version 3.5.0 matches the _3_5_0 suffix of both script methods.
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Letture As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Dim Esecuzioni As String = "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            Return Letture & Esecuzioni
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim ScriptCreazione As String = ""
        ScriptCreazione &= "   @Ritorno [int] OUTPUT,"
        ScriptCreazione &= "   @StringaErrore [nvarchar](4000) OUTPUT,"
        ScriptCreazione &= "   @SwTestaDirittiEsecuzione [bit],"
        ScriptCreazione &= "   @SIDOrganizzazione [uniqueidentifier],"
        ScriptCreazione &= "   @SIDTipoProblema1 [uniqueidentifier],"
        ScriptCreazione &= "   @SIDTipoProblema2 [uniqueidentifier],"
        ScriptCreazione &= "   @SIDPostazione [uniqueidentifier]"
        ' EXECUTE AS OWNER runs the CLR code with the owner's permissions rather than the
        ' caller's.
        ScriptCreazione &= " WITH EXECUTE AS OWNER"
        ScriptCreazione &= " AS"
        ScriptCreazione &= " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return ScriptCreazione
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String

        Dim ScriptCreazione As String
        ' The header and the parameter text are concatenated directly; no separator is added here.
        ScriptCreazione = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]"
        ScriptCreazione &= ScriptCreazioneParametri_3_5_0()
        Return ScriptCreazione
    End Function
End Class
