''' <summary>
''' Documents attached to a level-1 problem type. The key is organization, problem type and
''' document, so a document SID repeats freely across problem types.
''' </summary>
Public Class Tabella_TipiProblema1Documenti
  Inherits ElementoDatabaseGenerico

  ''' <summary>
  ''' Sets the inherited type, name and creation version after the base constructor has received the
  ''' schema version; 3.5.0 here matches the version used by ScriptServicePack_3_5_0.
  ''' </summary>
  Public Sub New(VersioneSchema As Version)
    MyBase.New(VersioneSchema)
    TipoOggetto_inherited = TipoOggetto.TABELLA
    NomeOggetto_inherited = "TipiProblema1Documenti"
    VersioneDiCreazione_inherited = New Version(3, 5, 0)
  End Sub

  Public Overrides ReadOnly Property ScriptGrant As String
    Get
      Dim Listato As String
      ' The vbCr puts the two grant statements on separate lines. View definition goes to
      ' UtentiPublic, and select goes only to the three roles.
      Listato = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
      Listato = Listato & "grant select on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & CallCenterLanleRix & "]"
      Return Listato
    End Get
  End Property

  ''' <summary>
  ''' SIDOperatoreModifica is varbinary(85), the maximum length of a SQL Server security
  ''' identifier such as the value suser_sid() returns.
  ''' </summary>
  Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
    Dim Listato As String
    ' The fragment opens with " (" so that it can follow the table name directly in the CREATE
    ' TABLE of ScriptServicePack_3_5_0.
    Listato = " (" _
            & " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," _
            & " [SIDTipoProblema1] [uniqueidentifier] NOT NULL," _
            & " [SIDDocumento] [uniqueidentifier] NOT NULL," _
            & " [NomeDocumento] [char](255) NOT NULL," _
            & " [IsLink] [bit] NOT NULL," _
            & " [ImageDocumento] [varbinary](max) NOT NULL," _
            & " [SIDOperatoreModifica] [varbinary](85) NOT NULL," _
            & " [DataModifica] [datetime] NOT NULL" _
            & "	) ON [PRIMARY]"
    Return Listato
  End Function

  Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
    Dim Listato As String
    ' With IGNORE_DUP_KEY = OFF, inserting an existing organization, problem type and document
    ' triple fails instead of being skipped.
    Listato = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" _
            & "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" _
            & "  (" _
            & "  [SIDOrganizzazione] ASC," _
            & "  [SIDTipoProblema1] ASC," _
            & "  [SIDDocumento] ASC" _
            & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
    Return Listato
  End Function

  Public Overrides Function ScriptServicePack_3_5_0() As String
    ' Only the base call's effects matter here, because its returned string is not used.
    MyBase.ScriptServicePack_3_5_0()
    ' This version appears only in the PRINT messages.
    Dim VersioneUpdate As Version = New Version(3, 5, 0)
    Dim ScriptCreazioneColonne As String = ScriptCreazioneColonne_3_5_0()
    Dim ScriptAggiuntaConstraint As String = ScriptAggiuntaConstraint_3_5_0()
    ' Running this step again after it succeeded only prints the no-change message, since the
    ' existence check then skips creation.
    Dim Listato As String = "  BEGIN TRANSACTION"
    ' Both sides are upper-cased, so any object in sys.objects with this name, of any type and in
    ' any case, suppresses creation.
    Listato = Listato & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
    Listato = Listato & "     BEGIN"
    Listato = Listato & "       PRINT 'Versione " & VersioneUpdate.ToString & " - Creazione oggetto " & NomeOggetto & "'"
    ' The pieces are joined with no line breaks, so each fragment must start with a space to keep
    ' keywords apart.
    Listato = Listato & "       CREATE TABLE dbo." & NomeOggetto & ScriptCreazioneColonne & ScriptAggiuntaConstraint
    Listato = Listato & "     END"
    Listato = Listato & "   ELSE"
    Listato = Listato & "     BEGIN"
    Listato = Listato & "       PRINT 'Versione " & VersioneUpdate.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
    Listato = Listato & "     END"
    ' The existence check, the CREATE TABLE and the ALTER TABLE commit together as one
    ' transaction.
    Listato = Listato & " COMMIT"
    Return Listato
  End Function

End Class
