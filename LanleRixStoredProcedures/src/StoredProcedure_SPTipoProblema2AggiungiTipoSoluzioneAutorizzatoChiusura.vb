''' <summary>
''' Level-2 add procedure. It has the same list as the level-2 remove procedure: two problem
''' SIDs, then three solution SIDs.
''' </summary>
Public Class StoredProcedure_SPTipoProblema2AggiungiTipoSoluzioneAutorizzatoChiusura
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Sets the same kind and creation version as the level-2 create and delete procedures; only
    ''' the name differs.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPTipoProblema2AggiungiTipoSoluzioneAutorizzatoChiusura"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' Same grants as the level-2 create and delete procedures: view definition to UtentiPublic and
    ''' execute to SupervisoriLanleRix, one statement per line.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim StringaGrant As String
            StringaGrant = ""
            StringaGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            StringaGrant = StringaGrant & "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "]"
            Return StringaGrant
        End Get
    End Property

    ''' <summary>
    ''' Nine parameters, none with a default, so every call must pass all three solution SIDs.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' Problem SIDs precede solution SIDs, so the CLR method must declare them in the same
        ' order.
        Return "   @Ritorno [int] OUTPUT," & _
                "   @StringaErrore [nvarchar](4000) OUTPUT," & _
                 "   @SwTestaDirittiEsecuzione [bit]," & _
                "   @SIDOrganizzazione [uniqueidentifier]," & _
                "   @SIDTipoProblema1 [uniqueidentifier]," & _
                "   @SIDTipoProblema2 [uniqueidentifier]," & _
                "   @SIDTipoSoluzione1 [uniqueidentifier]," & _
                "   @SIDTipoSoluzione2 [uniqueidentifier]," & _
                "   @SIDTipoSoluzione3 [uniqueidentifier]" & _
                " WITH EXECUTE AS OWNER" & _
                " AS" & _
                " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

    End Function

End Class
