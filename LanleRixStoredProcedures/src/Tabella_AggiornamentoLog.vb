''' <summary>
''' Describes the AggiornamentoLog table across three schema steps. The 2.5.9 and 3.0.0 scripts
''' create the same ten-column table, keyed on server name, NT service name and row number, and
''' leave an existing table alone. The 3.5.0 script creates the new layout when the table is
''' missing. When the table exists, it rebuilds it: it creates Tmp_AggiornamentoLog in the new
''' format and copies rows, giving each of four service names a fixed connector GUID. It then drops
''' the old table, renames the copy and adds the key. Each ScriptServicePack method calls its own
''' version's column and constraint builders and embeds their text.
''' </summary>
Public Class Tabella_AggiornamentoLog
    Inherits ElementoDatabaseGenerico

    Public Sub New(VersioneSchema As Version)

        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "AggiornamentoLog"
        VersioneDiCreazione_inherited = New Version(2, 5, 0)

    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String

        Get
            Dim sTmp As String

            ' Same pattern as the other tables: public users see only the definition, and
            ' supervisors and connectors get select. vbCr separates the statements.
            sTmp = "grant view definition on [dbo].[" & NomeOggetto & "]" & " to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            sTmp = sTmp & "grant select on [dbo].[" & NomeOggetto & "]" & " to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.ConnettoriLanleRix & "]"

            Return sTmp

        End Get
    End Property

#Region "versione 2. 5. 9"

    Public Overrides Function ScriptCreazioneColonne_2_5_9() As String

        Dim sResult As String

        sResult = String.Empty
        sResult &= " ("
        ' All ten columns are NOT NULL. NomeServizioNT is fixed-width char(30) and is padded with
        ' trailing spaces, so the 3.5.0 migration trims it before comparing it.
        sResult &= "[NomeServerConnettore] [char](100) NOT NULL,"
        sResult &= "	[NomeServizioNT] [char](30) NOT NULL,"
        sResult &= "	[NumeroRiga] [bigint] NOT NULL,"
        sResult &= "	[DataRiga] [datetime] NOT NULL,"
        sResult &= "	[Indent] [tinyint] NOT NULL,"
        sResult &= "	[CodiceRiga] [tinyint] NOT NULL,"
        sResult &= "	[RigaLog] [varchar](MAX) NOT NULL,"
        sResult &= "	[TipoOggetto] [tinyint] NOT NULL,"
        sResult &= "	[NomeOggetto] [varchar](255) NOT NULL,"
        ' Last column, so no comma. varbinary(85) is wide enough for any Windows SID.
        sResult &= "	[SIDOperatore] [varbinary](85) NOT NULL"
        sResult &= "	) ON [PRIMARY]"

        Return sResult

    End Function

    Public Overrides Function ScriptAggiuntaConstraint_2_5_9() As String

        Dim sResult As String

        sResult = String.Empty
        sResult &= " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
        ' Row numbers only need to be unique within one (NomeServerConnettore, NomeServizioNT)
        ' pair. For example, NumeroRiga 1 can occur once for each server and service.
        sResult &= "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
        sResult &= "  ("
        sResult &= "	 [NomeServerConnettore] ASC,"
        sResult &= "	 [NomeServizioNT] ASC,"
        sResult &= "	 [NumeroRiga] ASC"
        sResult &= "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return sResult

    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String

        MyBase.ScriptServicePack_2_5_9()

        ' vVersione only feeds the PRINT text, which reads "Versione 2.5.9".
        Dim vVersione As New Version(2, 5, 9)

        Dim ScriptCreateOggetto As String
        Dim ScriptAggiungiConstraint As String

        Dim sResult As String

        ScriptCreateOggetto = ScriptCreazioneColonne_2_5_9()
        ScriptAggiungiConstraint = ScriptAggiuntaConstraint_2_5_9()

        sResult = "  BEGIN TRANSACTION"
        ' Creates only when nothing with this name exists. Otherwise the ELSE branch just prints,
        ' and existing rows are untouched.
        sResult &= "   " & "IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
        sResult &= "     " & "BEGIN"
        '1) Creo l oggetto (lo faccio nella versione del ServicePack solo se necessario, altrimenti creo direttamente la versione più aggiornata, nelle prossime versioni)
        sResult &= "       " & "PRINT 'Versione " & vVersione.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        sResult &= "       " & "CREATE TABLE dbo." & NomeOggetto & ScriptCreateOggetto
        '2) Creo la constraint del IndexKey
        sResult &= ScriptAggiungiConstraint
        sResult &= "     " & "END"
        sResult &= "   " & "ELSE"
        sResult &= "     " & "BEGIN"
        sResult &= "       " & "PRINT 'Versione " & vVersione.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        sResult &= "     " & "END"
        sResult &= " COMMIT"

        Return sResult

    End Function

#End Region

#Region "Versione 3. 0. 0 - 3. 5. 0"

    ''' <summary>
    ''' These columns match the 2.5.9 list, so a table already built by the 2.5.9 script goes
    ''' through the 3.0.0 script with no change except the printed message.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_0_0() As String

        Dim sResult As String

        sResult = String.Empty
        sResult &= " ("
        sResult &= "[NomeServerConnettore] [char](100) NOT NULL,"
        sResult &= "	[NomeServizioNT] [char](30) NOT NULL,"
        sResult &= "	[NumeroRiga] [bigint] NOT NULL,"
        sResult &= "	[DataRiga] [datetime] NOT NULL,"
        sResult &= "	[Indent] [tinyint] NOT NULL,"
        sResult &= "	[CodiceRiga] [tinyint] NOT NULL,"
        sResult &= "	[RigaLog] [varchar](MAX) NOT NULL,"
        sResult &= "	[TipoOggetto] [tinyint] NOT NULL,"
        sResult &= "	[NomeOggetto] [varchar](255) NOT NULL,"
        sResult &= "	[SIDOperatore] [varbinary](85) NOT NULL"
        sResult &= "	) ON [PRIMARY]"

        Return sResult

    End Function

    Public Overrides Function ScriptAggiuntaConstraint_3_0_0() As String

        Dim sResult As String

        sResult = String.Empty
        sResult &= " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
        sResult &= "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
        sResult &= "  ("
        ' Same three-column key as 2.5.9.
        sResult &= "	 [NomeServerConnettore] ASC,"
        sResult &= "	 [NomeServizioNT] ASC,"
        sResult &= "	 [NumeroRiga] ASC"
        sResult &= "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return sResult

    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String

        MyBase.ScriptServicePack_3_0_0()

        Dim vVersione As New Version(3, 0, 0)

        Dim ScriptCreateOggetto As String
        Dim ScriptAggiungiConstraint As String

        Dim sResult As String

        ScriptCreateOggetto = ScriptCreazioneColonne_3_0_0()
        ScriptAggiungiConstraint = ScriptAggiuntaConstraint_3_0_0()

        sResult = "  BEGIN TRANSACTION"
        ' Same case-insensitive sys.objects check as the 2.5.9 script.
        sResult &= "   " & "IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
        sResult &= "     " & "BEGIN"
        '1) Creo l oggetto (lo faccio nella versione del ServicePack solo se necessario, altrimenti creo direttamente la versione più aggiornata, nelle prossime versioni)
        sResult &= "       " & "PRINT 'Versione " & vVersione.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        sResult &= "       " & "CREATE TABLE dbo." & NomeOggetto & ScriptCreateOggetto
        '2) Creo la constraint del IndexKey
        sResult &= ScriptAggiungiConstraint
        sResult &= "     " & "END"
        sResult &= "   " & "ELSE"
        sResult &= "     " & "BEGIN"
        sResult &= "       " & "PRINT 'Versione " & vVersione.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        sResult &= "     " & "END"
        sResult &= " COMMIT"

        Return sResult

    End Function


    ''' <summary>
    ''' The 3.5.0 layout adds GUIDConnettore as the first column and has no NomeServizioNT or
    ''' Indent. The migration below fills GUIDConnettore from the old service name. The same string
    ''' builds both the final table and Tmp_&lt;name&gt;.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String

        Dim sResult As String

        sResult = String.Empty
        sResult &= " ("

        sResult &= "[GUIDConnettore] [uniqueidentifier] NOT NULL,"
        sResult &= " [NomeServerConnettore] [char](100) NOT NULL,"

        sResult &= "	[NumeroRiga] [bigint] NOT NULL,"
        sResult &= "	[DataRiga] [datetime] NOT NULL,"

        sResult &= "	[CodiceRiga] [tinyint] NOT NULL,"
        sResult &= "	[RigaLog] [varchar](MAX) NOT NULL,"
        sResult &= "	[TipoOggetto] [tinyint] NOT NULL,"
        sResult &= "	[NomeOggetto] [varchar](255) NOT NULL,"
        sResult &= "	[SIDOperatore] [varbinary](85) NOT NULL"

        sResult &= "	) ON [PRIMARY]"

        Return sResult

    End Function

    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String

        Dim sResult As String

        sResult = String.Empty
        sResult &= " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
        sResult &= "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
        sResult &= "  ("
        ' The new key swaps the service name for the connector GUID: (GUIDConnettore,
        ' NomeServerConnettore, NumeroRiga).
        sResult &= "	 [GUIDConnettore] ASC,"
        sResult &= "	 [NomeServerConnettore] ASC,"
        sResult &= "	 [NumeroRiga] ASC"
        sResult &= "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return sResult

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String

        MyBase.ScriptServicePack_3_5_0()

        Dim vVersione As New Version(3, 5, 0)

        Dim ScriptCreateOggetto As String
        Dim ScriptAggiungiConstraint As String

        Dim sResult As String

        ScriptCreateOggetto = ScriptCreazioneColonne_3_5_0()
        ScriptAggiungiConstraint = ScriptAggiuntaConstraint_3_5_0()

        ' With XACT_ABORT ON, a run-time error in any statement below rolls back the whole
        ' transaction. A failed copy therefore cannot leave the old table dropped or the temporary
        ' table half filled.
        sResult = "  SET XACT_ABORT ON"
        sResult &= "  BEGIN TRANSACTION"
        ' UCase gives the same upper-cased name that ToUpper gives in the other scripts.
        sResult &= "   " & "IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"
        sResult &= "     " & "BEGIN"
        '1) Creo l oggetto (lo faccio nella versione del ServicePack solo se necessario, altrimenti creo direttamente la versione più aggiornata, nelle prossime versioni)
        sResult &= "       " & "PRINT 'Version " & vVersione.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        sResult &= "       " & "CREATE TABLE dbo." & NomeOggetto & ScriptCreateOggetto
        '2) Creo la constraint del IndexKey
        sResult &= ScriptAggiungiConstraint
        sResult &= "     " & "END"
        sResult &= "   " & "ELSE"
        sResult &= "     " & "BEGIN"
        ' Reached when the table exists. The script builds Tmp_<name> with the 3.5.0 columns,
        ' copies the data, drops the original, renames the copy and only then adds PK_<name>. The
        ' old key with that name disappears together with the dropped table, so adding the key
        ' before the drop would clash on the name.
        sResult &= "       " & "PRINT 'Service pack " & vVersione.ToString & " - Aggiornamento oggetto " & NomeOggetto & "'"

        '1) Copio la tabella con il nuovo formato
        sResult &= "       " & "CREATE TABLE dbo.Tmp_" & NomeOggetto & ScriptCreateOggetto

        '2) Travaso i dati
        'Il connettore Con ha impostata di default il GuidConnettore = 00000000-0000-0000-0000-000000000001
        sResult &= "       " & "IF EXISTS(SELECT * FROM dbo." & NomeOggetto & ")"
        ' The copy block runs only when the old table has at least one row. An empty table goes
        ' straight to the drop and rename.
        sResult &= "	        " & "BEGIN"
        ' Each INSERT is passed to EXEC as a string, so its column names are bound when it runs
        ' rather than when the batch is compiled. The doubled quotes inside the string are escaped
        ' single quotes.
        sResult &= "	          " & "EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " (GUIDConnettore, NomeServerConnettore, NumeroRiga, DataRiga,"
        sResult &= "                   CodiceRiga, RigaLog, TipoOggetto, NomeOggetto, SIDOperatore)"
        ' The connector GUID is a literal chosen by service name. Indent and NomeServizioNT are
        ' not copied, because the new table has no such columns.
        sResult &= "                   SELECT ''00000000-0000-0000-0000-000000000001'', NomeServerConnettore, NumeroRiga, DataRiga,"
        sResult &= "                     CodiceRiga, RigaLog, TipoOggetto, NomeOggetto, SIDOperatore"
        ' HOLDLOCK TABLOCKX takes an exclusive lock on the old table and keeps it until COMMIT, so
        ' no rows can be added between the copies and the DROP.
        sResult &= "                   FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)"
        ' The comparison uses the trimmed, upper-cased value. For example, a stored lower-case
        ' name with padding spaces still matches the upper-case literal.
        sResult &= "                   WHERE UPPER(LTRIM(RTRIM(NomeServizioNT))) = ''LOGIXCON''"
        sResult &= "                   ')"
        ' The same copy is repeated for three more service names, each with its own literal GUID.
        ' The WHERE conditions are mutually exclusive, so no source row is inserted twice.
        sResult &= "	          " & "EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " (GUIDConnettore, NomeServerConnettore, NumeroRiga, DataRiga,"
        sResult &= "                   CodiceRiga, RigaLog, TipoOggetto, NomeOggetto, SIDOperatore)"
        sResult &= "                   SELECT ''00000000-0000-0000-0000-000000000002'', NomeServerConnettore, NumeroRiga, DataRiga,"
        sResult &= "                     CodiceRiga, RigaLog, TipoOggetto, NomeOggetto, SIDOperatore"
        sResult &= "                   FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)"
        sResult &= "                   WHERE UPPER(LTRIM(RTRIM(NomeServizioNT))) = ''BRARIDEX''"
        sResult &= "                   ')"
        sResult &= "	          " & "EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " (GUIDConnettore, NomeServerConnettore, NumeroRiga, DataRiga,"
        sResult &= "                   CodiceRiga, RigaLog, TipoOggetto, NomeOggetto, SIDOperatore)"
        sResult &= "                   SELECT ''00000000-0000-0000-0000-000000000003'', NomeServerConnettore, NumeroRiga, DataRiga,"
        sResult &= "                     CodiceRiga, RigaLog, TipoOggetto, NomeOggetto, SIDOperatore"
        sResult &= "                   FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)"
        sResult &= "                   WHERE UPPER(LTRIM(RTRIM(NomeServizioNT))) = ''LOGIXWEB''"
        sResult &= "                   ')"
        sResult &= "	          " & "EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " (GUIDConnettore, NomeServerConnettore, NumeroRiga, DataRiga,"
        sResult &= "                   CodiceRiga, RigaLog, TipoOggetto, NomeOggetto, SIDOperatore)"
        sResult &= "                   SELECT ''00000000-0000-0000-0000-000000000004'', NomeServerConnettore, NumeroRiga, DataRiga,"
        sResult &= "                     CodiceRiga, RigaLog, TipoOggetto, NomeOggetto, SIDOperatore"
        sResult &= "                   FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)"
        sResult &= "                   WHERE UPPER(LTRIM(RTRIM(NomeServizioNT))) = ''LOGIXPORTAL''"
        sResult &= "                   ')"
        ' Rows whose service name matches none of the four literals are not inserted into the
        ' temporary table, so they are gone once the old table is dropped.
        sResult &= "	        " & "END"

        '3) Drop vecchia tabella
        sResult &= "       " & "DROP TABLE dbo." & NomeOggetto

        '4) E la rinomino con il nome definitivo della tabella
        sResult &= "       " & "EXECUTE sp_rename N'dbo.Tmp_" & NomeOggetto & "', N'" & NomeOggetto & "', 'OBJECT' "

        '5) Aggiungo la constraint
        sResult &= "       " & ScriptAggiungiConstraint

        ' Closes the ELSE branch. The drop, the rename and the new key all run inside the
        ' transaction opened above.
        sResult &= "     " & "END"
        ' COMMIT makes the creation or migration permanent. After an error, XACT_ABORT has already
        ' rolled the transaction back, so this line is not reached with partial work.
        sResult &= " COMMIT"

        Return sResult

    End Function

#End Region

End Class
