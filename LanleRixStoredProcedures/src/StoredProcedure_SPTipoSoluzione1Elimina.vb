Public Class StoredProcedure_SPTipoSoluzione1Elimina
    Inherits ElementoDatabaseGenerico

    Public Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE

        NomeOggetto_inherited = "SPTipoSoluzione1Elimina"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' UtentiPublic may view the definition. Only SupervisoriLanleRix may execute it.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim OutputGRANT As String = ""

            ' The vbCr separates the two statements with a single carriage return and no line
            ' feed.
            OutputGRANT &= "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            OutputGRANT &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            Return OutputGRANT

        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        Return "" &
           "   @Ritorno [int] OUTPUT," &
           "   @StringaErrore [nvarchar](4000) OUTPUT," &
           "   @SwTestaDirittiEsecuzione [bit]," &
           "   @SIDOrganizzazione [uniqueidentifier]," &
           "   @SIDTipoSoluzione1 [uniqueidentifier]" &
           " WITH EXECUTE AS OWNER" &
           " AS" &
           " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String

        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function


End Class
