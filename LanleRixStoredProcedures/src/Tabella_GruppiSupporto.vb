Public Class Tabella_GruppiSupporto
  Inherits ElementoDatabaseGenerico

  Sub New(VersioneSchema As Version)
    MyBase.New(VersioneSchema)

    TipoOggetto_inherited = TipoOggetto.TABELLA
    NomeOggetto_inherited = "GruppiSupporto"
    ' Runs when the table is first created. Each later ScriptServicePack_x_y_z method rebuilds the
    ' table from the previous layout.
    VersioneDiCreazione_inherited = New Version("2.5.0")
  End Sub

  Public Overrides ReadOnly Property ScriptGrant As String
    Get
      Dim sTmp As String

      ' Grants only view definition and select to UtentiPublic. vbCr separates the two statements.
      sTmp = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
      sTmp = sTmp & "grant select on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]"
      Return sTmp
    End Get
  End Property

#Region "Versione 2.5.9"

  Public Overrides Function ScriptCreazioneColonne_2_5_9() As String
    Dim sTmp As String

    sTmp = " ("
    sTmp = sTmp & vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," ' identificativo dell'organizzazione a cui appartiene il gruppo di supporto
    sTmp = sTmp & vbTab & "[SIDGruppoSupporto] [uniqueidentifier] NOT NULL," ' identificativo del gruppo di supporto
    sTmp = sTmp & vbTab & "[DescrizioneGruppoSupporto] [char](255) COLLATE Latin1_General_CI_AS NOT NULL," ' descrizione del gruppo di supporto
    sTmp = sTmp & vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," ' identificativo in formato Windows NT dell'operatore che ha fatto la modifica
    sTmp = sTmp & vbTab & "[DataModifica] [datetime] NOT NULL," ' data di modifica
    sTmp = sTmp & " ) ON [PRIMARY]"
    Return sTmp
  End Function
  Public Overrides Function ScriptAggiuntaConstraint_2_5_9() As String
    Dim sTmp As String

    sTmp = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
    sTmp = sTmp & "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
    sTmp = sTmp & "  ("
    sTmp = sTmp & vbTab & "  [SIDOrganizzazione] ASC," ' identificativo dell'organizzazione a cui appartiene il gruppo di supporto
    sTmp = sTmp & vbTab & "  [SIDGruppoSupporto] ASC" ' identificativo del gruppo di supporto
    sTmp = sTmp & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
    Return sTmp
  End Function

  Public Overrides Function ScriptServicePack_2_5_9() As String

    MyBase.ScriptServicePack_2_5_9()

    Dim VersioneCreazione As New Version("2.5.9")
    Dim sTmp_ScriptCreazioneColonne As String = ScriptCreazioneColonne_2_5_9()
    Dim sTmp_ScriptAggiuntaConstraint As String = ScriptAggiuntaConstraint_2_5_9()

    Dim sTmp As String

    sTmp = "  BEGIN TRANSACTION"
    sTmp = sTmp & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
    sTmp = sTmp & "     BEGIN"
    sTmp = sTmp & "       PRINT 'Versione " & VersioneCreazione.ToString & " - Creazione oggetto " & NomeOggetto & "'"
    sTmp = sTmp & "       CREATE TABLE dbo." & NomeOggetto & sTmp_ScriptCreazioneColonne & sTmp_ScriptAggiuntaConstraint
    sTmp = sTmp & "     END"
    sTmp = sTmp & "   ELSE"
    sTmp = sTmp & "     BEGIN"
    sTmp = sTmp & "       PRINT 'Versione " & VersioneCreazione.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
    sTmp = sTmp & "     END"
    sTmp = sTmp & " COMMIT"

    Return sTmp

  End Function

#End Region

#Region "Versione 3.0.0"

  Public Overrides Function ScriptCreazioneColonne_3_0_0() As String
    Dim sTmp As String

    sTmp = " ("
    sTmp = sTmp & vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," ' identificativo dell'organizzazione a cui appartiene il gruppo di supporto
    sTmp = sTmp & vbTab & "[SIDGruppoSupporto] [uniqueidentifier] NOT NULL," ' identificativo del gruppo di supporto
    sTmp = sTmp & vbTab & "[DescrizioneGruppoSupporto] [char](255) COLLATE Latin1_General_CI_AS NOT NULL," ' descrizione del gruppo di supporto
    sTmp = sTmp & vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," ' identificativo in formato Windows NT dell'operatore che ha fatto la modifica
    sTmp = sTmp & vbTab & "[DataModifica] [datetime] NOT NULL" ' data di modifica
    sTmp = sTmp & "	) ON [PRIMARY]"
    Return sTmp
  End Function
  Public Overrides Function ScriptAggiuntaConstraint_3_0_0() As String
    Dim sTmp As String

    sTmp = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
    sTmp = sTmp & "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
    sTmp = sTmp & "  ("
    sTmp = sTmp & "  [SIDOrganizzazione] ASC," ' identificativo dell'organizzazione a cui appartiene il gruppo di supporto
    sTmp = sTmp & "  [SIDGruppoSupporto] ASC" ' identificativo del gruppo di supporto
    sTmp = sTmp & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
    Return sTmp
  End Function

#End Region

#Region "Versione 3.0.1"

  Public Overrides Function ScriptCreazioneColonne_3_0_1() As String
    Dim sTmp As String

    sTmp = " ("
    sTmp = sTmp & vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," ' identificativo dell'organizzazione a cui appartiene il gruppo di supporto
    sTmp = sTmp & vbTab & "[SIDGruppoSupporto] [uniqueidentifier] NOT NULL," ' identificativo del gruppo di supporto
    ' No COLLATE clause from 3.0.1 on, so the description takes the database default collation
    ' once the table is rebuilt.
    sTmp = sTmp & vbTab & "[DescrizioneGruppoSupporto] [char](255) NOT NULL," ' descrizione del gruppo di supporto
    sTmp = sTmp & " [EMailGruppoSupporto] char(100) NOT NULL," ' elenco degli indirizzi di posta elettronica del gruppo di supporto
    sTmp = sTmp & " [NoteGruppoSupporto] [varchar](MAX) NOT NULL," ' note del gruppo di supporto
    sTmp = sTmp & vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," ' identificativo in formato Windows NT dell'operatore che ha fatto la modifica
    sTmp = sTmp & vbTab & "[DataModifica] [datetime] NOT NULL" ' data di modifica
    sTmp = sTmp & "	) ON [PRIMARY]"
    Return sTmp
  End Function

  Public Overrides Function ScriptAggiuntaConstraint_3_0_1() As String
    Dim sTmp As String

    sTmp = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
    sTmp = sTmp & "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
    sTmp = sTmp & "  ("
    sTmp = sTmp & "  [SIDOrganizzazione] ASC," ' identificativo dell'organizzazione a cui appartiene il gruppo di supporto
    sTmp = sTmp & "  [SIDGruppoSupporto] ASC" ' identificativo del gruppo di supporto
    sTmp = sTmp & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
    Return sTmp
  End Function

  Public Overrides Function ScriptServicePack_3_0_1() As String

    MyBase.ScriptServicePack_3_0_1()

    Dim VersioneCreazione As New Version("3.0.1")
    Dim sTmp_ScriptCreazioneColonne As String = ScriptCreazioneColonne_3_0_1()
    Dim sTmp_ScriptAggiuntaConstraint As String = ScriptAggiuntaConstraint_3_0_1()

    Dim sTmp As String

    sTmp = "  SET XACT_ABORT ON"
    sTmp = sTmp & "  BEGIN TRANSACTION"
    sTmp = sTmp & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"
    sTmp = sTmp & "     BEGIN"
    sTmp = sTmp & "       PRINT 'Version " & VersioneCreazione.ToString & " - Creazione oggetto " & NomeOggetto & "'"
    sTmp = sTmp & "       CREATE TABLE dbo." & NomeOggetto & sTmp_ScriptCreazioneColonne
    sTmp = sTmp & "       " & sTmp_ScriptAggiuntaConstraint
    sTmp = sTmp & "     END"
    sTmp = sTmp & "   ELSE"
    sTmp = sTmp & "     BEGIN"
    sTmp = sTmp & "       PRINT 'Version " & VersioneCreazione.ToString & " - Aggiornamento oggetto " & NomeOggetto & "'"
    ' The 3.0.1 rebuild follows the same order as the other upgrades: new layout in Tmp_, copy,
    ' drop, rename, then the key. The key must come last because its PK_ name belongs to the old
    ' table until that table is dropped.
    sTmp = sTmp & "       CREATE TABLE dbo.Tmp_" & NomeOggetto & sTmp_ScriptCreazioneColonne
    sTmp = sTmp & "       IF EXISTS(SELECT * FROM dbo." & NomeOggetto & ")"
    ' EXEC defers compiling the INSERT until Tmp_ exists with EMailGruppoSupporto and
    ' NoteGruppoSupporto.
    sTmp = sTmp & "	        EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " (SIDOrganizzazione, SIDGruppoSupporto, DescrizioneGruppoSupporto,"
    sTmp = sTmp & "           EMailGruppoSupporto, NoteGruppoSupporto, SIDOperatoreModifica, DataModifica)"
    sTmp = sTmp & "           SELECT SIDOrganizzazione, SIDGruppoSupporto, DescrizioneGruppoSupporto,"
    ' '''' becomes '' in the dynamic SQL. EMailGruppoSupporto is stored as 100 spaces, and
    ' NoteGruppoSupporto, being varchar(MAX), stays empty.
    sTmp = sTmp & "           '''', '''', SIDOperatoreModifica, DataModifica FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
    sTmp = sTmp & "       DROP TABLE dbo." & NomeOggetto
    sTmp = sTmp & "       EXECUTE sp_rename N'dbo.Tmp_" & NomeOggetto & "', N'" & NomeOggetto & "', 'OBJECT' "
    sTmp = sTmp & "       " & sTmp_ScriptAggiuntaConstraint
    sTmp = sTmp & "     END"
    sTmp = sTmp & " COMMIT"

    Return sTmp

  End Function

#End Region

#Region "Versione 3.5.0"

  Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
    Dim sTmp As String

    sTmp = " ("
    sTmp = sTmp & " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," ' identificativo dell'organizzazione a cui appartiene il gruppo di supporto
    sTmp = sTmp & " [SIDTipoGruppoSupporto1] [uniqueidentifier] NOT NULL," ' Identificativo tipologia gruppo di supporto primario
    sTmp = sTmp & " [SIDTipoGruppoSupporto2] [uniqueidentifier] NOT NULL," ' Identificativo tipologia gruppo di supporto secondario
    sTmp = sTmp & " [SIDGruppoSupporto] [uniqueidentifier] NOT NULL," ' identificativo del gruppo di supporto
    sTmp = sTmp & " [DescrizioneGruppoSupporto] [char](255) NOT NULL," ' descrizione del gruppo di supporto
    sTmp = sTmp & " [SwDisabled] [bit] NOT NULL," ' gruppo di supporto disabilitato
    sTmp = sTmp & " [EMailGruppoSupporto] char(100) NOT NULL," ' elenco degli indirizzi di posta elettronica del gruppo di supporto
    sTmp = sTmp & " [TelefonoGruppoSupporto] char(20) NOT NULL," ' numero di telefono del gruppo di supporto
    sTmp = sTmp & " [NoteGruppoSupporto] [varchar](MAX) NOT NULL," ' note del gruppo di supporto
    sTmp = sTmp & " [SIDOperatoreModifica] [varbinary](85) NOT NULL," ' identificativo in formato Windows NT dell'operatore che ha fatto la modifica
    sTmp = sTmp & " [DataModifica] [datetime] NOT NULL" ' data di modifica
    sTmp = sTmp & "	) ON [PRIMARY]"
    Return sTmp
  End Function
  Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
    Dim sTmp As String

    sTmp = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
    sTmp = sTmp & "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
    sTmp = sTmp & "  ("
    sTmp = sTmp & "  [SIDOrganizzazione] ASC," ' identificativo dell'organizzazione a cui appartiene il gruppo di supporto
    sTmp = sTmp & "  [SIDGruppoSupporto] ASC" ' identificativo del gruppo di supporto
    sTmp = sTmp & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
    Return sTmp
  End Function

  Public Overrides Function ScriptServicePack_3_5_0() As String
    MyBase.ScriptServicePack_3_5_0()

    Dim VersioneCreazione As New Version("3.5.0")
    Dim sTmp_ScriptCreazioneColonne As String = ScriptCreazioneColonne_3_5_0()
    Dim sTmp_ScriptAggiuntaConstraint As String = ScriptAggiuntaConstraint_3_5_0()

    Dim sTmp As String

    sTmp = "  SET XACT_ABORT ON"
    sTmp = sTmp & "  BEGIN TRANSACTION"
    ' Matches any object of this name in any schema, case-insensitively. A match of another type
    ' sends the script into the upgrade branch.
    sTmp = sTmp & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"
    sTmp = sTmp & "     BEGIN"
    sTmp = sTmp & "       PRINT 'Version " & VersioneCreazione.ToString & " - Creazione oggetto " & NomeOggetto & "'"
    sTmp = sTmp & "       CREATE TABLE dbo." & NomeOggetto & sTmp_ScriptCreazioneColonne
    sTmp = sTmp & "       " & sTmp_ScriptAggiuntaConstraint
    sTmp = sTmp & "     END"
    sTmp = sTmp & "   ELSE"
    sTmp = sTmp & "     BEGIN"
    sTmp = sTmp & "       PRINT 'Version " & VersioneCreazione.ToString & " - Aggiornamento oggetto " & NomeOggetto & "'"
    sTmp = sTmp & "       CREATE TABLE dbo.Tmp_" & NomeOggetto & sTmp_ScriptCreazioneColonne
    sTmp = sTmp & "       IF EXISTS(SELECT * FROM dbo." & NomeOggetto & ")"
    sTmp = sTmp & "	        EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " (SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2,"
    sTmp = sTmp & "         SIDGruppoSupporto, DescrizioneGruppoSupporto, SwDisabled, EMailGruppoSupporto, TelefonoGruppoSupporto,"
    sTmp = sTmp & "         NoteGruppoSupporto, SIDOperatoreModifica, DataModifica)"
    ' Existing groups all receive the same fixed identifier as both primary and secondary type,
    ' and are left enabled (SwDisabled = 0). TelefonoGruppoSupporto starts as 20 spaces.
    sTmp = sTmp & "         SELECT SIDOrganizzazione, ''00000000-0000-0000-0000-000000000001'', ''00000000-0000-0000-0000-000000000001'',"
    ' This reads EMailGruppoSupporto and NoteGruppoSupporto, which exist only after the 3.0.1
    ' step, so the upgrades must run in version order.
    sTmp = sTmp & "         SIDGruppoSupporto, DescrizioneGruppoSupporto, 0, EMailGruppoSupporto, '''',"
    sTmp = sTmp & "         NoteGruppoSupporto, SIDOperatoreModifica, DataModifica"
    sTmp = sTmp & "         FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
    sTmp = sTmp & "       DROP TABLE dbo." & NomeOggetto
    sTmp = sTmp & "       EXECUTE sp_rename N'dbo.Tmp_" & NomeOggetto & "', N'" & NomeOggetto & "', 'OBJECT' "
    sTmp = sTmp & "       " & sTmp_ScriptAggiuntaConstraint
    sTmp = sTmp & "     END"
    sTmp = sTmp & " COMMIT"

    Return sTmp
  End Function

#End Region

#Region "Versione 3.5.1"

  ''' <summary>
  ''' Same columns as 3.5.0. The only reason for the 3.5.1 rebuild is the wider primary key below.
  ''' </summary>
  Public Overrides Function ScriptCreazioneColonne_3_5_1() As String
    Dim sTmp As String

    sTmp = " ("
    sTmp = sTmp & " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," ' identificativo dell'organizzazione a cui appartiene il gruppo di supporto
    sTmp = sTmp & " [SIDTipoGruppoSupporto1] [uniqueidentifier] NOT NULL," ' Identificativo tipologia gruppo di supporto primario
    sTmp = sTmp & " [SIDTipoGruppoSupporto2] [uniqueidentifier] NOT NULL," ' Identificativo tipologia gruppo di supporto secondario
    sTmp = sTmp & " [SIDGruppoSupporto] [uniqueidentifier] NOT NULL," ' identificativo del gruppo di supporto
    sTmp = sTmp & " [DescrizioneGruppoSupporto] [char](255) NOT NULL," ' descrizione del gruppo di supporto
    sTmp = sTmp & " [SwDisabled] [bit] NOT NULL," ' gruppo di supporto disabilitato
    sTmp = sTmp & " [EMailGruppoSupporto] char(100) NOT NULL," ' elenco degli indirizzi di posta elettronica del gruppo di supporto
    sTmp = sTmp & " [TelefonoGruppoSupporto] char(20) NOT NULL," ' numero di telefono del gruppo di supporto
    sTmp = sTmp & " [NoteGruppoSupporto] [varchar](MAX) NOT NULL," ' note del gruppo di supporto
    sTmp = sTmp & " [SIDOperatoreModifica] [varbinary](85) NOT NULL," ' identificativo in formato Windows NT dell'operatore che ha fatto la modifica
    sTmp = sTmp & " [DataModifica] [datetime] NOT NULL" ' data di modifica
    sTmp = sTmp & "	) ON [PRIMARY]"
    Return sTmp
  End Function
  Public Overrides Function ScriptAggiuntaConstraint_3_5_1() As String
    Dim sTmp As String

    sTmp = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
    sTmp = sTmp & "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
    sTmp = sTmp & "  ("
    sTmp = sTmp & "  [SIDOrganizzazione] ASC," ' identificativo dell'organizzazione a cui appartiene il gruppo di supporto
    ' Adding the type columns to a key that was already unique on (SIDOrganizzazione,
    ' SIDGruppoSupporto) cannot create duplicates, so this key always applies to rows copied from
    ' 3.5.0.
    sTmp = sTmp & "  [SIDTipoGruppoSupporto1] ASC," ' Identificativo tipologia gruppo di supporto primario
    sTmp = sTmp & "  [SIDTipoGruppoSupporto2] ASC," ' Identificativo tipologia gruppo di supporto secondario
    sTmp = sTmp & "  [SIDGruppoSupporto] ASC" ' identificativo del gruppo di supporto
    sTmp = sTmp & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
    Return sTmp
  End Function

  Public Overrides Function ScriptServicePack_3_5_1() As String
    MyBase.ScriptServicePack_3_5_1()

    Dim VersioneCreazione As New Version("3.5.1")
    Dim sTmp_ScriptCreazioneColonne As String = ScriptCreazioneColonne_3_5_1()
    Dim sTmp_ScriptAggiuntaConstraint As String = ScriptAggiuntaConstraint_3_5_1()

    Dim sTmp As String

    sTmp = "  SET XACT_ABORT ON"
    sTmp = sTmp & "  BEGIN TRANSACTION"
    sTmp = sTmp & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"
    sTmp = sTmp & "     BEGIN"
    sTmp = sTmp & "       PRINT 'Version " & VersioneCreazione.ToString & " - Creazione oggetto " & NomeOggetto & "'"
    sTmp = sTmp & "       CREATE TABLE dbo." & NomeOggetto & sTmp_ScriptCreazioneColonne
    sTmp = sTmp & "       " & sTmp_ScriptAggiuntaConstraint
    sTmp = sTmp & "     END"
    sTmp = sTmp & "   ELSE"
    sTmp = sTmp & "     BEGIN"
    sTmp = sTmp & "       PRINT 'Version " & VersioneCreazione.ToString & " - Aggiornamento oggetto " & NomeOggetto & "'"
    sTmp = sTmp & "       CREATE TABLE dbo.Tmp_" & NomeOggetto & sTmp_ScriptCreazioneColonne
    sTmp = sTmp & "       IF EXISTS(SELECT * FROM dbo." & NomeOggetto & ")"
    sTmp = sTmp & "	       EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " (SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2,"
    sTmp = sTmp & "           SIDGruppoSupporto, DescrizioneGruppoSupporto, SwDisabled, EMailGruppoSupporto, TelefonoGruppoSupporto,"
    sTmp = sTmp & "           NoteGruppoSupporto, SIDOperatoreModifica, DataModifica)"
    ' Columns are copied one to one, with no defaults needed. The copy only moves the rows under
    ' the new clustered key order.
    sTmp = sTmp & "           SELECT SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2,"
    sTmp = sTmp & "             SIDGruppoSupporto, DescrizioneGruppoSupporto, SwDisabled, EMailGruppoSupporto, TelefonoGruppoSupporto,"
    sTmp = sTmp & "             NoteGruppoSupporto, SIDOperatoreModifica, DataModifica"
    ' HOLDLOCK TABLOCKX holds an exclusive lock until COMMIT, so the copy and the DROP see the
    ' same rows.
    sTmp = sTmp & "           FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
    sTmp = sTmp & "       DROP TABLE dbo." & NomeOggetto
    sTmp = sTmp & "       EXECUTE sp_rename N'dbo.Tmp_" & NomeOggetto & "', N'" & NomeOggetto & "', 'OBJECT' "
    ' Added after sp_rename because the script targets dbo.<NomeOggetto>, and the PK_ name is free
    ' only after the old table is dropped.
    sTmp = sTmp & "       " & sTmp_ScriptAggiuntaConstraint
    sTmp = sTmp & "     END"
    sTmp = sTmp & " COMMIT"

    Return sTmp
  End Function

#End Region


End Class
