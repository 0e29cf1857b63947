''' <summary>
''' Defines SPTipoProblema3AggiungiTipoSoluzioneAutorizzatoChiusura as a CLR stored procedure that
''' is part of schema 3.5.0. ScriptServicePack_3_5_0 builds the full CREATE PROCEDURE statement from
''' the parameter and binding text. ScriptGrant returns the permissions to apply after creation.
''' </summary>
Public Class StoredProcedure_SPTipoProblema3AggiungiTipoSoluzioneAutorizzatoChiusura
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPTipoProblema3AggiungiTipoSoluzioneAutorizzatoChiusura"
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
        ' WITH EXECUTE AS OWNER makes the CLR body run under the procedure owner's security
        ' context, so a caller needs only the execute permission from ScriptGrant. The three
        ' SIDTipoProblema levels come before the three solution SIDs.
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
        ' The header ends with ']' and the parameter text begins with spaces, so the two join
        ' cleanly into valid T-SQL.
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

    End Function

End Class
