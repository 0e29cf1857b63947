' Describes one CLR stored procedure for the schema tooling and builds its T-SQL for each schema
' version. The constructor fills the inherited type, name and creation version. Each
' ScriptServicePack_x method puts a CREATE PROCEDURE header in front of the text from the matching
' ScriptCreazioneParametri_x, and ScriptGrant supplies the permissions. Only the parameter list
' changes from one version to the next.
Imports LanleRix.StoredProcedures.BaseDati35
Imports LanleRix.StoredProcedures.FunzioniComuni35
Public Class StoredProcedure_SPFlag1CreaOModifica
    Inherits ElementoDatabaseGenerico
    ''' <summary>
    ''' The base constructor takes the schema version first; the inherited fields then mark this
    ''' object as a stored procedure created at 2.5.0.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.new(VersioneSchema)
        TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPFlag1CreaOModifica"
        VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub
    ''' <summary>
    ''' The text is rebuilt on every read from the object name and the two role names, so nothing is
    ''' cached between calls.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim sTmp As String
            ' vbCr alone splits the GRANT statements: view definition for UtentiPublic, execute
            ' only for SupervisoriLanleRix.
            sTmp = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            sTmp = sTmp & "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "]"
            Return sTmp
        End Get
    End Property
    ''' <summary>
    ''' The fragments are joined without line breaks, so the script is a single line, and each
    ''' fragment begins with spaces to keep tokens apart. EXTERNAL NAME binds the procedure to the
    ''' method named like the object in class LanleRix.Database.StoredProcedures of assembly
    ''' LanleRixDatabase, and EXECUTE AS OWNER runs it in the owner's security context.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Dim sTmp As String
        sTmp = "   @Ritorno [int] OUTPUT," & _
               "   @SIDOrganizzazione [uniqueidentifier]," & _
               "   @SIDFlag1 [uniqueidentifier]," & _
               "   @DescrizioneFlag1 [nvarchar](4000)" & _
               " WITH EXECUTE AS OWNER" & _
               " AS" & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return sTmp
    End Function
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
    End Function
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Dim sTmp As String
        sTmp = "   @Ritorno [int] OUTPUT," & _
               "   @SIDOrganizzazione [uniqueidentifier]," & _
               "   @SIDFlag1 [uniqueidentifier]," & _
               "   @DescrizioneFlag1 [nvarchar](4000)" & _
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
               "   @SIDFlag1 [uniqueidentifier]," & _
               "   @DescrizioneFlag1 [nvarchar](4000)" & _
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
               "   @SIDFlag1 [uniqueidentifier]," & _
               "   @DescrizioneFlag1 [nvarchar](4000)," & _
               "   @SwDisabled [bit]" & _
               " WITH EXECUTE AS OWNER" & _
               " AS" & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return sTmp
    End Function
    ''' <summary>
    ''' This builds the same header as the earlier service packs, over the seven-parameter list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class
