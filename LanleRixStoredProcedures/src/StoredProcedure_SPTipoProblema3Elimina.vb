''' <summary>
''' Describes SPTipoProblema3Elimina, a CLR stored procedure created with schema 3.5.0.
''' ScriptServicePack_3_5_0 combines a CREATE PROCEDURE header with the parameters and the EXTERNAL
''' NAME binding. ScriptGrant lets UtentiPublic view the definition and lets SupervisoriLanleRix
''' execute it.
''' </summary>
Public Class StoredProcedure_SPTipoProblema3Elimina
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPTipoProblema3Elimina"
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
        ' Deletion at level 3 needs only the three SIDTipoProblema values. These follow the
        ' @Ritorno, @StringaErrore, @SwTestaDirittiEsecuzione and @SIDOrganizzazione header that
        ' opens every signature here.
        Return "   @Ritorno [int] OUTPUT," & _
                "   @StringaErrore [nvarchar](4000) OUTPUT," & _
                "   @SwTestaDirittiEsecuzione [bit]," & _
                "   @SIDOrganizzazione [uniqueidentifier]," & _
                "   @SIDTipoProblema1 [uniqueidentifier]," & _
                "   @SIDTipoProblema2 [uniqueidentifier]," & _
                "   @SIDTipoProblema3 [uniqueidentifier]" & _
                " WITH EXECUTE AS OWNER" & _
                " AS" & _
                " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        ' The header and parameter text are joined directly; each parameter fragment begins with
        ' spaces, which keep the tokens apart.
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

    End Function

End Class
