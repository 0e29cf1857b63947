''' <summary>
''' Produces the SQL Server scripts that create the ServiziAccessori table, grant read access to it
''' and carry it through schema versions 2.5.9, 3.0.0 and 3.5.0. The constructor stores the object
''' kind, the table name and creation version 2.5.0 in inherited fields, which the script methods
''' read back. For each version, a ScriptServicePack method gets the column list and the primary-key
''' statement from its matching ScriptCreazioneColonne and ScriptAggiuntaConstraint methods. It then
''' wraps them in a transaction that creates the table only when no object of that name exists. All
''' three versions use the same five column names and the same two-column key.
''' </summary>
Public Class Tabella_ServiziAccessori
  Inherits ElementoDatabaseGenerico

  Public Sub New(VersioneSchema As Version)
    MyBase.New(VersioneSchema)
    TipoOggetto_inherited = TipoOggetto.TABELLA
    NomeOggetto_inherited = "ServiziAccessori"
    VersioneDiCreazione_inherited = New Version(2, 5, 0)
  End Sub

  ''' <summary>
  ''' Select rights go to the three LanleRix roles. UtentiPublic only gets view definition.
  ''' </summary>
  Public Overrides ReadOnly Property ScriptGrant As String
    Get
      Dim Listato As String
      ' Square brackets quote the schema, table and principal names. vbCr puts the public grant on
      ' its own line ahead of the select grant.
      Listato = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
      Listato = Listato & "grant select on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & CallCenterLanleRix & "]"
      Return Listato
    End Get
  End Property

  Public Overrides Function ScriptCreazioneColonne_2_5_9() As String
    Dim Listato As String
    ' The text starts at the opening parenthesis and ends with the filegroup clause, because
    ' ScriptServicePack_2_5_9 appends it straight after the table name. Only this version pins
    ' DescrizioneServizioAccessorio to Latin1_General_CI_AS. char(100) stores shorter descriptions
    ' padded with spaces to 100 characters.
    Listato = " (" _
            & vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," _
            & vbTab & "[SIDServizioAccessorio] [uniqueidentifier] NOT NULL," _
            & vbTab & "[DescrizioneServizioAccessorio] [char](100) COLLATE Latin1_General_CI_AS NOT NULL," _
            & vbTab & "[SIDOperatoreModifica] [uniqueidentifier] NOT NULL," _
            & vbTab & "[DataModifica] [datetime] NOT NULL," _
            & " ) ON [PRIMARY]"
    Return Listato
  End Function

  Public Overrides Function ScriptAggiuntaConstraint_2_5_9() As String
    Dim Listato As String
    ' For this table the constraint is PK_ServiziAccessori, clustered on SIDOrganizzazione and
    ' then SIDServizioAccessorio. A service SID may repeat across organizations but not within
    ' one. With IGNORE_DUP_KEY OFF, a duplicate insert raises an error instead of being skipped.
    Listato = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" _
            & "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" _
            & "  (" _
            & vbTab & "  [SIDOrganizzazione] ASC," _
            & vbTab & "  [SIDServizioAccessorio] ASC" _
            & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
    Return Listato
  End Function

  Public Overrides Function ScriptServicePack_2_5_9() As String
    MyBase.ScriptServicePack_2_5_9()
    Dim VersioneUpdate As Version = New Version(2, 5, 9)
    Dim ScriptCreazioneColonne As String = ScriptCreazioneColonne_2_5_9()
    Dim ScriptAggiuntaConstraint As String = ScriptAggiuntaConstraint_2_5_9()
    Dim Listato As String = "  BEGIN TRANSACTION"
    ' The test upper-cases both sides, so it matches the name whatever its case; here it compares
    ' against 'SERVIZIACCESSORI'. It checks sys.objects by name only, so any object with that name
    ' leads to the ELSE branch.
    Listato = Listato & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
    Listato = Listato & "     BEGIN"
    Listato = Listato & "       PRINT 'Versione " & VersioneUpdate.ToString & " - Creazione oggetto " & NomeOggetto & "'"
    ' The key statement follows the CREATE TABLE because it alters the table just created. The
    ' pieces are joined by spaces only, so the whole step is one batch.
    Listato = Listato & "       CREATE TABLE dbo." & NomeOggetto & ScriptCreazioneColonne & ScriptAggiuntaConstraint
    Listato = Listato & "     END"
    ' When the table already exists, nothing is changed and only a message is printed.
    Listato = Listato & "   ELSE"
    Listato = Listato & "     BEGIN"
    Listato = Listato & "       PRINT 'Versione " & VersioneUpdate.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
    Listato = Listato & "     END"
    Listato = Listato & " COMMIT"
    Return Listato
  End Function

  Public Overrides Function ScriptCreazioneColonne_3_0_0() As String
    Dim Listato As String
    ' The columns match 2.5.9 but have no COLLATE clause, so a table first created by this step
    ' takes the database default collation for the description.
    Listato = " (" _
            & vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," _
            & vbTab & "[SIDServizioAccessorio] [uniqueidentifier] NOT NULL," _
            & vbTab & "[DescrizioneServizioAccessorio] [char](100) NOT NULL," _
            & vbTab & "[SIDOperatoreModifica] [uniqueidentifier] NOT NULL," _
            & vbTab & "[DataModifica] [datetime] NOT NULL" _
            & "	) ON [PRIMARY]"
    Return Listato
  End Function

  Public Overrides Function ScriptAggiuntaConstraint_3_0_0() As String
    Dim Listato As String
    Listato = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" _
            & "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" _
            & "  (" _
            & "  [SIDOrganizzazione] ASC," _
            & "  [SIDServizioAccessorio] ASC" _
            & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
    Return Listato
  End Function

  Public Overrides Function ScriptServicePack_3_0_0() As String
    MyBase.ScriptServicePack_3_0_0()
    ' Version(3, 0, 0).ToString gives "3.0.0". On a database that already has the table, this step
    ' prints 'Versione 3.0.0 - Aggiornamento oggetto ServiziAccessori - ...'.
    Dim VersioneUpdate As Version = New Version(3, 0, 0)
    Dim ScriptCreazioneColonne As String = ScriptCreazioneColonne_3_0_0()
    Dim ScriptAggiuntaConstraint As String = ScriptAggiuntaConstraint_3_0_0()
    Dim Listato As String = "  BEGIN TRANSACTION"
    Listato = Listato & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
    Listato = Listato & "     BEGIN"
    Listato = Listato & "       PRINT 'Versione " & VersioneUpdate.ToString & " - Creazione oggetto " & NomeOggetto & "'"
    Listato = Listato & "       CREATE TABLE dbo." & NomeOggetto & ScriptCreazioneColonne & ScriptAggiuntaConstraint
    Listato = Listato & "     END"
    Listato = Listato & "   ELSE"
    Listato = Listato & "     BEGIN"
    Listato = Listato & "       PRINT 'Versione " & VersioneUpdate.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
    Listato = Listato & "     END"
    Listato = Listato & " COMMIT"
    Return Listato
  End Function

  Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
    Dim Listato As String
    ' This list is identical to the 3.0.0 one, so a database that reaches 3.5.0 without the table
    ' gets the same layout.
    Listato = " (" _
            & vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," _
            & vbTab & "[SIDServizioAccessorio] [uniqueidentifier] NOT NULL," _
            & vbTab & "[DescrizioneServizioAccessorio] [char](100) NOT NULL," _
            & vbTab & "[SIDOperatoreModifica] [uniqueidentifier] NOT NULL," _
            & vbTab & "[DataModifica] [datetime] NOT NULL" _
            & "	) ON [PRIMARY]"
    Return Listato
  End Function

  Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
    Dim Listato As String
    Listato = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" _
            & "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" _
            & "  (" _
            & "  [SIDOrganizzazione] ASC," _
            & "  [SIDServizioAccessorio] ASC" _
            & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
    Return Listato
  End Function

  Public Overrides Function ScriptServicePack_3_5_0() As String
    MyBase.ScriptServicePack_3_5_0()
    Dim VersioneUpdate As Version = New Version(3, 5, 0)
    Dim ScriptCreazioneColonne As String = ScriptCreazioneColonne_3_5_0()
    Dim ScriptAggiuntaConstraint As String = ScriptAggiuntaConstraint_3_5_0()
    Dim Listato As String = "  BEGIN TRANSACTION"
    Listato = Listato & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
    Listato = Listato & "     BEGIN"
    Listato = Listato & "       PRINT 'Versione " & VersioneUpdate.ToString & " - Creazione oggetto " & NomeOggetto & "'"
    Listato = Listato & "       CREATE TABLE dbo." & NomeOggetto & ScriptCreazioneColonne & ScriptAggiuntaConstraint
    Listato = Listato & "     END"
    Listato = Listato & "   ELSE"
    Listato = Listato & "     BEGIN"
    Listato = Listato & "       PRINT 'Versione " & VersioneUpdate.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
    Listato = Listato & "     END"
    Listato = Listato & " COMMIT"
    Return Listato
  End Function

End Class
