''' <summary>
''' Scripts the CLR stored procedure SPTipoProblema2RimuoviTipoSoluzioneAutorizzatoChiusura, created
''' with schema 3.5.0. ScriptServicePack_3_5_0 joins a CREATE PROCEDURE header to the parameter list
''' and EXTERNAL NAME binding from ScriptCreazioneParametri_3_5_0. ScriptGrant returns the
''' view-definition and execute permissions as a single string.
''' </summary>
Public Class StoredProcedure_SPTipoProblema2RimuoviTipoSoluzioneAutorizzatoChiusura
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPTipoProblema2RimuoviTipoSoluzioneAutorizzatoChiusura"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim StringaGrant As String
            StringaGrant = ""
            ' Same grant shape as the other level-2 and level-3 procedures: execute goes to
            ' SupervisoriLanleRix only.
            StringaGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            StringaGrant = StringaGrant & "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "]"
            Return StringaGrant
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' This list adds @SIDTipoProblema2 after @SIDTipoProblema1, compared with the level-1
        ' removal procedure. The fragments are joined with no separator, so the leading space in
        ' each piece keeps keywords apart; without it, ' AS' & ' EXTERNAL NAME' would turn into
        ' ASEXTERNAL.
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
        ' NomeOggetto appears both here and in the EXTERNAL NAME clause, so the SQL name and the
        ' assembly method name always match.
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

    End Function

End Class
