''' <summary>
''' Builds, without running it, the T-SQL that creates one table at schema version 3.5.0 and grants
''' access to it. ScriptServicePack_3_5_0 drives the work. It takes the column list from
''' ScriptCreazioneColonne_3_5_0 and the primary key from ScriptAggiuntaConstraint_3_5_0, then
''' splices both into a transaction that creates the table only when no object of that name exists
''' yet. The two lists must agree, because every key column has to be one of the NOT NULL columns.
''' The text from ScriptGrant can only run once the table exists.
''' </summary>
Public Class Tabella_TipiProblema1GruppiSupportoAutorizzatiApprovazione
    Inherits ElementoDatabaseGenerico
    Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "TipiProblema1GruppiSupportoAutorizzatiApprovazione"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' Two statements joined by a bare carriage return, with no line feed. VIEW DEFINITION goes to
    ''' the public-users role and SELECT to four roles. No role gets INSERT, UPDATE or DELETE from
    ''' this text.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Tmp_Script As String
            Tmp_Script = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & ControlChars.Cr
            Tmp_Script = Tmp_Script & "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "], [" & FunzioniComuni35.ConnettoriLanleRix & "]"
            Return Tmp_Script
        End Get
    End Property

    ''' <summary>
    ''' This text is appended straight after 'CREATE TABLE dbo.&lt;name&gt;', so it must start with
    ''' a space and '(' and end with ') ON [PRIMARY]'. All seven columns are NOT NULL, so every
    ''' insert must supply each value.
    ''' </summary>
    Public Overloads Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Dim Tmp_Script As String = ""

        Tmp_Script = ""
        Tmp_Script = Tmp_Script & " ("
        Tmp_Script = Tmp_Script & " [SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        Tmp_Script = Tmp_Script & " [SIDTipoProblema1] [uniqueidentifier] NOT NULL,"
        Tmp_Script = Tmp_Script & " [SIDTipoGruppoSupporto1] [uniqueidentifier] NOT NULL,"
        Tmp_Script = Tmp_Script & " [SIDTipoGruppoSupporto2] [uniqueidentifier] NOT NULL,"
        Tmp_Script = Tmp_Script & " [SIDGruppoSupporto] [uniqueidentifier] NOT NULL,"
        Tmp_Script = Tmp_Script & " [SIDOperatoreModifica] [varbinary](85) NOT NULL,"
        Tmp_Script = Tmp_Script & " [DataModifica] [datetime] NOT NULL"
        Tmp_Script = Tmp_Script & "	) ON [PRIMARY]"

        Return Tmp_Script
    End Function

    ''' <summary>
    ''' This runs as the next statement after CREATE TABLE in the same block, separated from it only
    ''' by its leading space. The key is named PK_ plus the table name, e.g.
    ''' PK_TipiProblema1GruppiSupportoAutorizzatiApprovazione.
    ''' </summary>
    Public Overloads Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Dim Tmp_Script As String = ""

        Tmp_Script = ""
        Tmp_Script = Tmp_Script & " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
        Tmp_Script = Tmp_Script & "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
        Tmp_Script = Tmp_Script & "  ("
        Tmp_Script = Tmp_Script & "  [SIDOrganizzazione] ASC,"
        Tmp_Script = Tmp_Script & "  [SIDTipoProblema1] ASC,"
        Tmp_Script = Tmp_Script & "  [SIDTipoGruppoSupporto1] ASC,"
        Tmp_Script = Tmp_Script & "  [SIDTipoGruppoSupporto2] ASC,"
        Tmp_Script = Tmp_Script & "  [SIDGruppoSupporto] ASC"
        ' With IGNORE_DUP_KEY OFF, an insert that repeats all five key values fails with an error
        ' instead of being skipped, so each combination is stored at most once.
        Tmp_Script = Tmp_Script & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return Tmp_Script
    End Function

    Public Overloads Overrides Function ScriptServicePack_3_5_0() As String
        ScriptServicePack_3_5_0 = MyBase.ScriptServicePack_3_5_0
        Dim VersioneModifica As New Version(3, 5, 0)
        Dim Tmp_ScriptCreazioneColonne As String
        Dim Tmp_ScriptAggiuntaColonne As String
        Dim Tmp_ScriptAggiuntaConstraint As String

        Tmp_ScriptCreazioneColonne = ScriptCreazioneColonne_3_5_0()
        Tmp_ScriptAggiuntaConstraint = ScriptAggiuntaConstraint_3_5_0()

        Tmp_ScriptAggiuntaColonne = ""
        Tmp_ScriptAggiuntaColonne = Tmp_ScriptAggiuntaColonne & "  BEGIN TRANSACTION"
        ' Upper-casing both sides makes the match independent of collation case. Any object with
        ' this name, in any schema and of any type, means the table is not created.
        Tmp_ScriptAggiuntaColonne = Tmp_ScriptAggiuntaColonne & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
        Tmp_ScriptAggiuntaColonne = Tmp_ScriptAggiuntaColonne & "     BEGIN"
        Tmp_ScriptAggiuntaColonne = Tmp_ScriptAggiuntaColonne & "       PRINT 'Versione " & VersioneModifica.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        Tmp_ScriptAggiuntaColonne = Tmp_ScriptAggiuntaColonne & "       CREATE TABLE dbo." & NomeOggetto & Tmp_ScriptCreazioneColonne & Tmp_ScriptAggiuntaConstraint
        Tmp_ScriptAggiuntaColonne = Tmp_ScriptAggiuntaColonne & "     END"
        Tmp_ScriptAggiuntaColonne = Tmp_ScriptAggiuntaColonne & "   ELSE"
        Tmp_ScriptAggiuntaColonne = Tmp_ScriptAggiuntaColonne & "     BEGIN"
        ' An existing table is left as it is, whatever its columns, so running the script again
        ' changes nothing.
        Tmp_ScriptAggiuntaColonne = Tmp_ScriptAggiuntaColonne & "       PRINT 'Versione " & VersioneModifica.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        Tmp_ScriptAggiuntaColonne = Tmp_ScriptAggiuntaColonne & "     END"
        Tmp_ScriptAggiuntaColonne = Tmp_ScriptAggiuntaColonne & " COMMIT"

        Return Tmp_ScriptAggiuntaColonne
    End Function

End Class
