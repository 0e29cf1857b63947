' Provides the schema tooling with one CLR stored procedure's T-SQL definition and grants for each
' schema version. The constructor sets the inherited type, name and creation version. Each
' ScriptServicePack_x prepends CREATE PROCEDURE to the output of ScriptCreazioneParametri_x, and
' ScriptGrant gives the permissions. Apart from output and switch parameters, the lists carry only
' @SIDOrganizzazione and @SIDFlag3.
Imports LanleRix.StoredProcedures.BaseDati35
Imports LanleRix.StoredProcedures.FunzioniComuni35
Public Class StoredProcedure_SPFlag3Elimina
    Inherits ElementoDatabaseGenerico
    ''' <summary>
    ''' The schema version is passed to the base constructor first; the inherited fields then mark a
    ''' stored procedure created at 2.5.0.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.new(VersioneSchema)
        TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPFlag3Elimina"
        VersioneDiCreazione_inherited = New Version(2, 5, 0)

    End Sub
    ''' <summary>
    ''' The text is recomputed on every read from the object name and the two role names.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim sTmp As String
            ' vbCr alone splits the two GRANT statements. View definition goes to UtentiPublic,
            ' and execute goes only to SupervisoriLanleRix.
            sTmp = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            sTmp = sTmp & "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "]"
            Return sTmp
        End Get
    End Property
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Dim sTmp As String
        sTmp = "   @Ritorno [int] OUTPUT," & _
               "   @SIDOrganizzazione [uniqueidentifier]," & _
               "   @SIDFlag3 [uniqueidentifier]" & _
               " WITH EXECUTE AS OWNER" & _
               " AS" & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return sTmp
    End Function
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
    End Function
    ''' <summary>
    ''' This list is identical to the 2.5.9 one.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Dim sTmp As String
        sTmp = "   @Ritorno [int] OUTPUT," & _
               "   @SIDOrganizzazione [uniqueidentifier]," & _
               "   @SIDFlag3 [uniqueidentifier]" & _
               " WITH EXECUTE AS OWNER" & _
               " AS" & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return sTmp
    End Function
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_3() As String
        Dim sTmp As String
        sTmp = "   @Ritorno [int] OUTPUT," & _
               "   @StringaErrore [nvarchar](4000) OUTPUT," & _
               "   @SIDOrganizzazione [uniqueidentifier]," & _
               "   @SIDFlag3 [uniqueidentifier]" & _
               " WITH EXECUTE AS OWNER" & _
               " AS" & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return sTmp
    End Function
    Public Overrides Function ScriptServicePack_3_0_3() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_3()
    End Function
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim sTmp As String
        sTmp = "   @Ritorno [int] OUTPUT," & _
               "   @StringaErrore [nvarchar](4000) OUTPUT," & _
               "   @SwTestaDirittiEsecuzione bit," & _
               "   @SIDOrganizzazione [uniqueidentifier]," & _
               "   @SIDFlag3 [uniqueidentifier]" & _
               " WITH EXECUTE AS OWNER" & _
               " AS" & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return sTmp
    End Function
    ''' <summary>
    ''' The 3.5.0 list gets the same CREATE PROCEDURE prefix as the earlier ones.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class
