Public Class Tabella_GruppiSupportoOperatori
  Inherits ElementoDatabaseGenerico

  ''' <summary>
  ''' Runs when the table is first created, but the first layout shown here is the 2.5.9 one. Later
  ''' ScriptServicePack_x_y_z methods each rebuild the table from the layout of the step before.
  ''' </summary>
  Sub New(VersioneSchema As Version)
    MyBase.New(VersioneSchema)

    TipoOggetto_inherited = TipoOggetto.TABELLA
    NomeOggetto_inherited = "GruppiSupportoOperatori"
    VersioneDiCreazione_inherited = New Version("2.5.0")
  End Sub

  ''' <summary>
  ''' Read-only access for UtentiPublic: view definition and select, with no insert, update or
  ''' delete. vbCr separates the two grant statements.
  ''' </summary>
  Public Overrides ReadOnly Property ScriptGrant As String
    Get
      Dim sTmp As String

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
    sTmp = sTmp & vbTab & "[SIDOperatoreNT] [varbinary](85) NOT NULL," ' identificativo in formato Windows NT dell'operatore che ha fatto la modifica
    sTmp = sTmp & vbTab & "[SIDOperatore] [uniqueidentifier] NOT NULL," ' identificativo dell'operatore che fa parte del gruppo di supporto
    sTmp = sTmp & vbTab & "[DescrizioneOperatore] [char](100) COLLATE Latin1_General_CI_AS NOT NULL," ' descrizione dell'operatore che compare esternamente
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
    sTmp = sTmp & vbTab & "  [SIDGruppoSupporto] ASC," ' identificativo del gruppo di supporto
    sTmp = sTmp & vbTab & "  [SIDOperatoreNT] ASC," ' identificativo in formato Windows NT dell'operatore
    sTmp = sTmp & vbTab & "  [SIDOperatore] ASC" ' identificativo dell'operatore che fa parte del gruppo di supporto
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
    ' Matches any object type in any schema, case-insensitively. If something else already has
    ' this name, the table is not created.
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
    sTmp = sTmp & vbTab & "[SIDOperatoreNT] [varbinary](85) NOT NULL," ' identificativo in formato Windows NT dell'operatore che ha fatto la modifica
    sTmp = sTmp & vbTab & "[SIDOperatore] [uniqueidentifier] NOT NULL," ' identificativo dell'operatore che fa parte del gruppo di supporto
    ' Unlike 2.5.9, there is no COLLATE clause, so rebuilt columns take the database default
    ' collation.
    sTmp = sTmp & vbTab & "[DescrizioneOperatore] [char](100) NOT NULL," ' descrizione dell'operatore che compare esternamente
    sTmp = sTmp & " [EMailOperatore] [char](100) NOT NULL," ' elenco degli indirizzi di posta elettronica dell'operatore
    sTmp = sTmp & " [TelefonoOperatore] [char](20) NOT NULL," ' numero di telefono dell'operatore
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
    sTmp = sTmp & vbTab & " [SIDOrganizzazione] ASC," ' identificativo dell'organizzazione a cui appartiene il gruppo di supporto
    sTmp = sTmp & vbTab & " [SIDGruppoSupporto] ASC," ' identificativo del gruppo di supporto
    sTmp = sTmp & vbTab & " [SIDOperatoreNT] ASC," ' identificativo in formato Windows NT dell'operatore
    sTmp = sTmp & vbTab & " [SIDOperatore] ASC" ' identificativo dell'operatore che fa parte del gruppo di supporto
    sTmp = sTmp & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
    Return sTmp
  End Function

  Public Overrides Function ScriptServicePack_3_0_0() As String

    MyBase.ScriptServicePack_3_0_0()

    Dim VersioneCreazione As New Version("3.0.0")
    Dim sTmp_ScriptCreazioneColonne As String = ScriptCreazioneColonne_3_0_0()
    Dim sTmp_ScriptAggiuntaConstraint As String = ScriptAggiuntaConstraint_3_0_0()

    Dim sTmp As String

    ' The whole rebuild (create Tmp_, copy, drop, rename, add key) sits in one transaction, so the
    ' final COMMIT publishes it all at once.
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
    ' On an empty table, the copy is skipped, and the drop and rename still run.
    sTmp = sTmp & "       IF EXISTS(SELECT * FROM dbo." & NomeOggetto & ")"
    ' Copied through EXEC so the INSERT is compiled only when this branch runs, once Tmp_ exists
    ' with its new columns.
    sTmp = sTmp & "         EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " (SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreNT, SIDOperatore,"
    sTmp = sTmp & "         DescrizioneOperatore, EMailOperatore, TelefonoOperatore, SIDOperatoreModifica, DataModifica)"
    sTmp = sTmp & "         SELECT SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreNT, SIDOperatore,"
    ' Inside the EXEC literal, '''' becomes '', an empty string. So EMailOperatore and
    ' TelefonoOperatore, both NOT NULL, start blank on every copied row. Because they are char
    ' columns, they are stored as 100 and 20 spaces.
    sTmp = sTmp & "         DescrizioneOperatore, '''', '''', SIDOperatoreModifica, DataModifica"
    ' HOLDLOCK TABLOCKX keeps an exclusive table lock until COMMIT, so no row can change between
    ' this copy and the DROP below.
    sTmp = sTmp & "       FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
    ' Dropping the old table also drops its PK_ constraint, which frees the name for the
    ' constraint added after the rename.
    sTmp = sTmp & "       DROP TABLE dbo." & NomeOggetto
    sTmp = sTmp & "       EXECUTE sp_rename N'dbo.Tmp_" & NomeOggetto & "', N'" & NomeOggetto & "', 'OBJECT' "
    ' The constraint script names dbo.<NomeOggetto>, so it has to run after sp_rename and not
    ' against Tmp_.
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
    sTmp = sTmp & vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," ' identificativo dell'organizzazione a cui appartiene il gruppo di supporto
    sTmp = sTmp & vbTab & "[SIDTipoGruppoSupporto1] [uniqueidentifier] NOT NULL," ' Identificativo tipologia gruppo di supporto primario
    sTmp = sTmp & vbTab & "[SIDTipoGruppoSupporto2] [uniqueidentifier] NOT NULL," ' Identificativo tipologia gruppo di supporto secondario
    sTmp = sTmp & vbTab & "[SIDGruppoSupporto] [uniqueidentifier] NOT NULL," ' identificativo del gruppo di supporto
    sTmp = sTmp & vbTab & "[SIDOperatoreNT] [varbinary](85) NOT NULL," ' identificativo in formato Windows NT dell'operatore che ha fatto la modifica
    sTmp = sTmp & vbTab & "[DescrizioneOperatore] [char](100) NOT NULL," ' descrizione dell'operatore che compare esternamente
    sTmp = sTmp & " [SwDisabled] [bit] NOT NULL," ' gruppo di supporto disabilitato
    sTmp = sTmp & " [EMailOperatore] [char](100) NOT NULL," ' elenco degli indirizzi di posta elettronica dell'operatore
    sTmp = sTmp & " [TelefonoOperatore] [char](20) NOT NULL," ' numero di telefono dell'operatore
    sTmp = sTmp & vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," ' identificativo in formato Windows NT dell'operatore che ha fatto la modifica
    sTmp = sTmp & vbTab & "[DataModifica] [datetime] NOT NULL" ' data di modifica
    sTmp = sTmp & "	) ON [PRIMARY]"
    Return sTmp
  End Function
  Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
    Dim sTmp As String

    sTmp = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
    sTmp = sTmp & "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
    sTmp = sTmp & "  ("
    sTmp = sTmp & vbTab & " [SIDOrganizzazione] ASC," ' identificativo dell'organizzazione a cui appartiene il gruppo di supporto
    sTmp = sTmp & "  [SIDTipoGruppoSupporto1] ASC," ' Identificativo tipologia gruppo di supporto primario
    sTmp = sTmp & "  [SIDTipoGruppoSupporto2] ASC," ' Identificativo tipologia gruppo di supporto secondario
    sTmp = sTmp & vbTab & " [SIDGruppoSupporto] ASC," ' identificativo del gruppo di supporto
    ' The key drops SIDOperatore and adds the two type columns. Old rows that differed only in
    ' SIDOperatore would end up with equal keys, so the upgrade copy keeps only the most recently
    ' modified one of them.
    sTmp = sTmp & vbTab & " [SIDOperatoreNT] ASC" ' identificativo in formato Windows NT dell'operatore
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
    sTmp = sTmp & "         SIDGruppoSupporto, SIDOperatoreNT, DescrizioneOperatore, SwDisabled, EMailOperatore, TelefonoOperatore,"
    sTmp = sTmp & "         SIDOperatoreModifica, DataModifica)"
    ' Every copied row gets the same fixed identifier in both SIDTipoGruppoSupporto1 and
    ' SIDTipoGruppoSupporto2, and SwDisabled = 0.
    sTmp = sTmp & "         SELECT SIDOrganizzazione, ''00000000-0000-0000-0000-000000000001'', ''00000000-0000-0000-0000-000000000001'',"
    ' This reads EMailOperatore and TelefonoOperatore, which exist only from 3.0.0 onward, so the
    ' 3.0.0 step must already have run. SIDOperatore is not carried over.
    sTmp = sTmp & "         SIDGruppoSupporto, SIDOperatoreNT, DescrizioneOperatore, 0, EMailOperatore, TelefonoOperatore,"
    sTmp = sTmp & "         SIDOperatoreModifica, DataModifica"
    sTmp = sTmp & "         FROM (SELECT *, ROW_NUMBER() OVER (PARTITION BY SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreNT ORDER BY DataModifica DESC) AS NumeroRiga"
    sTmp = sTmp & "         FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)) AS Origine WHERE NumeroRiga = 1')"
    sTmp = sTmp & "       DROP TABLE dbo." & NomeOggetto
    sTmp = sTmp & "       EXECUTE sp_rename N'dbo.Tmp_" & NomeOggetto & "', N'" & NomeOggetto & "', 'OBJECT' "
    sTmp = sTmp & "       " & sTmp_ScriptAggiuntaConstraint
    sTmp = sTmp & "     END"
    sTmp = sTmp & " COMMIT"

    Return sTmp

  End Function

#End Region

End Class
