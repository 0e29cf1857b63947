''' <summary>
''' Builds the T-SQL batches that create or migrate the StoricoChiamate table for each schema
''' service pack from 2.5.9 to 3.5.0, plus its grant statements. Each service-pack region pairs a
''' column-list builder and a primary-key builder with a ScriptServicePack method that joins them
''' into one transactional batch. If no object with the table's name exists, that batch creates the
''' table directly; otherwise it rebuilds the table in place or, for 3.0.2, rewrites two columns. A
''' rebuild creates Tmp_ plus the name with the new layout, copies rows across with defaults for the
''' new columns, drops the old table, renames the copy and only then adds the key. The copy
''' statements for 3.0.0 and 3.5.0 read columns that earlier packs introduced, so the packs have to
''' run in version order.
''' </summary>
Public Class Tabella_StoricoChiamate
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Gives the base class the table's identity: object kind TABELLA, the name StoricoChiamate
    ''' that every script below reads back through NomeOggetto, and 2.5.0 as the version in which
    ''' the object first appears. VersioneSchema is passed straight to the base constructor.
    ''' </summary>
    Public Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "StoricoChiamate"
        VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

#Region " Scripts Grant "
    ''' <summary>
    ''' Grants only read-side permissions: view definition to the principal in
    ''' FunzioniComuni35.UtentiPublic, and select to the two principals in SupervisoriLanleRix and
    ''' CallCenterLanleRix. No insert, update or delete is granted here.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Script As String
            ' The vbCr puts the two grant statements on separate lines of the one returned string;
            ' the bracketed names are built from the same NomeOggetto used by the other scripts.
            Script = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Script = Script & "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "]"
            Return Script
        End Get
    End Property
#End Region

#Region " Servicepack 2.5.9 "
    ''' <summary>
    ''' Returns the 2.5.9 layout as the parenthesised body that follows CREATE TABLE name, including
    ''' the trailing ON [PRIMARY], so callers append it directly to the table name. The columns for
    ''' assignment, suspension, closing and repair are nullable, along with NoteFlag1; every other
    ''' column is NOT NULL, so any insert has to supply it.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_2_5_9() As String
        Dim Script As String
        ' The fragments are joined without line breaks. The leading tab or space on each fragment
        ' is what keeps one column definition from running into the comma that ends the previous
        ' one.
        Script = " (" &
                "" & vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
                "" & vbTab & "[AnnoRiferimento] [smallint] NOT NULL," &
                "" & vbTab & "[NumeroChiamata] [int] NOT NULL," &
                "" & vbTab & "[SIDHardware] [uniqueidentifier] NOT NULL," &
                "" & vbTab & "[NomeContatto] [char](100) NOT NULL," &
                "" & vbTab & "[TelefonoContatto] [char](20) NOT NULL," &
                "" & vbTab & "[EMailContatto] [char](100) NOT NULL," &
                "" & vbTab & "[SIDContratto] [uniqueidentifier] NOT NULL," &
                "" & vbTab & "[SIDPriorità] [uniqueidentifier] NOT NULL," &
                "" & vbTab & "[SIDCopertura] [uniqueidentifier] NOT NULL," &
                "" & vbTab & "[DataApertura] [datetime] NOT NULL," &
                "" & vbTab & "[SIDOperatoreApertura] [varbinary](85) NOT NULL," &
                "" & vbTab & "[SIDGuasto] [uniqueidentifier] NOT NULL," &
                "" & vbTab & "[NoteGuasto] [char](255) NOT NULL," &
                "" & vbTab & "[SIDGruppoSupporto] [uniqueidentifier] NOT NULL," &
                "" & vbTab & "[DataAssegnazione] [datetime] NULL," &
                "" & vbTab & "[SIDOperatoreAssegnazione] [varbinary](85) NULL," &
                "" & vbTab & "[SIDOperatoreAssegnato] [varbinary](85) NULL," &
                "" & vbTab & "[DataSospensione] [datetime] NULL," &
                "" & vbTab & "[SIDOperatoreSospensione] [varbinary](85) NULL," &
                "" & vbTab & "[SIDSospensione] [uniqueidentifier] NULL," &
                "" & vbTab & "[NoteSospensione] [char](255) NULL," &
                "" & vbTab & "[DataChiusura] [datetime] NULL," &
                "" & vbTab & "[SIDOperatoreChiusura] [varbinary](85) NULL," &
                "" & vbTab & "[SIDRiparazione] [uniqueidentifier] NULL," &
                "" & vbTab & "[NoteRiparazione] [char](255) NULL," &
                "" & vbTab & "[SIDFlag1] [uniqueidentifier] NOT NULL," &
                "" & vbTab & "[NoteFlag1] [char](255) NULL," &
                "" & vbTab & "[SIDFlag2] [uniqueidentifier] NOT NULL," &
                "" & vbTab & "[NoteFlag2] [char](255) NOT NULL," &
                "" & vbTab & "[SIDFlag3] [uniqueidentifier] NOT NULL," &
                "" & vbTab & "[NoteFlag3] [char](255) NOT NULL," &
                "" & vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," &
                "" & vbTab & "[DataModifica] [datetime] NOT NULL," &
                " [UltimoProgressivoModifica] [int] NOT NULL," &
                " [UltimoProgressivoSospensione] [int] NOT NULL" &
                " ) ON [PRIMARY]"
        Return Script
    End Function

    ''' <summary>
    ''' Adds the clustered key PK_StoricoChiamate on (SIDOrganizzazione, AnnoRiferimento,
    ''' NumeroChiamata) as a separate ALTER TABLE so the upgrade path can apply it after the rebuilt
    ''' table has taken its final name. IGNORE_DUP_KEY = OFF makes a later insert of an existing key
    ''' raise an error instead of being skipped.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_2_5_9() As String
        Dim Script As String
        Script = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
                 "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
                 "  (" &
                 "" & vbTab & "  [SIDOrganizzazione] ASC," &
                 "" & vbTab & "  [AnnoRiferimento] ASC," &
                 "" & vbTab & "  [NumeroChiamata] ASC" &
                 "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
        Return Script
    End Function

    ''' <summary>
    ''' Returns one batch that brings the table to the 2.5.9 layout whether or not it already
    ''' exists, built from the two scripts above.
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Call MyBase.ScriptServicePack_2_5_9()
        ' Used only in the PRINT messages, so the server output shows which pack created or
        ' updated the table; Version(2, 5, 9).ToString gives 2.5.9.
        Dim Versione As New Version(2, 5, 9)
        ' Each builder is called once and its result is reused: the column list in both branches,
        ' and the key script after CREATE and again after the rename.
        Dim ScriptCreazioneColonne As String = ScriptCreazioneColonne_2_5_9()
        Dim ScriptAggiuntaConstraint As String = ScriptAggiuntaConstraint_2_5_9()
        Dim script As String

        ' XACT_ABORT ON makes any run-time error roll back the whole transaction opened next, so a
        ' failure in the copy, drop or rename cannot leave the table half migrated. Because
        ' fragments are joined without newlines, this line and the next become '  SET XACT_ABORT
        ' ON  BEGIN TRANSACTION'.
        script = "  SET XACT_ABORT ON"
        script = script & "  BEGIN TRANSACTION"
        ' The test matches sys.objects on the upper-cased name alone, and UCase makes the literal
        ' match the server-side upper(). Any object with that name, in any letter case, sends the
        ' batch to the upgrade branch.
        script = script & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"
        script = script & "     BEGIN"
        script = script & "       PRINT 'Version " & Versione.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        ' Fresh install: the table is created under its final name and keyed, and nothing is
        ' copied.
        script = script & "       CREATE TABLE dbo." & NomeOggetto & ScriptCreazioneColonne
        script = script & "       " & ScriptAggiuntaConstraint
        script = script & "     END"
        script = script & "   ELSE"
        script = script & "     BEGIN"
        script = script & "       PRINT 'Version " & Versione.ToString & " - Aggiornamento oggetto " & NomeOggetto & "'"
        ' Upgrade: the new layout is built alongside the old table as Tmp_StoricoChiamate, so the
        ' rows can be copied before the old table is dropped.
        script = script & "       CREATE TABLE dbo.Tmp_" & NomeOggetto & ScriptCreazioneColonne
        ' The copy runs only if the old table has rows. When it is empty, the old table is still
        ' dropped and replaced by the empty new one.
        script = script & "       IF EXISTS(SELECT * FROM dbo." & NomeOggetto & ")"
        ' The INSERT is wrapped in EXEC so its column references are resolved only when this
        ' branch runs, against the tables as they stand at that point, rather than when the batch
        ' is compiled. Tmp_ itself is created earlier in this same batch.
        script = script & " " & vbTab & "       EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " (SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, SIDHardware, NomeContatto, TelefonoContatto,"
        script = script & "                 EMailContatto, SIDContratto, SIDPriorità, SIDCopertura, DataApertura, SIDOperatoreApertura, SIDGuasto, NoteGuasto, SIDGruppoSupporto,"
        script = script & "                 DataAssegnazione, SIDOperatoreAssegnazione, SIDOperatoreAssegnato, DataSospensione, SIDOperatoreSospensione, SIDSospensione, NoteSospensione,"
        script = script & "                 DataChiusura, SIDOperatoreChiusura, SIDRiparazione, NoteRiparazione,"
        script = script & "                 SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3,"
        script = script & "                 SIDOperatoreModifica, DataModifica, UltimoProgressivoModifica, UltimoProgressivoSospensione)"
        ' Every copied column comes from the column of the same name, with the note columns passed
        ' through CONVERT(varchar(MAX), ...). The two UltimoProgressivo counters are not read from
        ' the old table and start at 0 for every row.
        script = script & " " & vbTab & vbTab & "           SELECT SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, SIDHardware, NomeContatto, TelefonoContatto,"
        script = script & "                 EMailContatto, SIDContratto, SIDPriorità, SIDCopertura, DataApertura, SIDOperatoreApertura, SIDGuasto, CONVERT(varchar(MAX), NoteGuasto), SIDGruppoSupporto,"
        script = script & "                 DataAssegnazione, SIDOperatoreAssegnazione, SIDOperatoreAssegnato, DataSospensione, SIDOperatoreSospensione, SIDSospensione, CONVERT(varchar(MAX), NoteSospensione),"
        script = script & "                 DataChiusura, SIDOperatoreChiusura, SIDRiparazione, CONVERT(varchar(MAX), NoteRiparazione),"
        script = script & "                 SIDFlag1, CONVERT(varchar(MAX), NoteFlag1), SIDFlag2, CONVERT(varchar(MAX), NoteFlag2), SIDFlag3, CONVERT(varchar(MAX), NoteFlag3),"
        script = script & "                 SIDOperatoreModifica, DataModifica, 0, 0"
        ' HOLDLOCK TABLOCKX takes an exclusive lock on the whole old table and holds it until
        ' COMMIT, so no other session can change rows between this copy and the DROP below.
        script = script & "         FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
        ' The order matters. The old table must be dropped before sp_rename can give its name to
        ' the copy. The key is added only after the rename, because its script targets
        ' dbo.StoricoChiamate, and a PK_StoricoChiamate constraint on the old table would clash
        ' until that table is gone.
        script = script & "       DROP TABLE dbo." & NomeOggetto
        script = script & "       EXECUTE sp_rename N'dbo.Tmp_" & NomeOggetto & "', N'" & NomeOggetto & "', 'OBJECT' "
        script = script & "       " & ScriptAggiuntaConstraint
        script = script & "     END"
        ' One COMMIT closes both branches. With XACT_ABORT ON, an error earlier in the batch rolls
        ' the transaction back instead of reaching this point.
        script = script & " COMMIT"
        Return script
    End Function

#End Region

#Region " Servicepack 3.0.0 "

    ''' <summary>
    ''' Compared with 2.5.9, the note columns become varchar(MAX), and two NOT NULL integer
    ''' columns are added at the end.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_0_0() As String
        Dim Script As String
        ' The three key columns stay first and unchanged, so the key definition matches 2.5.9.
        ' AnnoRiferimentoChiamataMadre and NumeroChiamataMadre are NOT NULL with no default, so
        ' every insert, including the upgrade copy, must give them values.
        Script = " (" &
                "" & vbTab & "[SIDOrganizzazione][uniqueidentifier] NOT NULL," &
                "" & vbTab & "[AnnoRiferimento][smallint] NOT NULL," &
                "" & vbTab & "[NumeroChiamata][int] NOT NULL," &
                "" & vbTab & "[SIDHardware][uniqueidentifier] NOT NULL," &
                "" & vbTab & "[NomeContatto][char](100) NOT NULL," &
                "" & vbTab & "[TelefonoContatto][char](20) NOT NULL," &
                "" & vbTab & "[EMailContatto][char](100) NOT NULL," &
                "" & vbTab & "[SIDContratto][uniqueidentifier] NOT NULL," &
                "" & vbTab & "[SIDPriorità][uniqueidentifier] NOT NULL," &
                "" & vbTab & "[SIDCopertura][uniqueidentifier] NOT NULL," &
                "" & vbTab & "[DataApertura][datetime] NOT NULL," &
                "" & vbTab & "[SIDOperatoreApertura][varbinary](85) NOT NULL," &
                "" & vbTab & "[SIDGuasto][uniqueidentifier] NOT NULL," &
                "" & vbTab & "[NoteGuasto][varchar](MAX) NOT NULL," &
                "" & vbTab & "[SIDGruppoSupporto][uniqueidentifier] NOT NULL," &
                "" & vbTab & "[DataAssegnazione][datetime] NULL," &
                "" & vbTab & "[SIDOperatoreAssegnazione][varbinary](85) NULL," &
                "" & vbTab & "[SIDOperatoreAssegnato][varbinary](85) NULL," &
                "" & vbTab & "[DataSospensione][datetime] NULL," &
                "" & vbTab & "[SIDOperatoreSospensione][varbinary](85) NULL," &
                "" & vbTab & "[SIDSospensione][uniqueidentifier] NULL," &
                "" & vbTab & "[NoteSospensione][varchar](MAX) NULL," &
                "" & vbTab & "[DataChiusura][datetime] NULL," &
                "" & vbTab & "[SIDOperatoreChiusura][varbinary](85) NULL," &
                "" & vbTab & "[SIDRiparazione][uniqueidentifier] NULL," &
                "" & vbTab & "[NoteRiparazione][varchar](MAX) NULL," &
                "" & vbTab & "[SIDFlag1][uniqueidentifier] NOT NULL," &
                "" & vbTab & "[NoteFlag1][varchar](MAX) NOT NULL," &
                "" & vbTab & "[SIDFlag2][uniqueidentifier] NOT NULL," &
                "" & vbTab & "[NoteFlag2][varchar](MAX) NOT NULL," &
                "" & vbTab & "[SIDFlag3][uniqueidentifier] NOT NULL," &
                "" & vbTab & "[NoteFlag3][varchar](MAX) NOT NULL," &
                "" & vbTab & "[SIDOperatoreModifica][varbinary](85) NOT NULL," &
                "" & vbTab & "[DataModifica][datetime] NOT NULL," &
                " [UltimoProgressivoModifica][int] NOT NULL," &
                " [UltimoProgressivoSospensione][int] NOT NULL," &
                " [AnnoRiferimentoChiamataMadre][smallint] NOT NULL," &
                " [NumeroChiamataMadre][int] NOT NULL" &
                "" & vbTab & ") ON [PRIMARY]"
        Return Script
    End Function

    ''' <summary>
    ''' Same clustered key as in 2.5.9, so rows that were unique on (SIDOrganizzazione,
    ''' AnnoRiferimento, NumeroChiamata) before the rebuild are still unique after the copy.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_0_0() As String
        Dim Script As String
        Script = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
                 "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
                 "  (" &
                 "  [SIDOrganizzazione] ASC," &
                 "  [AnnoRiferimento] ASC," &
                 "  [NumeroChiamata] ASC" &
                 "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
        Return Script
    End Function

    ''' <summary>
    ''' Same create-or-rebuild batch as 2.5.9, built from the 3.0.0 column and key scripts.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Call MyBase.ScriptServicePack_3_0_0()
        Dim Versione As New Version(3, 0, 0)
        Dim ScriptCreazioneColonne As String = ScriptCreazioneColonne_3_0_0()
        Dim ScriptAggiuntaConstraint As String = ScriptAggiuntaConstraint_3_0_0()
        Dim Script As String

        Script = "  SET XACT_ABORT ON"
        Script = Script & "  BEGIN TRANSACTION"
        Script = Script & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"
        Script = Script & "     BEGIN"
        Script = Script & "       PRINT 'Version " & Versione.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        Script = Script & "       CREATE TABLE dbo." & NomeOggetto & ScriptCreazioneColonne
        Script = Script & "       " & ScriptAggiuntaConstraint
        Script = Script & "     END"
        Script = Script & "   ELSE"
        Script = Script & "     BEGIN"
        Script = Script & "       PRINT 'Version " & Versione.ToString & " - Aggiornamento oggetto " & NomeOggetto & "'"
        ' Rebuild into Tmp_StoricoChiamate, which has the varchar(MAX) note columns and the two
        ' extra integer columns.
        Script = Script & "       CREATE TABLE dbo.Tmp_" & NomeOggetto & ScriptCreazioneColonne
        Script = Script & "       IF EXISTS(SELECT * FROM dbo." & NomeOggetto & ")"
        ' The lists read UltimoProgressivoModifica and UltimoProgressivoSospensione from the old
        ' table. These columns first appear in the 2.5.9 layout, so this pack expects 2.5.9 to
        ' have run. Because of the EXEC, that dependency is checked only when this branch
        ' executes.
        Script = Script & " " & vbTab & "      EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " (SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, SIDHardware,"
        Script = Script & "         NomeContatto, TelefonoContatto, EMailContatto, SIDContratto, SIDPriorità, SIDCopertura, DataApertura,"
        Script = Script & "         SIDOperatoreApertura, SIDGuasto, NoteGuasto, SIDGruppoSupporto, DataAssegnazione,"
        Script = Script & "         SIDOperatoreAssegnazione, SIDOperatoreAssegnato, DataSospensione, SIDOperatoreSospensione, SIDSospensione,"
        Script = Script & "         NoteSospensione, DataChiusura, SIDOperatoreChiusura, SIDRiparazione, NoteRiparazione,"
        Script = Script & "         SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3, SIDOperatoreModifica,"
        Script = Script & "         DataModifica, UltimoProgressivoModifica, UltimoProgressivoSospensione,"
        Script = Script & "         AnnoRiferimentoChiamataMadre, NumeroChiamataMadre)"
        ' Apart from the last two values, each target column is filled from the old column of the
        ' same name. The char(255) notes go into varchar(MAX) columns by implicit conversion on
        ' insert.
        Script = Script & " " & vbTab & vbTab & "    SELECT SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, SIDHardware,"
        Script = Script & "         NomeContatto, TelefonoContatto, EMailContatto, SIDContratto, SIDPriorità, SIDCopertura, DataApertura,"
        Script = Script & "         SIDOperatoreApertura, SIDGuasto, NoteGuasto, SIDGruppoSupporto, DataAssegnazione,"
        Script = Script & "         SIDOperatoreAssegnazione, SIDOperatoreAssegnato, DataSospensione, SIDOperatoreSospensione, SIDSospensione,"
        Script = Script & "         NoteSospensione, DataChiusura, SIDOperatoreChiusura, SIDRiparazione, NoteRiparazione,"
        Script = Script & "         SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3, SIDOperatoreModifica,"
        Script = Script & "         DataModifica, UltimoProgressivoModifica, UltimoProgressivoSospensione,"
        ' AnnoRiferimentoChiamataMadre and NumeroChiamataMadre get 0 for every copied row, which
        ' satisfies their NOT NULL definition.
        Script = Script & "         0, 0"
        Script = Script & "         FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
        ' Drop, rename and key follow the same order as in 2.5.9, for the same reason: the table
        ' name and the key name are free only once the old table is gone.
        Script = Script & "       DROP TABLE dbo." & NomeOggetto
        Script = Script & "       EXECUTE sp_rename N'dbo.Tmp_" & NomeOggetto & "', N'" & NomeOggetto & "', 'OBJECT'"
        Script = Script & "       " & ScriptAggiuntaConstraint
        Script = Script & "     END"
        Script = Script & " COMMIT"
        Return Script
    End Function

#End Region

#Region " Servicepack 3.0.2 "

    ''' <summary>
    ''' Same column list as 3.0.0. It is used only when the table does not exist yet, because the
    ''' 3.0.2 upgrade branch leaves the structure as it is.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_0_2() As String
        Dim Script As String
        Script = " (" &
                "" & vbTab & "[SIDOrganizzazione][uniqueidentifier] NOT NULL," &
                "" & vbTab & "[AnnoRiferimento][smallint] NOT NULL," &
                "" & vbTab & "[NumeroChiamata][int] NOT NULL," &
                "" & vbTab & "[SIDHardware][uniqueidentifier] NOT NULL," &
                "" & vbTab & "[NomeContatto][char](100) NOT NULL," &
                "" & vbTab & "[TelefonoContatto][char](20) NOT NULL," &
                "" & vbTab & "[EMailContatto][char](100) NOT NULL," &
                "" & vbTab & "[SIDContratto][uniqueidentifier] NOT NULL," &
                "" & vbTab & "[SIDPriorità][uniqueidentifier] NOT NULL," &
                "" & vbTab & "[SIDCopertura][uniqueidentifier] NOT NULL," &
                "" & vbTab & "[DataApertura][datetime] NOT NULL," &
                "" & vbTab & "[SIDOperatoreApertura][varbinary](85) NOT NULL," &
                "" & vbTab & "[SIDGuasto][uniqueidentifier] NOT NULL," &
                "" & vbTab & "[NoteGuasto][varchar](MAX) NOT NULL," &
                "" & vbTab & "[SIDGruppoSupporto][uniqueidentifier] NOT NULL," &
                "" & vbTab & "[DataAssegnazione][datetime] NULL," &
                "" & vbTab & "[SIDOperatoreAssegnazione][varbinary](85) NULL," &
                "" & vbTab & "[SIDOperatoreAssegnato][varbinary](85) NULL," &
                "" & vbTab & "[DataSospensione][datetime] NULL," &
                "" & vbTab & "[SIDOperatoreSospensione][varbinary](85) NULL," &
                "" & vbTab & "[SIDSospensione][uniqueidentifier] NULL," &
                "" & vbTab & "[NoteSospensione][varchar](MAX) NULL," &
                "" & vbTab & "[DataChiusura][datetime] NULL," &
                "" & vbTab & "[SIDOperatoreChiusura][varbinary](85) NULL," &
                "" & vbTab & "[SIDRiparazione][uniqueidentifier] NULL," &
                "" & vbTab & "[NoteRiparazione][varchar](MAX) NULL," &
                "" & vbTab & "[SIDFlag1][uniqueidentifier] NOT NULL," &
                "" & vbTab & "[NoteFlag1][varchar](MAX) NOT NULL," &
                "" & vbTab & "[SIDFlag2][uniqueidentifier] NOT NULL," &
                "" & vbTab & "[NoteFlag2][varchar](MAX) NOT NULL," &
                "" & vbTab & "[SIDFlag3][uniqueidentifier] NOT NULL," &
                "" & vbTab & "[NoteFlag3][varchar](MAX) NOT NULL," &
                "" & vbTab & "[SIDOperatoreModifica][varbinary](85) NOT NULL," &
                "" & vbTab & "[DataModifica][datetime] NOT NULL," &
                " [UltimoProgressivoModifica][int] NOT NULL," &
                " [UltimoProgressivoSospensione][int] NOT NULL," &
                " [AnnoRiferimentoChiamataMadre][smallint] NOT NULL," &
                " [NumeroChiamataMadre][int] NOT NULL" &
                "" & vbTab & ") ON [PRIMARY]"
        Return Script
    End Function

    ''' <summary>
    ''' Same key as 3.0.0; like the column list above, it is applied only on a fresh install.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_0_2() As String
        Dim Script As String
        Script = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
                 "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
                 "  (" &
                 "  [SIDOrganizzazione] ASC," &
                 "  [AnnoRiferimento] ASC," &
                 "  [NumeroChiamata] ASC" &
                 "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
        Return Script
    End Function

    ''' <summary>
    ''' Unlike the other packs, the upgrade branch here changes data, not structure: the 3.0.0
    ''' layout is kept and only two columns are rewritten in place.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_2() As String
        Call MyBase.ScriptServicePack_3_0_2()
        Dim Versione As New Version(3, 0, 2)
        Dim ScriptCreazioneColonne As String = ScriptCreazioneColonne_3_0_2()
        Dim ScriptAggiuntaConstraint As String = ScriptAggiuntaConstraint_3_0_2()
        Dim Script As String

        Script = "  BEGIN TRANSACTION"
        Script = Script & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"
        Script = Script & "     BEGIN"
        Script = Script & "       PRINT 'Version " & Versione.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        ' A fresh install creates the 3.0.0-shaped table and key directly; there are no rows to
        ' rewrite.
        Script = Script & "       CREATE TABLE dbo." & NomeOggetto & ScriptCreazioneColonne
        Script = Script & "       " & ScriptAggiuntaConstraint
        Script = Script & "     END"
        Script = Script & "   ELSE"
        Script = Script & "     BEGIN"
        Script = Script & "       PRINT 'Version " & Versione.ToString & " - Aggiornamento oggetto " & NomeOggetto & "'"
        ' Rows whose SIDCopertura equals the fixed GUID literal get SIDContratto copied into it,
        ' and all other rows are untouched. The table name is written literally here, not taken
        ' from NomeOggetto, so it has to be kept in step with the name.
        Script = Script & "       UPDATE StoricoChiamate"
        Script = Script & "         SET SIDCopertura = SIDContratto"
        Script = Script & "         WHERE SIDCopertura = '00000000-0000-0000-0000-000000000001'"
        ' Same rule for SIDPriorità, as a separate statement; each UPDATE tests only its own
        ' column. For example, a row whose SIDCopertura equals the literal while SIDPriorità holds
        ' another GUID ends with SIDCopertura = SIDContratto and SIDPriorità unchanged.
        Script = Script & "       UPDATE StoricoChiamate"
        Script = Script & "         SET SIDPriorità = SIDContratto"
        Script = Script & "         WHERE SIDPriorità = '00000000-0000-0000-0000-000000000001'"
        Script = Script & "     END"
        Script = Script & " COMMIT"
        Return Script
    End Function

#End Region

#Region " Servicepack 3.5.0  "

    ''' <summary>
    ''' The 3.5.0 layout reorganises the table rather than extending it. SIDTipoChiamata becomes the
    ''' second column, the hardware reference becomes the TipoOggetto/SIDOggetto pair, and problem,
    ''' solution and contact data are split across several columns. The 3.0.x columns with no
    ''' counterpart, NoteSospensione and the two ChiamataMadre columns, are not carried over by the
    ''' upgrade copy.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Dim Script As String
        ' The columns for first assignment, annulment, approval, work, evaluation and reopening
        ' are all nullable. The upgrade copy depends on this, because it leaves them out of its
        ' column list.
        Script = " (" &
                "" & vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
                "" & vbTab & "[SIDTipoChiamata] [uniqueidentifier] NOT NULL," &
                "" & vbTab & "[AnnoRiferimento] [smallint] NOT NULL," &
                "" & vbTab & "[NumeroChiamata] [int] NOT NULL," &
                " [TipoOggetto] [tinyint] NOT NULL," &
                "" & vbTab & "[SIDOggetto] [uniqueidentifier] NOT NULL," &
                "" & vbTab & "[SIDPostazioneContatto] [uniqueidentifier] NOT NULL," &
                "" & vbTab & "[NomeContattoAlternativo] [nchar](100) NOT NULL," &
                "" & vbTab & "[TelefonoContattoAlternativo] [char](20) NOT NULL," &
                "" & vbTab & "[EMailContattoAlternativo] [char](100) NOT NULL," &
                "" & vbTab & "[IndirizzoContattoAlternativo] [nchar](255) NOT NULL," &
                "" & vbTab & "[NoteContattoAlternativo] [nvarchar](max) NOT NULL," &
                "" & vbTab & "[SIDTipoProblema1] [uniqueidentifier] NOT NULL," &
                "" & vbTab & "[SIDTipoProblema2] [uniqueidentifier] NOT NULL," &
                "" & vbTab & "[SIDTipoProblema3] [uniqueidentifier] NOT NULL," &
                "" & vbTab & "[TitoloProblema] [nchar](255) NOT NULL," &
                "" & vbTab & "[NoteProblema] [nvarchar](max) NOT NULL," &
                "" & vbTab & "[DataApertura] [datetime] NOT NULL," &
                "" & vbTab & "[SIDOperatoreApertura] [varbinary](85) NOT NULL," &
                "" & vbTab & "[SIDFornitoreSupporto] [uniqueidentifier] NOT NULL," &
                "" & vbTab & "[SIDContratto] [uniqueidentifier] NOT NULL," &
                "" & vbTab & "[SIDPriorità] [uniqueidentifier] NOT NULL," &
                "" & vbTab & "[SIDCopertura] [uniqueidentifier] NOT NULL," &
                " [CodiceChiamataEsterna] [nvarchar](40) NOT NULL," &
                "" & vbTab & "[DataScadenzaAttività] [datetime] NULL," &
                "" & vbTab & "[PercentualeCompletamento] [tinyint] NOT NULL," &
                "" & vbTab & "[SIDTipoGruppoSupporto1] [uniqueidentifier] NOT NULL," &
                "" & vbTab & "[SIDTipoGruppoSupporto2] [uniqueidentifier] NOT NULL," &
                "" & vbTab & "[SIDGruppoSupporto] [uniqueidentifier] NOT NULL," &
                "" & vbTab & "[DataPrimaAssegnazione] [datetime] NULL," &
                " [SIDOperatorePrimaAssegnazione] [varbinary](85) NULL," &
                "" & vbTab & "[DataAssegnazioneCorrente] [datetime] NULL," &
                "" & vbTab & "[SIDOperatoreAssegnazione] [varbinary](85) NULL," &
                "" & vbTab & "[SIDOperatoreAssegnato] [varbinary](85) NULL," &
                "" & vbTab & "[DataAnnullamento] [datetime] NULL," &
                "" & vbTab & "[SIDOperatoreAnnullamento] [varbinary](85) NULL," &
                "" & vbTab & "[DataApprovazione] [datetime] NULL," &
                "" & vbTab & "[SIDOperatoreApprovazione] [varbinary](85) NULL," &
                "" & vbTab & "[SwChiamataApprovata] [bit] NULL," &
                "" & vbTab & "[DataPrimaLavorazione] [datetime] NULL," &
                " [SIDOperatorePrimaLavorazione] [varbinary](85) NULL," &
                "" & vbTab & "[DataLavorazioneCorrente] [datetime] NULL," &
                "" & vbTab & "[DataSospensione] [datetime] NULL," &
                "" & vbTab & "[SIDOperatoreSospensione] [varbinary](85) NULL," &
                "" & vbTab & "[SIDSospensione] [uniqueidentifier] NULL," &
                "" & vbTab & "[DataChiusura] [datetime] NULL," &
                "" & vbTab & "[SIDOperatoreChiusura] [varbinary](85) NULL," &
                "" & vbTab & "[SIDTipoSoluzione1] [uniqueidentifier] NOT NULL," &
                "" & vbTab & "[SIDTipoSoluzione2] [uniqueidentifier] NOT NULL," &
                "" & vbTab & "[SIDTipoSoluzione3] [uniqueidentifier] NOT NULL," &
                "" & vbTab & "[NoteSoluzione] [nvarchar](max) NULL," &
                "" & vbTab & "[DataValutazione] [datetime] NULL," &
                "" & vbTab & "[SIDOperatoreValutazione] [varbinary](85) NULL," &
                "" & vbTab & "[Valutazione] [tinyint] NULL," &
                "" & vbTab & "[NoteValutazione] [nvarchar](max) NULL," &
                "" & vbTab & "[DataRiapertura] [datetime] NULL," &
                "" & vbTab & "[SIDOperatoreRiapertura] [varbinary](85) NULL," &
                "" & vbTab & "[SIDFlag1] [uniqueidentifier] NOT NULL," &
                "" & vbTab & "[NoteFlag1] [nvarchar](max) NOT NULL," &
                "" & vbTab & "[SIDFlag2] [uniqueidentifier] NOT NULL," &
                "" & vbTab & "[NoteFlag2] [nvarchar](max) NOT NULL," &
                "" & vbTab & "[SIDFlag3] [uniqueidentifier] NOT NULL," &
                "" & vbTab & "[NoteFlag3] [nvarchar](max) NOT NULL," &
                "" & vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," &
                "" & vbTab & "[DataModifica] [datetime] NOT NULL," &
                " [UltimoProgressivoModifica] [int] NOT NULL," &
                " [UltimoProgressivoLogStatoEAssegnazioni] [int] NOT NULL," &
                " [UltimoProgressivoSospensione] [int] NOT NULL," &
                " [UltimoProgressivoLavorazione] [int] NOT NULL" &
                "" & vbTab & ") ON [PRIMARY]"
        Return Script
    End Function

    ''' <summary>
    ''' The clustered key gains SIDTipoChiamata as its second column. The upgrade copy writes one
    ''' constant into SIDTipoChiamata, so old rows that were unique on the three-column key stay
    ''' unique on the four-column one.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Dim Script As String
        Script = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
                 "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
                 "  (" &
                 "  [SIDOrganizzazione] ASC," &
                 "  [SIDTipoChiamata] ASC," &
                 "  [AnnoRiferimento] ASC," &
                 "  [NumeroChiamata] ASC" &
                 "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
        Return Script
    End Function

    ''' <summary>
    ''' Same create-or-rebuild batch, with XACT_ABORT and an exclusive-lock copy, built from the
    ''' 3.5.0 scripts. Here the copy maps the 3.0.x columns onto the new layout instead of copying
    ''' them name for name.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Call MyBase.ScriptServicePack_3_5_0()
        Dim Versione As New Version(3, 5, 0)
        Dim ScriptCreazioneColonne As String = ScriptCreazioneColonne_3_5_0()
        Dim ScriptAggiuntaConstraint As String = ScriptAggiuntaConstraint_3_5_0()
        Dim Script As String

        Script = "  SET XACT_ABORT ON"
        Script = Script & "  BEGIN TRANSACTION"
        Script = Script & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"
        Script = Script & "     BEGIN"
        Script = Script & "       PRINT 'Version " & Versione.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        Script = Script & "       CREATE TABLE dbo." & NomeOggetto & ScriptCreazioneColonne
        Script = Script & "       " & ScriptAggiuntaConstraint
        Script = Script & "     END"
        Script = Script & "   ELSE"
        Script = Script & "     BEGIN"
        Script = Script & "       PRINT 'Version " & Versione.ToString & " - Aggiornamento oggetto " & NomeOggetto & "'"
        Script = Script & "       CREATE TABLE dbo.Tmp_" & NomeOggetto & ScriptCreazioneColonne
        Script = Script & "       IF EXISTS(SELECT * FROM dbo." & NomeOggetto & ")"
        ' BEGIN/END encloses only the EXEC; the drop, rename and key below run whether or not the
        ' old table had rows.
        Script = Script & vbTab & "        BEGIN"
        ' Inside the EXEC string each single quote is doubled. When the inner statement runs,
        ' ''...'' becomes a quoted GUID literal and '''' becomes an empty string literal. Target
        ' columns absent from this list are nullable in the new layout and receive NULL, for
        ' example DataAnnullamento, SwChiamataApprovata and DataValutazione.
        Script = Script & "           EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
        Script = Script & "                   TipoOggetto, SIDOggetto,"
        Script = Script & "                   SIDPostazioneContatto, NomeContattoAlternativo, TelefonoContattoAlternativo,"
        Script = Script & "                   EMailContattoAlternativo, IndirizzoContattoAlternativo, NoteContattoAlternativo,"
        Script = Script & "                   SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, TitoloProblema, NoteProblema,"
        Script = Script & "                   DataApertura, SIDOperatoreApertura,"
        Script = Script & "                   SIDFornitoreSupporto, SIDContratto, SIDPriorità, SIDCopertura,"
        Script = Script & "                   CodiceChiamataEsterna, DataScadenzaAttività, PercentualeCompletamento,"
        Script = Script & "                   SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
        Script = Script & "                   DataPrimaAssegnazione, DataAssegnazioneCorrente, SIDOperatoreAssegnazione, SIDOperatoreAssegnato,"
        Script = Script & "                   DataSospensione, SIDOperatoreSospensione, SIDSospensione,"
        Script = Script & "                   DataChiusura, SIDOperatoreChiusura,"
        Script = Script & "                   SIDTipoSoluzione1, SIDTipoSoluzione2,"
        Script = Script & "                   SIDTipoSoluzione3, NoteSoluzione,"
        Script = Script & "                   SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3,"
        Script = Script & "                   SIDOperatoreModifica, DataModifica, UltimoProgressivoModifica,"
        Script = Script & "                   UltimoProgressivoLogStatoEAssegnazioni, UltimoProgressivoSospensione, UltimoProgressivoLavorazione)"
        ' Every copied row gets the same fixed GUID for SIDTipoChiamata, 1 for TipoOggetto, and
        ' its old SIDHardware as SIDOggetto.
        Script = Script & "                   SELECT SIDOrganizzazione, ''00000000-0000-0000-0000-000000000001'', AnnoRiferimento, NumeroChiamata,"
        Script = Script & "                     1, SIDHardware,"
        ' The old NomeContatto, TelefonoContatto and EMailContatto go into the ...Alternativo
        ' columns. SIDPostazioneContatto gets a fixed GUID literal, and the address and
        ' contact-note columns get empty strings to satisfy NOT NULL.
        Script = Script & "                     ''00000000-0000-0000-0000-000000000000'', NomeContatto, TelefonoContatto,"
        Script = Script & "                     EMailContatto, '''', '''',"
        ' SIDGuasto becomes SIDTipoProblema1, and the other two problem types get fixed GUID
        ' literals. TitoloProblema takes left(NoteGuasto, 255) and NoteProblema the full text: a
        ' 300-character NoteGuasto gives a 255-character title and all 300 characters in
        ' NoteProblema.
        Script = Script & "                     SIDGuasto, ''00000000-0000-0000-0000-000000000000'',"
        Script = Script & "                     ''00000000-0000-0000-0000-000000000000'', left(NoteGuasto, 255), NoteGuasto,"
        Script = Script & "                     DataApertura, SIDOperatoreApertura,"
        ' SIDContratto, SIDPriorità and SIDCopertura carry over unchanged. SIDFornitoreSupporto
        ' gets a fixed GUID literal, CodiceChiamataEsterna an empty string, DataScadenzaAttività
        ' NULL and PercentualeCompletamento 0.
        Script = Script & "                     ''00000000-0000-0000-0000-000000000001'', SIDContratto, SIDPriorità, SIDCopertura,"
        Script = Script & "                     '''', NULL, 0,"
        Script = Script & "                     ''00000000-0000-0000-0000-000000000001'', ''00000000-0000-0000-0000-000000000001'', SIDGruppoSupporto,"
        ' The single old DataAssegnazione fills both DataPrimaAssegnazione and
        ' DataAssegnazioneCorrente. SIDOperatorePrimaAssegnazione is not in the list and stays
        ' NULL.
        Script = Script & "                     DataAssegnazione, DataAssegnazione, SIDOperatoreAssegnazione, SIDOperatoreAssegnato,"
        Script = Script & "                     DataSospensione, SIDOperatoreSospensione, SIDSospensione,"
        Script = Script & "                     DataChiusura, SIDOperatoreChiusura,"
        ' ISNULL is needed because SIDRiparazione is nullable in 3.0.x while SIDTipoSoluzione1 is
        ' NOT NULL. A row with a NULL SIDRiparazione gets a fixed GUID literal instead of failing
        ' the whole insert. NoteRiparazione moves unchanged into the nullable NoteSoluzione.
        Script = Script & "                     ISNULL(SIDRiparazione, ''00000000-0000-0000-0000-000000000000''),''00000000-0000-0000-0000-000000000000'',"
        Script = Script & "                     ''00000000-0000-0000-0000-000000000000'', NoteRiparazione,"
        Script = Script & "                     SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3,"
        ' UltimoProgressivoModifica and UltimoProgressivoSospensione keep their old values, while
        ' UltimoProgressivoLogStatoEAssegnazioni and UltimoProgressivoLavorazione start at 0.
        Script = Script & "                     SIDOperatoreModifica, DataModifica, UltimoProgressivoModifica,"
        Script = Script & "                     0, UltimoProgressivoSospensione, 0"
        ' NoteSospensione, AnnoRiferimentoChiamataMadre and NumeroChiamataMadre are not selected,
        ' so their contents do not survive the DROP below.
        Script = Script & "                     FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
        Script = Script & "         END"
        ' Same drop, rename and key order as the earlier rebuilds; the four-column key is added
        ' only once the copy carries the final name.
        Script = Script & "       DROP TABLE dbo." & NomeOggetto
        Script = Script & "       EXECUTE sp_rename N'dbo.Tmp_" & NomeOggetto & "', N'" & NomeOggetto & "', 'OBJECT' "
        Script = Script & "       " & ScriptAggiuntaConstraint
        Script = Script & "     END"
        Script = Script & " COMMIT"
        Return Script
    End Function

#End Region

End Class
