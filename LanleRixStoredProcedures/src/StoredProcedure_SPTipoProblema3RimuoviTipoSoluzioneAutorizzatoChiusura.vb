''' <summary>
''' Scripts the CLR stored procedure SPTipoProblema3RimuoviTipoSoluzioneAutorizzatoChiusura, created
''' with schema 3.5.0. The constructor records the name, kind and version. ScriptServicePack_3_5_0
''' turns the text from ScriptCreazioneParametri_3_5_0 into a complete CREATE PROCEDURE statement,
''' and ScriptGrant returns the permissions for it.
''' </summary>
Public Class StoredProcedure_SPTipoProblema3RimuoviTipoSoluzioneAutorizzatoChiusura
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPTipoProblema3RimuoviTipoSoluzioneAutorizzatoChiusura"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim StringaGrant As String
            StringaGrant = ""
            StringaGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            StringaGrant = StringaGrant & "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "]"
            Return StringaGrant
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' The parameters and their order are the same as in
        ' SPTipoProblema3AggiungiTipoSoluzioneAutorizzatoChiusura. Only the EXTERNAL NAME target
        ' differs, because it is taken from NomeOggetto.
        Return "   @Ritorno [int] OUTPUT," & _
                "   @StringaErrore [nvarchar](4000) OUTPUT," & _
                 "   @SwTestaDirittiEsecuzione [bit]," & _
                "   @SIDOrganizzazione [uniqueidentifier]," & _
                "   @SIDTipoProblema1 [uniqueidentifier]," & _
                "   @SIDTipoProblema2 [uniqueidentifier]," & _
                "   @SIDTipoProblema3 [uniqueidentifier]," & _
                "   @SIDTipoSoluzione1 [uniqueidentifier]," & _
                "   @SIDTipoSoluzione2 [uniqueidentifier]," & _
                "   @SIDTipoSoluzione3 [uniqueidentifier]" & _
                " WITH EXECUTE AS OWNER" & _
                " AS" & _
                " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        ' The [dbo] schema is fixed here and in ScriptGrant, so both scripts always refer to the
        ' same object.
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

    End Function
End Class
