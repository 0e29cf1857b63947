''' <summary>
''' Describes the SQL Server stored procedure SPTipoProblema1Elimina as a database element created
''' with schema 3.5.0. ScriptServicePack_3_5_0 puts a CREATE PROCEDURE header in front of the text
''' from ScriptCreazioneParametri_3_5_0, giving a CLR procedure bound to the assembly method of the
''' same name. ScriptGrant supplies the permissions that go with it.
''' </summary>
Public Class StoredProcedure_SPTipoProblema1Elimina
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPTipoProblema1Elimina"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim StringaGrant As String
            StringaGrant = ""
            ' Both statements come back in one string, separated only by a bare carriage return
            ' (vbCr), not CR+LF. View definition goes to UtentiPublic and execute goes to
            ' SupervisoriLanleRix alone.
            StringaGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            StringaGrant = StringaGrant & "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "]"
            Return StringaGrant
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "   @Ritorno [int] OUTPUT," & _
                "   @StringaErrore [nvarchar](4000) OUTPUT," & _
                "   @SwTestaDirittiEsecuzione [bit]," & _
                "   @SIDOrganizzazione [uniqueidentifier]," & _
                "   @SIDTipoProblema1 [uniqueidentifier]" & _
                " WITH EXECUTE AS OWNER" & _
                " AS" & _
                " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

    End Function
End Class
