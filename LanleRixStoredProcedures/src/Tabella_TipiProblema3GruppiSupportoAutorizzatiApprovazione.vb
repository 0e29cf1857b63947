''' <summary>
''' Builds, without running it, the T-SQL that creates one table at schema version 3.5.0 and the
''' permissions on it. ScriptServicePack_3_5_0 combines the column list from
''' ScriptCreazioneColonne_3_5_0 with the clustered key from ScriptAggiuntaConstraint_3_5_0. Both go
''' inside a single transaction that creates the table only when no object of its name exists in
''' sys.objects. The key spans seven of the nine columns, and each of them must be declared NOT
''' NULL, so the column list and key list must be kept in step. ScriptGrant produces separate text
''' that needs the table to exist before it can run.
''' </summary>
Public Class Tabella_TipiProblema3GruppiSupportoAutorizzatiApprovazione
    Inherits ElementoDatabaseGenerico
    ''' <summary>
    ''' Sets TABELLA as the object kind, the table name interpolated by every script here, and 3.5.0
    ''' as the version in which the table is first created.
    ''' </summary>
    Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "TipiProblema3GruppiSupportoAutorizzatiApprovazione"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' Returns two statements separated only by a carriage return. VIEW DEFINITION is granted to
    ''' the public-users role and SELECT to four roles; this text grants no permission to modify
    ''' rows.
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
    ''' Appended with no separator after 'CREATE TABLE dbo.&lt;name&gt;', so it must begin with ' ('
    ''' and end with ') ON [PRIMARY]'. All nine columns are NOT NULL; the seven uniqueidentifier
    ''' ones make up the key.
    ''' </summary>
    Public Overloads Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Dim Tmp_Script As String = ""

        Tmp_Script = ""
        Tmp_Script = Tmp_Script & " ("
        Tmp_Script = Tmp_Script & " [SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        Tmp_Script = Tmp_Script & " [SIDTipoProblema1] [uniqueidentifier] NOT NULL,"
        Tmp_Script = Tmp_Script & " [SIDTipoProblema2] [uniqueidentifier] NOT NULL,"
        Tmp_Script = Tmp_Script & " [SIDTipoProblema3] [uniqueidentifier] NOT NULL,"
        Tmp_Script = Tmp_Script & " [SIDTipoGruppoSupporto1] [uniqueidentifier] NOT NULL,"
        Tmp_Script = Tmp_Script & " [SIDTipoGruppoSupporto2] [uniqueidentifier] NOT NULL,"
        Tmp_Script = Tmp_Script & " [SIDGruppoSupporto] [uniqueidentifier] NOT NULL,"
        Tmp_Script = Tmp_Script & " [SIDOperatoreModifica] [varbinary](85) NOT NULL,"
        Tmp_Script = Tmp_Script & " [DataModifica] [datetime] NOT NULL"
        Tmp_Script = Tmp_Script & "	) ON [PRIMARY]"

        Return Tmp_Script
    End Function

    ''' <summary>
    ''' This is placed right after the CREATE TABLE text inside the same BEGIN…END, so it runs only
    ''' when the table is created. The constraint is named, for example,
    ''' PK_TipiProblema3GruppiSupportoAutorizzatiApprovazione.
    ''' </summary>
    Public Overloads Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Dim Tmp_Script As String = ""

        Tmp_Script = ""
        Tmp_Script = Tmp_Script & " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
        Tmp_Script = Tmp_Script & "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
        Tmp_Script = Tmp_Script & "  ("
        Tmp_Script = Tmp_Script & "  [SIDOrganizzazione] ASC,"
        Tmp_Script = Tmp_Script & "  [SIDTipoProblema1] ASC,"
        Tmp_Script = Tmp_Script & "  [SIDTipoProblema2] ASC,"
        Tmp_Script = Tmp_Script & "  [SIDTipoProblema3] ASC,"
        Tmp_Script = Tmp_Script & "  [SIDTipoGruppoSupporto1] ASC,"
        Tmp_Script = Tmp_Script & "  [SIDTipoGruppoSupporto2] ASC,"
        Tmp_Script = Tmp_Script & "  [SIDGruppoSupporto] ASC"
        ' IGNORE_DUP_KEY OFF turns an insert that repeats all seven key values into an error, so
        ' each combination can exist at most once.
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
        ' Upper-casing both names keeps the check independent of collation case. An object with
        ' this name in any schema or of any type also counts as existing.
        Tmp_ScriptAggiuntaColonne = Tmp_ScriptAggiuntaColonne & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
        Tmp_ScriptAggiuntaColonne = Tmp_ScriptAggiuntaColonne & "     BEGIN"
        Tmp_ScriptAggiuntaColonne = Tmp_ScriptAggiuntaColonne & "       PRINT 'Versione " & VersioneModifica.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        Tmp_ScriptAggiuntaColonne = Tmp_ScriptAggiuntaColonne & "       CREATE TABLE dbo." & NomeOggetto & Tmp_ScriptCreazioneColonne & Tmp_ScriptAggiuntaConstraint
        Tmp_ScriptAggiuntaColonne = Tmp_ScriptAggiuntaColonne & "     END"
        Tmp_ScriptAggiuntaColonne = Tmp_ScriptAggiuntaColonne & "   ELSE"
        Tmp_ScriptAggiuntaColonne = Tmp_ScriptAggiuntaColonne & "     BEGIN"
        ' The existing table is not changed, even if its columns differ; only this message is
        ' printed.
        Tmp_ScriptAggiuntaColonne = Tmp_ScriptAggiuntaColonne & "       PRINT 'Versione " & VersioneModifica.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        Tmp_ScriptAggiuntaColonne = Tmp_ScriptAggiuntaColonne & "     END"
        Tmp_ScriptAggiuntaColonne = Tmp_ScriptAggiuntaColonne & " COMMIT"

        Return Tmp_ScriptAggiuntaColonne
    End Function

End Class
