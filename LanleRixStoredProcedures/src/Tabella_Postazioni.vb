' Builds the SQL Server scripts that create the Postazioni table, rebuild it at each schema step
' from 2.5.9 to 3.5.1, and grant access to it. For each step, a ScriptServicePack method joins
' that step's ScriptCreazioneColonne text (the column list) and ScriptAggiuntaConstraint text (the
' clustered primary key) into one transactional batch. If no object with the table's name exists,
' the batch creates the table and its key. Otherwise it builds a Tmp_ copy with the new layout,
' copies the rows across with defaults for new columns, drops the old table, renames the copy and
' adds the key again. Each step's copy reads the columns of the layout before it, so the steps fit
' together only when applied in version order.
Option Explicit On
Imports LanleRix.Utility

''' <summary>
''' Describes one table to the shared database-element base: its kind, name, creation version,
''' grants and one set of column, constraint and upgrade scripts per schema version. No member here
''' runs SQL; each one only builds and returns text.
''' </summary>
Public Class Tabella_Postazioni
    Inherits ElementoDatabaseGenerico

#Region "Costruttori"
    ''' <summary>
    ''' The schema version is passed straight to the base constructor; the three assignments after
    ''' it fix the identity that every script in this class uses.
    ''' </summary>
    Public Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        ' Marks the element as a table, as opposed to the other object kinds the TipoOggetto
        ' enumeration allows.
        TipoOggetto_inherited = TipoOggetto.TABELLA
        ' The scripts below build the table name, the Tmp_ copy name and the PK_ constraint name
        ' from NomeOggetto, so changing this text renames all of them.
        NomeOggetto_inherited = "Postazioni"
        ' Records 2.5.0 as the version in which this table first appears; the earliest upgrade
        ' script defined here is for 2.5.9.
        VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub
#End Region

#Region "Metodi & Funzioni"
    ''' <summary>
    ''' 	Restituisce lo script necessario ad effettuare i GRANT sull'elemento.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ' Every read rebuilds the text from scratch into the inherited field, so no earlier
            ' value builds up. The first statement grants view definition to the public-users
            ' principal and ends with a bare carriage return (vbCr), which separates it from the
            ' second statement.
            ScriptGrant_inherited = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' The second statement gives SELECT, and nothing more, to four principals at once:
            ' supervisors, operators, call center and connectors. No trailing separator is added,
            ' so a caller that appends more text must supply its own.
            ScriptGrant_inherited += "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "], [" & FunzioniComuni35.ConnettoriLanleRix & "]"
            ' Returns the same string that was just stored in the inherited field, so the field
            ' and the returned value match after every read.
            Return ScriptGrant_inherited
        End Get
    End Property

    ''' <summary>
    ''' Restituisce lo script delle colonne che costituiscono l'oggetto per la versione 2.5.9
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_2_5_9() As String
        ' The column list starts with " (" so that it can be appended directly after "CREATE TABLE
        ' dbo.<name>". SIDUtenteDominioAssociato is the only nullable column, and the upgrade
        ' script for this version depends on that.
        Return " (" & _
               " SIDOrganizzazione uniqueidentifier NOT NULL," & _
               " SIDArea uniqueidentifier NOT NULL," & _
               " SIDSito uniqueidentifier NOT NULL," & _
               " SIDBuilding uniqueidentifier NOT NULL," & _
               " SIDPiano uniqueidentifier NOT NULL," & _
               " SIDRoom uniqueidentifier NOT NULL," & _
               " SIDPostazione uniqueidentifier NOT NULL," & _
               " DescrizionePostazione char(100) NOT NULL," & _
               " SIDUtenteDominioAssociato varbinary(85) NULL," & _
               " Telefono char(20) NOT NULL," & _
               " EMail char(100) NOT NULL," & _
               " NotePostazione varchar(MAX) NOT NULL," & _
               " SIDOperatoreModifica varbinary(85) NOT NULL," & _
               " DataModifica datetime NOT NULL" & _
          ") " & _
          " ON [PRIMARY]"
    End Function

    ''' <summary>
    ''' Restituisce lo script delle relazioni presenti sull'oggetto per la versione 2.5.9
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_2_5_9() As String
        ' The key covers seven columns, from organization down to workstation, so a workstation
        ' identifier only has to be unique within its room path. IGNORE_DUP_KEY = OFF means that
        ' duplicate key rows make this ALTER fail. The same text is returned for every version
        ' below.
        Return " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" & _
               "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" & _
               "  (" & _
               "  [SIDOrganizzazione] ASC," & _
               "  [SIDArea] ASC," & _
               "  [SIDSito] ASC," & _
               "  [SIDBuilding] ASC," & _
               "  [SIDPiano] ASC," & _
               "  [SIDRoom] ASC," & _
               "  [SIDPostazione] ASC" & _
               "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
    End Function

    ''' <summary>
    ''' Restituisce lo script necessario ad effettuare gli aggiornamenti dell'oggetto per la versione 2.5.9
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String
        ' The base implementation is called first. The script returned below is built only from
        ' this class's column and constraint texts.
        MyBase.ScriptServicePack_2_5_9()

        ' Used only in the two PRINT messages, so the output of a run shows which step created or
        ' updated the table.
        Dim VersioneToCheck As New Version(2, 5, 9)

        ' Fetched once and used twice: for the direct CREATE TABLE and for the Tmp_ copy. This
        ' keeps both branches on the same layout.
        Dim ScriptColonne As String = Me.ScriptCreazioneColonne_2_5_9() 'Recupero le colonne dell'oggetto
        ' Also used in both branches. In the update branch it must run only after the rename, so
        ' that the ALTER targets the rebuilt table.
        Dim ScriptConstraint As String = Me.ScriptAggiuntaConstraint_2_5_9() 'Recupero i vincoli applicati all'oggetto

        ' The batch is built by plain concatenation with no line breaks. Every fragment therefore
        ' starts with whitespace; without it, keywords from neighbouring fragments would run
        ' together (for example "END" and "ELSE").
        Dim Aggiornamento As String
        ' With XACT_ABORT ON, any runtime error in the batch rolls back the whole transaction. A
        ' failed copy or key creation therefore leaves the old table in place instead of half
        ' dropped or renamed.
        Aggiornamento = "  SET XACT_ABORT ON"
        ' The create, copy, drop, rename and constraint steps all run in this one transaction,
        ' which ends with COMMIT at the end of the batch.
        Aggiornamento += "  BEGIN TRANSACTION"
        ' The name is compared in upper case on both sides, so differences in case do not matter.
        ' The check looks at sys.objects without a schema or type filter, so any object with this
        ' name sends control to the update branch.
        Aggiornamento += "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"
        Aggiornamento += "     BEGIN"
        ' Logged only when the table did not exist, so the new layout is created directly and no
        ' data is copied.
        Aggiornamento += "       PRINT 'Version " & VersioneToCheck.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        ' The column text begins with " (", which joins it to the table name, for example "CREATE
        ' TABLE dbo.Postazioni ( SIDOrganizzazione …".
        Aggiornamento += "       CREATE TABLE dbo." & NomeOggetto & ScriptColonne
        ' Adds the primary key right after creation, inside the same BEGIN…END block.
        Aggiornamento += "       " & ScriptConstraint
        Aggiornamento += "     END"
        Aggiornamento += "   ELSE"
        Aggiornamento += "     BEGIN"
        ' Logged when an object with the table's name already exists, so the table is rebuilt
        ' rather than altered column by column.
        Aggiornamento += "       PRINT 'Version " & VersioneToCheck.ToString & " - Aggiornamento oggetto " & NomeOggetto & "'"
        ' The copy gets the full new layout, including the new NotePostazione and
        ' SIDUtenteDominioAssociato columns.
        Aggiornamento += "       CREATE TABLE dbo.Tmp_" & NomeOggetto & ScriptColonne
        ' Only the statement right after this IF is conditional. When the old table is empty the
        ' copy is skipped, but the drop and rename still run, so the result is an empty table in
        ' the new layout.
        Aggiornamento += "       IF EXISTS(SELECT * FROM dbo." & NomeOggetto & ")"
        ' Running the INSERT through EXEC delays its compilation until this branch actually
        ' executes, so its column names are checked against the tables as they stand at that
        ' moment.
        Aggiornamento += "	        EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto
        ' SIDUtenteDominioAssociato is not in the target list, so each copied row gets NULL there;
        ' this is allowed because that column is the only nullable one in the layout.
        Aggiornamento += "                  (SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione,"
        Aggiornamento += "                   DescrizionePostazione, Telefono, EMail, NotePostazione, SIDOperatoreModifica, DataModifica)"
        Aggiornamento += "                  SELECT SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione,"
        ' Inside the EXEC literal, each pair of quotes is an escaped quote. The VB text ''''
        ' therefore runs as '', an empty string, which satisfies NotePostazione's NOT NULL for
        ' every copied row.
        Aggiornamento += "                  DescrizionePostazione, Telefono, EMail, '''', SIDOperatoreModifica, DataModifica"
        ' HOLDLOCK TABLOCKX takes an exclusive lock on the whole old table and keeps it for the
        ' rest of the transaction, so no rows can change between the copy and the drop.
        Aggiornamento += "         FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
        ' The old table is dropped before the rename, which frees both the table name and the PK_
        ' constraint name that the steps below reuse.
        Aggiornamento += "       DROP TABLE dbo." & NomeOggetto
        ' sp_rename gives the copy the original name. The 'OBJECT' argument makes it rename a
        ' table rather than a column or index.
        Aggiornamento += "       EXECUTE sp_rename N'dbo.Tmp_" & NomeOggetto & "', N'" & NomeOggetto & "', 'OBJECT' "
        ' The key is added only now, on the renamed table. Adding it to the Tmp_ table before the
        ' drop would clash with the old table's constraint of the same name.
        Aggiornamento += "       " & ScriptConstraint
        Aggiornamento += "     END"
        ' Reaching COMMIT means every step succeeded; because of XACT_ABORT, any error before this
        ' point has already rolled everything back.
        Aggiornamento += " COMMIT"

        ' The returned text is one batch. Because it is built with no line breaks, it is a single
        ' long line.
        Return Aggiornamento
    End Function

    ''' <summary>
    ''' Restituisce lo script delle colonne che costituiscono l'oggetto per la versione 3.0.0
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_0_0() As String
        ' The same fourteen columns, types and nullability as the 2.5.9 layout, now written with
        ' bracketed names and types.
        Return " (" & _
               "  [SIDOrganizzazione][uniqueidentifier] NOT NULL," & _
               "  [SIDArea][uniqueidentifier] NOT NULL," & _
               "  [SIDSito][uniqueidentifier] NOT NULL," & _
               "  [SIDBuilding][uniqueidentifier] NOT NULL," & _
               "  [SIDPiano][uniqueidentifier] NOT NULL," & _
               "  [SIDRoom][uniqueidentifier] NOT NULL," & _
               "  [SIDPostazione][uniqueidentifier] NOT NULL," & _
               "  [DescrizionePostazione][char](100) NOT NULL," & _
               "  [SIDUtenteDominioAssociato][varbinary](85) NULL," & _
               "  [Telefono][char](20) NOT NULL," & _
               "  [EMail][char](100) NOT NULL," & _
               "  [NotePostazione][varchar](MAX) NOT NULL," & _
               "  [SIDOperatoreModifica][varbinary](85) NOT NULL," & _
               "  [DataModifica][datetime] NOT NULL" & _
               " ) ON [PRIMARY]"
    End Function

    ''' <summary>
    ''' Restituisce lo script delle relazioni presenti sull'oggetto per la versione 3.0.0
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_0_0() As String
        ' Identical to the 2.5.9 key: same seven columns, same options, same PK_ name.
        Return " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" & _
               "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" & _
               "  (" & _
               "  [SIDOrganizzazione] ASC," & _
               "  [SIDArea] ASC," & _
               "  [SIDSito] ASC," & _
               "  [SIDBuilding] ASC," & _
               "  [SIDPiano] ASC," & _
               "  [SIDRoom] ASC," & _
               "  [SIDPostazione] ASC" & _
               "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
    End Function

    ''' <summary>
    ''' Restituisce lo script necessario ad effettuare gli aggiornamenti dell'oggetto per la versione 3.0.0
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_0() As String
        ' The base implementation runs first, as in every version's upgrade method.
        MyBase.ScriptServicePack_3_0_0()

        ' Used only in the PRINT messages of this step.
        Dim VersioneToCheck As New Version(3, 0, 0)

        Dim ScriptColonne As String = Me.ScriptCreazioneColonne_3_0_0() 'Recupero le colonne dell'oggetto
        Dim ScriptConstraint As String = Me.ScriptAggiuntaConstraint_3_0_0() 'Recupero i vincoli applicati all'oggetto

        Dim Aggiornamento As String
        ' Same transactional skeleton as the 2.5.9 script: XACT_ABORT, existence check, create or
        ' rebuild, COMMIT.
        Aggiornamento = "  SET XACT_ABORT ON"
        Aggiornamento += "  BEGIN TRANSACTION"
        ' The upper-case comparison on the name is the same test as in every other step, so a
        ' table created by any earlier step lands in the update branch.
        Aggiornamento += "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"
        Aggiornamento += "     BEGIN"
        Aggiornamento += "       PRINT 'Version " & VersioneToCheck.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        Aggiornamento += "       CREATE TABLE dbo." & NomeOggetto & ScriptColonne
        Aggiornamento += "       " & ScriptConstraint
        Aggiornamento += "     END"
        Aggiornamento += "   ELSE"
        Aggiornamento += "     BEGIN"
        Aggiornamento += "       PRINT 'Version " & VersioneToCheck.ToString & " - Aggiornamento oggetto " & NomeOggetto & "'"
        ' The copy is created with the 3.0.0 column list, which matches the 2.5.9 layout.
        Aggiornamento += "       CREATE TABLE dbo.Tmp_" & NomeOggetto & ScriptColonne
        ' When the old table has no rows the copy is skipped, and the empty Tmp_ table replaces
        ' the old one.
        Aggiornamento += "       IF EXISTS(SELECT * FROM dbo." & NomeOggetto & ")"
        ' Unlike 2.5.9, this copy carries over SIDUtenteDominioAssociato and NotePostazione. It
        ' therefore expects the old table to already have both columns, as the 2.5.9 layout does.
        Aggiornamento += "	        EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " (SIDOrganizzazione, SIDArea,"
        Aggiornamento += " 	      SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, DescrizionePostazione, SIDUtenteDominioAssociato, Telefono, EMail,"
        Aggiornamento += " 	      NotePostazione, SIDOperatoreModifica, DataModifica)"
        ' Every column in the SELECT lines up one-to-one with the target list; no column gets a
        ' literal default in this step.
        Aggiornamento += " 		    SELECT SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, DescrizionePostazione, SIDUtenteDominioAssociato, Telefono, EMail,"
        Aggiornamento += " 		    NotePostazione, SIDOperatoreModifica, DataModifica"
        ' The exclusive table lock is held until COMMIT, so the drop below sees the same rows that
        ' were copied.
        Aggiornamento += "         FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
        ' The drop must come before the rename and before the constraint is added again, because
        ' both reuse names that the old table still holds.
        Aggiornamento += "       DROP TABLE dbo." & NomeOggetto
        ' After this call, the table name refers to the copy built with the 3.0.0 layout.
        Aggiornamento += "       EXECUTE sp_rename N'dbo.Tmp_" & NomeOggetto & "', N'" & NomeOggetto & "', 'OBJECT' "
        ' Any duplicate seven-part key in the copied rows makes this ALTER fail, which rolls back
        ' the whole transaction.
        Aggiornamento += "       " & ScriptConstraint
        Aggiornamento += "     END"
        Aggiornamento += " COMMIT"

        Return Aggiornamento
    End Function

    ''' <summary>
    ''' Restituisce lo script delle colonne che costituiscono l'oggetto per la versione 3.0.1
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_0_1() As String
        ' Adds Contenitore (a bit) and five more phone columns (Telefono2, TelefonoMobile,
        ' TelefonoFax, TelefonoAbitazione, TelefonoAbitazione2) to the 3.0.0 layout, for twenty
        ' columns in all, every one NOT NULL except SIDUtenteDominioAssociato.
        Return " (" & _
               "	[SIDOrganizzazione][uniqueidentifier] NOT NULL," & _
               "	[SIDArea][uniqueidentifier] NOT NULL," & _
               "	[SIDSito][uniqueidentifier] NOT NULL," & _
               "	[SIDBuilding][uniqueidentifier] NOT NULL," & _
               "	[SIDPiano][uniqueidentifier] NOT NULL," & _
               "	[SIDRoom][uniqueidentifier] NOT NULL," & _
               "	[SIDPostazione][uniqueidentifier] NOT NULL," & _
               "	[Contenitore][bit] NOT NULL," & _
               "	[DescrizionePostazione][char](100) NOT NULL," & _
               " [SIDUtenteDominioAssociato][varbinary](85) NULL," & _
               "	[Telefono][char](20) NOT NULL," & _
               "	[Telefono2][char](20) NOT NULL," & _
               "	[TelefonoMobile][char](20) NOT NULL," & _
               "	[TelefonoFax][char](20) NOT NULL," & _
               "	[TelefonoAbitazione][char](20) NOT NULL," & _
               "	[TelefonoAbitazione2][char](20) NOT NULL," & _
               "	[EMail][char](100) NOT NULL," & _
               " [NotePostazione][varchar](MAX) NOT NULL," & _
               "	[SIDOperatoreModifica][varbinary](85) NOT NULL," & _
               "	[DataModifica][datetime] NOT NULL" & _
               " ) ON [PRIMARY]"
    End Function

    ''' <summary>
    ''' Restituisce lo script delle relazioni presenti sull'oggetto per la versione 3.0.1
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_0_1() As String
        ' The key is unchanged from earlier versions; only the column list differs in this step.
        Return " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" & _
               "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" & _
               "  (" & _
               "  [SIDOrganizzazione] ASC," & _
               "  [SIDArea] ASC," & _
               "  [SIDSito] ASC," & _
               "  [SIDBuilding] ASC," & _
               "  [SIDPiano] ASC," & _
               "  [SIDRoom] ASC," & _
               "  [SIDPostazione] ASC" & _
               "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
    End Function

    ''' <summary>
    ''' Restituisce lo script necessario ad effettuare gli aggiornamenti dell'oggetto per la versione 3.0.1
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_1() As String
        ' The base implementation is called before this step's script is built.
        MyBase.ScriptServicePack_3_0_1()

        Dim VersioneToCheck As New Version(3, 0, 1)

        Dim ScriptColonne As String = Me.ScriptCreazioneColonne_3_0_1() 'Recupero le colonne dell'oggetto
        Dim ScriptConstraint As String = Me.ScriptAggiuntaConstraint_3_0_1() 'Recupero i vincoli applicati all'oggetto

        Dim Aggiornamento As String
        ' Same create-or-rebuild pattern. Only the copy statement differs from the previous step.
        Aggiornamento = "  SET XACT_ABORT ON"
        Aggiornamento += "  BEGIN TRANSACTION"
        Aggiornamento += "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"
        Aggiornamento += "     BEGIN"
        Aggiornamento += "       PRINT 'Version " & VersioneToCheck.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        Aggiornamento += "       CREATE TABLE dbo." & NomeOggetto & ScriptColonne
        Aggiornamento += "       " & ScriptConstraint
        Aggiornamento += "     END"
        Aggiornamento += "   ELSE"
        Aggiornamento += "     BEGIN"
        Aggiornamento += "       PRINT 'Version " & VersioneToCheck.ToString & " - Aggiornamento oggetto " & NomeOggetto & "'"
        ' The Tmp_ table gets the twenty-column 3.0.1 layout.
        Aggiornamento += "       CREATE TABLE dbo.Tmp_" & NomeOggetto & ScriptColonne
        Aggiornamento += "       IF EXISTS(SELECT * FROM dbo." & NomeOggetto & ")"
        ' The target list names all twenty columns, so every NOT NULL column must get a value from
        ' the SELECT below.
        Aggiornamento += "	      EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " (SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, Contenitore,"
        Aggiornamento += "         DescrizionePostazione, SIDUtenteDominioAssociato, Telefono, Telefono2, TelefonoMobile, TelefonoFax, TelefonoAbitazione, TelefonoAbitazione2,"
        Aggiornamento += "         EMail, NotePostazione, SIDOperatoreModifica, DataModifica)"
        ' The literal 0 fills Contenitore, so every existing row starts with Contenitore = 0.
        Aggiornamento += "         SELECT SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, 0,"
        ' Each '''' runs as '' inside the EXEC, giving the five new phone columns an empty string
        ' for every copied row.
        Aggiornamento += "         DescrizionePostazione, SIDUtenteDominioAssociato, Telefono, '''', '''', '''', '''', '''',"
        ' The SELECT reads only columns from the 3.0.0 layout, so the old table must already be in
        ' that layout.
        Aggiornamento += "         EMail, NotePostazione, SIDOperatoreModifica, DataModifica FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
        ' Dropping the old table releases the names used by the rename and by the key below.
        Aggiornamento += "       DROP TABLE dbo." & NomeOggetto
        Aggiornamento += "       EXECUTE sp_rename N'dbo.Tmp_" & NomeOggetto & "', N'" & NomeOggetto & "', 'OBJECT' "
        ' The key goes onto the renamed copy, matching the order used in every other step.
        Aggiornamento += "       " & ScriptConstraint
        Aggiornamento += "     END"
        Aggiornamento += " COMMIT"

        Return Aggiornamento
    End Function

    ''' <summary>
    ''' Restituisce lo script delle colonne che costituiscono l'oggetto per la versione 3.0.2
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_0_2() As String
        ' Adds fourteen columns to the 3.0.1 layout (three cost-centre identifiers,
        ' AttivaAssistenza, contract, priority, coverage, support group, and three flag/note
        ' pairs), for thirty-four NOT NULL-heavy columns.
        Return " (" & _
               "	[SIDOrganizzazione][uniqueidentifier] NOT NULL," & _
               "	[SIDArea][uniqueidentifier] NOT NULL," & _
               "	[SIDSito][uniqueidentifier] NOT NULL," & _
               "	[SIDBuilding][uniqueidentifier] NOT NULL," & _
               "	[SIDPiano][uniqueidentifier] NOT NULL," & _
               "	[SIDRoom][uniqueidentifier] NOT NULL," & _
               "	[SIDPostazione][uniqueidentifier] NOT NULL," & _
               "	[Contenitore][bit] NOT NULL," & _
               "	[DescrizionePostazione][char](100) NOT NULL," & _
               " [SIDUtenteDominioAssociato][varbinary](85) NULL," & _
               "	[Telefono][char](20) NOT NULL," & _
               "	[Telefono2][char](20) NOT NULL," & _
               "	[TelefonoMobile][char](20) NOT NULL," & _
               "	[TelefonoFax][char](20) NOT NULL," & _
               "	[TelefonoAbitazione][char](20) NOT NULL," & _
               "	[TelefonoAbitazione2][char](20) NOT NULL," & _
               "	[EMail][char](100) NOT NULL," & _
               " [NotePostazione][varchar](MAX) NOT NULL," & _
               "	[SIDOperatoreModifica][varbinary](85) NOT NULL," & _
               "	[DataModifica][datetime] NOT NULL," & _
               " [SIDCentroCosto][uniqueidentifier] NOT NULL," & _
               "	[SIDCentroSubCosto][uniqueidentifier] NOT NULL," & _
               "	[SIDCentroSubSubCosto][uniqueidentifier] NOT NULL," & _
               " [AttivaAssistenza][bit] NOT NULL," & _
               "	[SIDContratto][uniqueidentifier] NOT NULL," & _
               "	[SIDPriorità][uniqueidentifier] NOT NULL," & _
               "	[SIDCopertura][uniqueidentifier] NOT NULL," & _
               "	[SIDGruppoSupporto][uniqueidentifier] NOT NULL," & _
               " [SIDFlag1Postazione][uniqueidentifier] NOT NULL," & _
               "	[NoteFlag1Postazione][varchar](MAX) NOT NULL," & _
               "	[SIDFlag2Postazione][uniqueidentifier] NOT NULL," & _
               "	[NoteFlag2Postazione][varchar](MAX) NOT NULL," & _
               "	[SIDFlag3Postazione][uniqueidentifier] NOT NULL," & _
               "	[NoteFlag3Postazione][varchar](MAX) NOT NULL" & _
               " ) ON [PRIMARY]"
    End Function

    ''' <summary>
    ''' Restituisce lo script delle relazioni presenti sull'oggetto per la versione 3.0.2
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_0_2() As String
        ' The seven-column key is the same again; nothing in this step changes it.
        Return " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" & _
               "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" & _
               "  (" & _
               "  [SIDOrganizzazione] ASC," & _
               "  [SIDArea] ASC," & _
               "  [SIDSito] ASC," & _
               "  [SIDBuilding] ASC," & _
               "  [SIDPiano] ASC," & _
               "  [SIDRoom] ASC," & _
               "  [SIDPostazione] ASC" & _
               "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
    End Function

    ''' <summary>
    ''' Restituisce lo script necessario ad effettuare gli aggiornamenti dell'oggetto per la versione 3.0.2
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_2() As String
        ' The base implementation is called first, as in the other upgrade methods.
        MyBase.ScriptServicePack_3_0_2()

        Dim VersioneToCheck As New Version(3, 0, 2)

        Dim ScriptColonne As String = Me.ScriptCreazioneColonne_3_0_2() 'Recupero le colonne dell'oggetto
        Dim ScriptConstraint As String = Me.ScriptAggiuntaConstraint_3_0_2() 'Recupero i vincoli applicati all'oggetto

        Dim Aggiornamento As String
        ' Same transactional skeleton as before. The PRINT messages in this step use the word
        ' "Versione".
        Aggiornamento = "  SET XACT_ABORT ON"
        Aggiornamento += "  BEGIN TRANSACTION"
        Aggiornamento += "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"
        Aggiornamento += "     BEGIN"
        ' Logged on the create path, where the thirty-four-column layout is built directly and no
        ' defaults are needed.
        Aggiornamento += "       PRINT 'Versione " & VersioneToCheck.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        Aggiornamento += "       CREATE TABLE dbo." & NomeOggetto & ScriptColonne
        Aggiornamento += "       " & ScriptConstraint
        Aggiornamento += "     END"
        Aggiornamento += "   ELSE"
        Aggiornamento += "     BEGIN"
        Aggiornamento += "       PRINT 'Versione " & VersioneToCheck.ToString & " - Aggiornamento oggetto " & NomeOggetto & "'"
        ' The Tmp_ table gets the 3.0.2 layout. Its new NOT NULL columns have no default in the
        ' column text, so the INSERT must supply them.
        Aggiornamento += "       CREATE TABLE dbo.Tmp_" & NomeOggetto & ScriptColonne
        Aggiornamento += "       IF EXISTS(SELECT * FROM dbo." & NomeOggetto & ")"
        ' The target list has thirty-four columns: the twenty carried over from 3.0.1, then the
        ' fourteen new ones in the same order as the SELECT literals below.
        Aggiornamento += "	        EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " (SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, Contenitore,"
        Aggiornamento += "         DescrizionePostazione, SIDUtenteDominioAssociato, Telefono, Telefono2, TelefonoMobile, TelefonoFax, TelefonoAbitazione, TelefonoAbitazione2,"
        Aggiornamento += "         EMail, NotePostazione, SIDOperatoreModifica, DataModifica, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto,"
        Aggiornamento += "         AttivaAssistenza, SIDContratto, SIDPriorità, SIDCopertura, SIDGruppoSupporto,"
        Aggiornamento += "         SIDFlag1Postazione, NoteFlag1Postazione, SIDFlag2Postazione, NoteFlag2Postazione, SIDFlag3Postazione, NoteFlag3Postazione)"
        ' The first twenty SELECT items copy the 3.0.1 columns unchanged, including Contenitore.
        Aggiornamento += "         SELECT SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, Contenitore,"
        Aggiornamento += "         DescrizionePostazione, SIDUtenteDominioAssociato, Telefono, Telefono2, TelefonoMobile, TelefonoFax, TelefonoAbitazione, TelefonoAbitazione2,"
        Aggiornamento += "         EMail, NotePostazione, SIDOperatoreModifica, DataModifica,"
        ' Inside the EXEC each doubled quote runs as a single quote, so this becomes the GUID
        ' literal ending in 1. It fills SIDCentroCosto; the next two lines give SIDCentroSubCosto
        ' and SIDCentroSubSubCosto the same value.
        Aggiornamento += "         ''00000000-0000-0000-0000-000000000001'',"
        Aggiornamento += "         ''00000000-0000-0000-0000-000000000001'',"
        Aggiornamento += "         ''00000000-0000-0000-0000-000000000001'',"
        ' The literal 1 turns AttivaAssistenza on for every copied row; the GUID after it fills
        ' SIDContratto.
        Aggiornamento += "         1, ''00000000-0000-0000-0000-000000000001'',"
        Aggiornamento += "         ''00000000-0000-0000-0000-000000000001'',"
        Aggiornamento += "         ''00000000-0000-0000-0000-000000000001'',"
        Aggiornamento += "         ''00000000-0000-0000-0000-000000000001'',"
        ' From here on, each flag identifier gets the GUID ending in 1 and each note beside it
        ' gets an empty string.
        Aggiornamento += "         ''00000000-0000-0000-0000-000000000001'', '''',"
        Aggiornamento += "         ''00000000-0000-0000-0000-000000000001'', '''',"
        Aggiornamento += "         ''00000000-0000-0000-0000-000000000001'', ''''"
        ' The exclusive lock on the source table lasts until COMMIT, covering the drop and rename
        ' that follow.
        Aggiornamento += "         FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
        Aggiornamento += "       DROP TABLE dbo." & NomeOggetto
        Aggiornamento += "       EXECUTE sp_rename N'dbo.Tmp_" & NomeOggetto & "', N'" & NomeOggetto & "', 'OBJECT' "
        ' Adding the key again after the rename keeps the PK_ name attached to the rebuilt table.
        Aggiornamento += "       " & ScriptConstraint
        Aggiornamento += "     END"
        Aggiornamento += " COMMIT"

        Return Aggiornamento
    End Function

    ''' <summary>
    ''' Restituisce lo script delle colonne che costituiscono l'oggetto per la versione 3.5.0
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        ' Reworks the layout: Contenitore is removed; SwPublic, SIDTipoPostazione, the employee,
        ' role, image, department, automatic-update, manager, supplier and support-group-type
        ' columns and the creation audit columns are added. DescrizionePostazione becomes nchar
        ' and the note columns become nvarchar(MAX). Every column except SIDUtenteDominioAssociato
        ' is NOT NULL.
        Return " (" & _
               "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
               "	[SIDArea] [uniqueidentifier] NOT NULL," & _
               "	[SIDSito] [uniqueidentifier] NOT NULL," & _
               "	[SIDBuilding] [uniqueidentifier] NOT NULL," & _
               "	[SIDPiano] [uniqueidentifier] NOT NULL," & _
               "	[SIDRoom] [uniqueidentifier] NOT NULL," & _
               "	[SIDPostazione] [uniqueidentifier] NOT NULL," & _
               "	[SwPublic] [bit] NOT NULL," & _
               "	[SIDTipoPostazione] [uniqueidentifier] NOT NULL," & _
               " [MatricolaAziendale] [nchar](30) NOT NULL," & _
               " [Prefisso] [nchar](10) NOT NULL," & _
               "	[DescrizionePostazione] [nchar](100) NOT NULL," & _
               " [Ruolo] [nchar](100) NOT NULL," & _
               " [SIDUtenteDominioAssociato] [varbinary](85) NULL," & _
               " [ImmagineUtente] [varbinary](max) NOT NULL," & _
               "	[Telefono] [char](20) NOT NULL," & _
               "	[Telefono2] [char](20) NOT NULL," & _
               "	[TelefonoMobile] [char](20) NOT NULL," & _
               "	[TelefonoFax] [char](20) NOT NULL," & _
               "	[TelefonoAbitazione] [char](20) NOT NULL," & _
               "	[TelefonoAbitazione2] [char](20) NOT NULL," & _
               "	[EMail] [char](100) NOT NULL," & _
               " [Dipartimento] [nchar](100) NOT NULL," & _
               " [NotePostazione] [nvarchar](MAX) NOT NULL," & _
               " [SIDCentroCosto] [uniqueidentifier] NOT NULL," & _
               "	[SIDCentroSubCosto] [uniqueidentifier] NOT NULL," & _
               "	[SIDCentroSubSubCosto] [uniqueidentifier] NOT NULL," & _
               " [AttivaAssistenza] [bit] NOT NULL," & _
               " [AttivaAggiornamentoAutomatico] [bit] NOT NULL," & _
               " [DataUltimoAggiornamentoAutomatico] [datetime] NOT NULL," & _
               "	[SIDPostazioneManager] [uniqueidentifier] NOT NULL," & _
               "	[SIDFornitoreSupporto] [uniqueidentifier] NOT NULL," & _
               "	[SIDContratto] [uniqueidentifier] NOT NULL," & _
               "	[SIDPriorità] [uniqueidentifier] NOT NULL," & _
               "	[SIDCopertura] [uniqueidentifier] NOT NULL," & _
               "	[SIDTipoGruppoSupporto1] [uniqueidentifier] NOT NULL," & _
               "	[SIDTipoGruppoSupporto2] [uniqueidentifier] NOT NULL," & _
               "	[SIDGruppoSupporto] [uniqueidentifier] NOT NULL," & _
               " [SIDFlag1Postazione] [uniqueidentifier] NOT NULL," & _
               "	[NoteFlag1Postazione] [nvarchar](MAX) NOT NULL," & _
               "	[SIDFlag2Postazione] [uniqueidentifier] NOT NULL," & _
               "	[NoteFlag2Postazione] [nvarchar](MAX) NOT NULL," & _
               "	[SIDFlag3Postazione] [uniqueidentifier] NOT NULL," & _
               "	[NoteFlag3Postazione] [nvarchar](MAX) NOT NULL," & _
               " [SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
               " [DataModifica] [datetime] NOT NULL," & _
               " [UltimoProgressivoModifica] [int] NOT NULL," & _
               " [SIDOperatoreCreazione] [varbinary](85) NOT NULL," & _
               " [DataCreazione] [datetime] NOT NULL" & _
               " ) ON [PRIMARY]"
    End Function

    ''' <summary>
    ''' Restituisce lo script delle relazioni presenti sull'oggetto per la versione 3.5.0
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        ' Same key as in every other version.
        Return " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" & _
               "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" & _
               "  (" & _
               "  [SIDOrganizzazione] ASC," & _
               "  [SIDArea] ASC," & _
               "  [SIDSito] ASC," & _
               "  [SIDBuilding] ASC," & _
               "  [SIDPiano] ASC," & _
               "  [SIDRoom] ASC," & _
               "  [SIDPostazione] ASC" & _
               "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
    End Function

    ''' <summary>
    ''' Restituisce lo script necessario ad effettuare gli aggiornamenti dell'oggetto per la versione 3.5.0
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        ' The base implementation runs first.
        MyBase.ScriptServicePack_3_5_0()

        Dim VersioneToCheck As New Version(3, 5, 0)

        Dim ScriptColonne As String = Me.ScriptCreazioneColonne_3_5_0() 'Recupero le colonne dell'oggetto
        Dim ScriptConstraint As String = Me.ScriptAggiuntaConstraint_3_5_0() 'Recupero i vincoli applicati all'oggetto

        Dim Aggiornamento As String
        ' Same skeleton as earlier steps, but the update branch uses four INSERT statements
        ' instead of one.
        Aggiornamento = "  SET XACT_ABORT ON"
        Aggiornamento += "  BEGIN TRANSACTION"
        Aggiornamento += "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"
        Aggiornamento += "     BEGIN"
        Aggiornamento += "       PRINT 'Version " & VersioneToCheck.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        Aggiornamento += "       CREATE TABLE dbo." & NomeOggetto & ScriptColonne
        Aggiornamento += "       " & ScriptConstraint
        Aggiornamento += "     END"
        Aggiornamento += "   ELSE"
        Aggiornamento += "     BEGIN"
        Aggiornamento += "       PRINT 'Version " & VersioneToCheck.ToString & " - Aggiornamento oggetto " & NomeOggetto & "'"
        ' The copy gets the 3.5.0 layout, in which Contenitore no longer exists. Contenitore is
        ' read from the old table only to route rows.
        Aggiornamento += "       CREATE TABLE dbo.Tmp_" & NomeOggetto & ScriptColonne
        ' This IF guards only the first EXEC, which follows directly; the other three EXECs run in
        ' any case. On an empty old table they simply insert no rows, so the result is the same.
        Aggiornamento += "       IF EXISTS(SELECT * FROM dbo." & NomeOggetto & ")"
        ' All four INSERTs share this target list, so each one must supply every NOT NULL column
        ' of the 3.5.0 layout.
        Aggiornamento += "	        EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " (SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione,"
        Aggiornamento += "         SwPublic, SIDTipoPostazione, MatricolaAziendale, Prefisso, DescrizionePostazione, Ruolo, SIDUtenteDominioAssociato,"
        Aggiornamento += "         ImmagineUtente,"
        Aggiornamento += "         Telefono, Telefono2, TelefonoMobile, TelefonoFax, TelefonoAbitazione, TelefonoAbitazione2, EMail, Dipartimento,"
        Aggiornamento += "         NotePostazione, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto,"
        Aggiornamento += "         AttivaAssistenza, AttivaAggiornamentoAutomatico, DataUltimoAggiornamentoAutomatico,"
        Aggiornamento += "         SIDPostazioneManager, SIDFornitoreSupporto, SIDContratto, SIDPriorità, SIDCopertura,"
        Aggiornamento += "         SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
        Aggiornamento += "         SIDFlag1Postazione, NoteFlag1Postazione, SIDFlag2Postazione, NoteFlag2Postazione, SIDFlag3Postazione, NoteFlag3Postazione,"
        Aggiornamento += "         SIDOperatoreModifica, DataModifica, UltimoProgressivoModifica, SIDOperatoreCreazione, DataCreazione)"
        'Aggiorno la PostazioneDefault
        Aggiornamento += "         SELECT SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione,"
        ' For the row whose SIDPostazione is the GUID ending in 1: SwPublic is 0 and
        ' SIDTipoPostazione is the GUID ending in 1. MatricolaAziendale, Prefisso and Ruolo are
        ' empty strings, and the domain user identifier is copied.
        Aggiornamento += "         0, ''00000000-0000-0000-0000-000000000001'', '''', '''', DescrizionePostazione, '''', SIDUtenteDominioAssociato,"
        ' ImmagineUtente gets this fixed binary literal; the three INSERTs below use the same
        ' literal.
        Aggiornamento += "         0x89504E470D0A1A0A0000000D4948445200000040000000400806000000AA6971DE0000000467414D410000B18F0BFC6105000000097048597300000EC300000EC301C76FA864000003DB49444154785EED9ACB2B7E411CC65F442E1BB141B1B161833F01B993CBC242FC032C4444243B0B94B2B471A75C220B292959D8100B166E25FF82728B989FF17BDE3A7366F09E99EFBC16E77CEADB2C9E99EF3CF3A4CE31E70D319F130480D1B7040160F42D4100187D4B100046DF120480312A5C5F5FB3FEFE7E565454C442A19050858585ACAFAF8F5D5E5E627674884A005B5B5B2C3939593AF477959898C8363636B0DA2ED603C8C9C9511E3292CACACA42177B580BE0E6E64679289DBAB8B840577AAC04F0D3E1EBEBEBD9F6F6367B7878C06CC61E1F1FD9CECE0E6B6A6A52AEE1652B042B01A80E505C5C0CF577CACACA943D6C40DE353B3B5B323E3535053572A6A7A7A53E99999950E9200D6073735332AD73F830F3F3F352BFD5D555A834900690949424982D292981A24F6565A5D0333E3E1E0A0D6401F01718A7515E54B8FB9E9F9F433187CC257F8B739A6C6C6C84624E7373B3D0BBBBBB1B8A3964011414140826F9638D8ABDBD3DA1777E7E3E1473C802701AE4F5F4F404C59CB7B737A93F15D602A0C656FF20008CC6B80DBEBCBC4031E7FDFD5DEA4F0559A7BCBC3CC1E0EEEE2E1473F6F7F785DEB9B9B950CC210BA0ABAB4B30C91F5D54B4B6B60ABD3B3A3AA0984316C0D9D99960921715EEBEC7C7C750CCA173F9495C5C9C60B4BABA1A8A3EFCDF67674F5E9490765B5A5A92CC2E2C2C40F5CEDADA9AD46F7676162A0DB4717E92919121995E5E5E861A39EBEBEB529FB4B434A8749007F0FAFA2A19E75557578719BFD3D0D0A0EC41F97619863C00CEE9E9A9F200BC5A5A5ABE1E6B1F1F1F98FD9F838303D6D6D6A65CC3EBE8E8083369B11200E7E4E44479109DB275788EB500C2A80EE4A5F85BA04DAC05303838A83C904EF5F4F4A02B3DE401F0DB1AD521288AF205280C69004343434AE3E1AAA9A9F9BAED55DDF1F32BB5999919565B5BAB5C1BAEDEDE5EACA0812C80AAAA2AA5615E3A2F2F8B8B8B2C363656D9AFB4B414B3CC2109A0A2A242697474741433F499989850F6F6F2A1E5278C03705F8686EBFEFE1E33CCE19FCE547B74767662863E4601A89EF529292950E9494D4D95F63B3C3C84AA8751006E33BC6C43BDA7F66AF705082FCA3FFBEF787E7E96F66D6F6F87EA1DED00DC26C6C7C7A1D867727252DA5F17AD95C3C3C3C2E631313150A247424282E0616060008A37B402706ECC8B7FC58D362B2B2B920F1D3CAFBABBBB23D99802B70FFECB14AF78763F3636266CEAE5A2831AF74F6A464646A0448EE700F845A773D3B9B93928D1875FB539BD94979743891CCF01B8EFFCAEAEAEA0449FDBDB5BC14B7A7A3A94C8F11C8073435E7F8DA99F20008CBE250800A36F0902C0E85B820030FA9620008CBEC5E70130F60FB3B622D4C2E2FB550000000049454E44AE426082,"
        Aggiornamento += "         Telefono, Telefono2, TelefonoMobile, TelefonoFax, TelefonoAbitazione, TelefonoAbitazione2, EMail, '''',"
        Aggiornamento += "         NotePostazione, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto,"
        ' AttivaAggiornamentoAutomatico starts at 0 and DataUltimoAggiornamentoAutomatico at
        ' 1800-01-01. The { d '…' } form is the ODBC date escape, which SQL Server accepts.
        Aggiornamento += "         AttivaAssistenza, 0, { d ''1800-01-01'' },"
        ' SIDPostazioneManager gets the all-zero GUID literal and SIDFornitoreSupporto the GUID
        ' ending in 1; contract, priority and coverage are copied.
        Aggiornamento += "         ''00000000-0000-0000-0000-000000000000'', ''00000000-0000-0000-0000-000000000001'', SIDContratto, SIDPriorità, SIDCopertura,"
        ' Both support-group-type columns get the GUID ending in 1, and SIDGruppoSupporto is
        ' copied.
        Aggiornamento += "         ''00000000-0000-0000-0000-000000000001'', ''00000000-0000-0000-0000-000000000001'', SIDGruppoSupporto,"
        Aggiornamento += "         SIDFlag1Postazione, NoteFlag1Postazione, SIDFlag2Postazione, NoteFlag2Postazione, SIDFlag3Postazione, NoteFlag3Postazione,"
        ' UltimoProgressivoModifica starts at 0, and the new creation columns copy the
        ' last-modification operator and date, since the old table has no creation data.
        Aggiornamento += "         SIDOperatoreModifica, DataModifica, 0, SIDOperatoreModifica, DataModifica"
        Aggiornamento += "         FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)"
        ' Selects only the row(s) with the workstation identifier ending in 1, which the comment
        ' above calls the default workstation.
        Aggiornamento += "         WHERE SIDPostazione = ''00000000-0000-0000-0000-000000000001''"
        Aggiornamento += "         ')"
        'Aggiorno la PostazioneSupervisor
        Aggiornamento += "	        EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " (SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione,"
        Aggiornamento += "         SwPublic, SIDTipoPostazione, MatricolaAziendale, Prefisso, DescrizionePostazione, Ruolo, SIDUtenteDominioAssociato,"
        Aggiornamento += "         ImmagineUtente,"
        Aggiornamento += "         Telefono, Telefono2, TelefonoMobile, TelefonoFax, TelefonoAbitazione, TelefonoAbitazione2, EMail, Dipartimento,"
        Aggiornamento += "         NotePostazione, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto,"
        Aggiornamento += "         AttivaAssistenza, AttivaAggiornamentoAutomatico, DataUltimoAggiornamentoAutomatico,"
        Aggiornamento += "         SIDPostazioneManager, SIDFornitoreSupporto, SIDContratto, SIDPriorità, SIDCopertura,"
        Aggiornamento += "         SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
        Aggiornamento += "         SIDFlag1Postazione, NoteFlag1Postazione, SIDFlag2Postazione, NoteFlag2Postazione, SIDFlag3Postazione, NoteFlag3Postazione,"
        Aggiornamento += "         SIDOperatoreModifica, DataModifica, UltimoProgressivoModifica, SIDOperatoreCreazione, DataCreazione)"
        Aggiornamento += "         SELECT SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione,"
        ' The only value that differs from the first block is SIDTipoPostazione, which here is the
        ' GUID ending in 2; SwPublic is again 0.
        Aggiornamento += "         0, ''00000000-0000-0000-0000-000000000002'', '''', '''', DescrizionePostazione, '''', SIDUtenteDominioAssociato,"
        ' The same binary literal as in the first block.
        Aggiornamento += "         0x89504E470D0A1A0A0000000D4948445200000040000000400806000000AA6971DE0000000467414D410000B18F0BFC6105000000097048597300000EC300000EC301C76FA864000003DB49444154785EED9ACB2B7E411CC65F442E1BB141B1B161833F01B993CBC242FC032C4444243B0B94B2B471A75C220B292959D8100B166E25FF82728B989FF17BDE3A7366F09E99EFBC16E77CEADB2C9E99EF3CF3A4CE31E70D319F130480D1B7040160F42D4100187D4B100046DF120480312A5C5F5FB3FEFE7E565454C442A19050858585ACAFAF8F5D5E5E627674884A005B5B5B2C3939593AF477959898C8363636B0DA2ED603C8C9C9511E3292CACACA42177B580BE0E6E64679289DBAB8B840577AAC04F0D3E1EBEBEBD9F6F6367B7878C06CC61E1F1FD9CECE0E6B6A6A52AEE1652B042B01A80E505C5C0CF577CACACA943D6C40DE353B3B5B323E3535053572A6A7A7A53E99999950E9200D6073735332AD73F830F3F3F352BFD5D555A834900690949424982D292981A24F6565A5D0333E3E1E0A0D6401F01718A7515E54B8FB9E9F9F433187CC257F8B739A6C6C6C84624E7373B3D0BBBBBB1B8A3964011414140826F9638D8ABDBD3DA1777E7E3E1473C802701AE4F5F4F404C59CB7B737A93F15D602A0C656FF20008CC6B80DBEBCBC4031E7FDFD5DEA4F0559A7BCBC3CC1E0EEEE2E1473F6F7F785DEB9B9B950CC210BA0ABAB4B30C91F5D54B4B6B60ABD3B3A3AA0984316C0D9D99960921715EEBEC7C7C750CCA173F9495C5C9C60B4BABA1A8A3EFCDF67674F5E9490765B5A5A92CC2E2C2C40F5CEDADA9AD46F7676162A0DB4717E92919121995E5E5E861A39EBEBEB529FB4B434A8749007F0FAFA2A19E75557578719BFD3D0D0A0EC41F97619863C00CEE9E9A9F200BC5A5A5ABE1E6B1F1F1F98FD9F838303D6D6D6A65CC3EBE8E8083369B11200E7E4E44479109DB275788EB500C2A80EE4A5F85BA04DAC05303838A83C904EF5F4F4A02B3DE401F0DB1AD521288AF205280C69004343434AE3E1AAA9A9F9BAED55DDF1F32BB5999919565B5BAB5C1BAEDEDE5EACA0812C80AAAA2AA5615E3A2F2F8B8B8B2C363656D9AFB4B414B3CC2109A0A2A242697474741433F499989850F6F6F2A1E5278C03705F8686EBFEFE1E33CCE19FCE547B74767662863E4601A89EF529292950E9494D4D95F63B3C3C84AA8751006E33BC6C43BDA7F66AF705082FCA3FFBEF787E7E96F66D6F6F87EA1DED00DC26C6C7C7A1D867727252DA5F17AD95C3C3C3C2E631313150A247424282E0616060008A37B402706ECC8B7FC58D362B2B2B920F1D3CAFBABBBB23D99802B70FFECB14AF78763F3636266CEAE5A2831AF74F6A464646A0448EE700F845A773D3B9B93928D1875FB539BD94979743891CCF01B8EFFCAEAEAEA0449FDBDB5BC14B7A7A3A94C8F11C8073435E7F8DA99F20008CBE250800A36F0902C0E85B820030FA9620008CBEC5E70130F60FB3B622D4C2E2FB550000000049454E44AE426082,"
        Aggiornamento += "         Telefono, Telefono2, TelefonoMobile,TelefonoFax, TelefonoAbitazione, TelefonoAbitazione2, EMail, '''',"
        Aggiornamento += "         NotePostazione, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto,"
        Aggiornamento += "         AttivaAssistenza, 0, { d ''1800-01-01'' },"
        Aggiornamento += "         ''00000000-0000-0000-0000-000000000000'', ''00000000-0000-0000-0000-000000000001'', SIDContratto, SIDPriorità, SIDCopertura,"
        Aggiornamento += "         ''00000000-0000-0000-0000-000000000001'', ''00000000-0000-0000-0000-000000000001'', SIDGruppoSupporto,"
        Aggiornamento += "         SIDFlag1Postazione, NoteFlag1Postazione, SIDFlag2Postazione, NoteFlag2Postazione, SIDFlag3Postazione, NoteFlag3Postazione,"
        Aggiornamento += "         SIDOperatoreModifica, DataModifica, 0, SIDOperatoreModifica, DataModifica"
        Aggiornamento += "         FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)"
        ' Selects the workstation identifier ending in 2, which the comment above calls the
        ' supervisor workstation.
        Aggiornamento += "         WHERE SIDPostazione = ''00000000-0000-0000-0000-000000000002''"
        Aggiornamento += "         ')"
        'Aggiorno le postazioni fisiche
        Aggiornamento += "	        EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " (SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione,"
        Aggiornamento += "         SwPublic, SIDTipoPostazione, MatricolaAziendale, Prefisso, DescrizionePostazione, Ruolo, SIDUtenteDominioAssociato,"
        Aggiornamento += "         ImmagineUtente,"
        Aggiornamento += "         Telefono, Telefono2, TelefonoMobile, TelefonoFax, TelefonoAbitazione, TelefonoAbitazione2, EMail, Dipartimento,"
        Aggiornamento += "         NotePostazione, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto,"
        Aggiornamento += "         AttivaAssistenza, AttivaAggiornamentoAutomatico, DataUltimoAggiornamentoAutomatico,"
        Aggiornamento += "         SIDPostazioneManager, SIDFornitoreSupporto, SIDContratto, SIDPriorità, SIDCopertura,"
        Aggiornamento += "         SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
        Aggiornamento += "         SIDFlag1Postazione, NoteFlag1Postazione, SIDFlag2Postazione, NoteFlag2Postazione, SIDFlag3Postazione, NoteFlag3Postazione,"
        Aggiornamento += "         SIDOperatoreModifica, DataModifica, UltimoProgressivoModifica, SIDOperatoreCreazione, DataCreazione)"
        Aggiornamento += "         SELECT SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione,"
        ' For these rows SwPublic is 1 and SIDTipoPostazione is the GUID ending in 3; this is the
        ' only block that sets SwPublic.
        Aggiornamento += "         1, ''00000000-0000-0000-0000-000000000003'', '''', '''', DescrizionePostazione, '''', SIDUtenteDominioAssociato,"
        ' The same binary literal again.
        Aggiornamento += "         0x89504E470D0A1A0A0000000D4948445200000040000000400806000000AA6971DE0000000467414D410000B18F0BFC6105000000097048597300000EC300000EC301C76FA864000003DB49444154785EED9ACB2B7E411CC65F442E1BB141B1B161833F01B993CBC242FC032C4444243B0B94B2B471A75C220B292959D8100B166E25FF82728B989FF17BDE3A7366F09E99EFBC16E77CEADB2C9E99EF3CF3A4CE31E70D319F130480D1B7040160F42D4100187D4B100046DF120480312A5C5F5FB3FEFE7E565454C442A19050858585ACAFAF8F5D5E5E627674884A005B5B5B2C3939593AF477959898C8363636B0DA2ED603C8C9C9511E3292CACACA42177B580BE0E6E64679289DBAB8B840577AAC04F0D3E1EBEBEBD9F6F6367B7878C06CC61E1F1FD9CECE0E6B6A6A52AEE1652B042B01A80E505C5C0CF577CACACA943D6C40DE353B3B5B323E3535053572A6A7A7A53E99999950E9200D6073735332AD73F830F3F3F352BFD5D555A834900690949424982D292981A24F6565A5D0333E3E1E0A0D6401F01718A7515E54B8FB9E9F9F433187CC257F8B739A6C6C6C84624E7373B3D0BBBBBB1B8A3964011414140826F9638D8ABDBD3DA1777E7E3E1473C802701AE4F5F4F404C59CB7B737A93F15D602A0C656FF20008CC6B80DBEBCBC4031E7FDFD5DEA4F0559A7BCBC3CC1E0EEEE2E1473F6F7F785DEB9B9B950CC210BA0ABAB4B30C91F5D54B4B6B60ABD3B3A3AA0984316C0D9D99960921715EEBEC7C7C750CCA173F9495C5C9C60B4BABA1A8A3EFCDF67674F5E9490765B5A5A92CC2E2C2C40F5CEDADA9AD46F7676162A0DB4717E92919121995E5E5E861A39EBEBEB529FB4B434A8749007F0FAFA2A19E75557578719BFD3D0D0A0EC41F97619863C00CEE9E9A9F200BC5A5A5ABE1E6B1F1F1F98FD9F838303D6D6D6A65CC3EBE8E8083369B11200E7E4E44479109DB275788EB500C2A80EE4A5F85BA04DAC05303838A83C904EF5F4F4A02B3DE401F0DB1AD521288AF205280C69004343434AE3E1AAA9A9F9BAED55DDF1F32BB5999919565B5BAB5C1BAEDEDE5EACA0812C80AAAA2AA5615E3A2F2F8B8B8B2C363656D9AFB4B414B3CC2109A0A2A242697474741433F499989850F6F6F2A1E5278C03705F8686EBFEFE1E33CCE19FCE547B74767662863E4601A89EF529292950E9494D4D95F63B3C3C84AA8751006E33BC6C43BDA7F66AF705082FCA3FFBEF787E7E96F66D6F6F87EA1DED00DC26C6C7C7A1D867727252DA5F17AD95C3C3C3C2E631313150A247424282E0616060008A37B402706ECC8B7FC58D362B2B2B920F1D3CAFBABBBB23D99802B70FFECB14AF78763F3636266CEAE5A2831AF74F6A464646A0448EE700F845A773D3B9B93928D1875FB539BD94979743891CCF01B8EFFCAEAEAEA0449FDBDB5BC14B7A7A3A94C8F11C8073435E7F8DA99F20008CBE250800A36F0902C0E85B820030FA9620008CBEC5E70130F60FB3B622D4C2E2FB550000000049454E44AE426082,"
        Aggiornamento += "         Telefono, Telefono2, TelefonoMobile, TelefonoFax, TelefonoAbitazione, TelefonoAbitazione2, EMail, '''',"
        Aggiornamento += "         NotePostazione, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto,"
        Aggiornamento += "         AttivaAssistenza, 0, { d ''1800-01-01'' },"
        Aggiornamento += "         ''00000000-0000-0000-0000-000000000000'', ''00000000-0000-0000-0000-000000000001'', SIDContratto, SIDPriorità, SIDCopertura,"
        Aggiornamento += "         ''00000000-0000-0000-0000-000000000001'', ''00000000-0000-0000-0000-000000000001'', SIDGruppoSupporto,"
        Aggiornamento += "         SIDFlag1Postazione, NoteFlag1Postazione, SIDFlag2Postazione, NoteFlag2Postazione, SIDFlag3Postazione, NoteFlag3Postazione,"
        Aggiornamento += "         SIDOperatoreModifica, DataModifica, 0, SIDOperatoreModifica, DataModifica"
        Aggiornamento += "         FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)"
        ' Excludes the two rows already copied by the first two INSERTs, which prevents a
        ' duplicate key when the constraint is added.
        Aggiornamento += "         WHERE SIDPostazione <> ''00000000-0000-0000-0000-000000000001''"
        Aggiornamento += "           and SIDPostazione <> ''00000000-0000-0000-0000-000000000002''"
        ' Contenitore is a NOT NULL bit in the 3.0.2 layout, so this block and the next one split
        ' the remaining rows between them, and each old row is copied exactly once.
        Aggiornamento += "           and Contenitore = 0"
        Aggiornamento += "         ')"
        'Aggiorno i contenitori
        Aggiornamento += "	        EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " (SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione,"
        Aggiornamento += "         SwPublic, SIDTipoPostazione, MatricolaAziendale, Prefisso, DescrizionePostazione, Ruolo, SIDUtenteDominioAssociato,"
        Aggiornamento += "         ImmagineUtente,"
        Aggiornamento += "         Telefono, Telefono2, TelefonoMobile, TelefonoFax, TelefonoAbitazione, TelefonoAbitazione2, EMail, Dipartimento,"
        Aggiornamento += "         NotePostazione, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto,"
        Aggiornamento += "         AttivaAssistenza, AttivaAggiornamentoAutomatico, DataUltimoAggiornamentoAutomatico,"
        Aggiornamento += "         SIDPostazioneManager, SIDFornitoreSupporto, SIDContratto, SIDPriorità, SIDCopertura,"
        Aggiornamento += "         SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
        Aggiornamento += "         SIDFlag1Postazione, NoteFlag1Postazione, SIDFlag2Postazione, NoteFlag2Postazione, SIDFlag3Postazione, NoteFlag3Postazione,"
        Aggiornamento += "         SIDOperatoreModifica, DataModifica, UltimoProgressivoModifica, SIDOperatoreCreazione, DataCreazione)"
        Aggiornamento += "         SELECT SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione,"
        ' For these rows SwPublic is 0 and SIDTipoPostazione is the GUID ending in 4. For example,
        ' an old row with Contenitore = 1 and any other identifier lands here with type 4.
        Aggiornamento += "         0, ''00000000-0000-0000-0000-000000000004'', '''', '''', DescrizionePostazione, '''', SIDUtenteDominioAssociato,"
        Aggiornamento += "         0x89504E470D0A1A0A0000000D4948445200000040000000400806000000AA6971DE0000000467414D410000B18F0BFC6105000000097048597300000EC300000EC301C76FA864000003DB49444154785EED9ACB2B7E411CC65F442E1BB141B1B161833F01B993CBC242FC032C4444243B0B94B2B471A75C220B292959D8100B166E25FF82728B989FF17BDE3A7366F09E99EFBC16E77CEADB2C9E99EF3CF3A4CE31E70D319F130480D1B7040160F42D4100187D4B100046DF120480312A5C5F5FB3FEFE7E565454C442A19050858585ACAFAF8F5D5E5E627674884A005B5B5B2C3939593AF477959898C8363636B0DA2ED603C8C9C9511E3292CACACA42177B580BE0E6E64679289DBAB8B840577AAC04F0D3E1EBEBEBD9F6F6367B7878C06CC61E1F1FD9CECE0E6B6A6A52AEE1652B042B01A80E505C5C0CF577CACACA943D6C40DE353B3B5B323E3535053572A6A7A7A53E99999950E9200D6073735332AD73F830F3F3F352BFD5D555A834900690949424982D292981A24F6565A5D0333E3E1E0A0D6401F01718A7515E54B8FB9E9F9F433187CC257F8B739A6C6C6C84624E7373B3D0BBBBBB1B8A3964011414140826F9638D8ABDBD3DA1777E7E3E1473C802701AE4F5F4F404C59CB7B737A93F15D602A0C656FF20008CC6B80DBEBCBC4031E7FDFD5DEA4F0559A7BCBC3CC1E0EEEE2E1473F6F7F785DEB9B9B950CC210BA0ABAB4B30C91F5D54B4B6B60ABD3B3A3AA0984316C0D9D99960921715EEBEC7C7C750CCA173F9495C5C9C60B4BABA1A8A3EFCDF67674F5E9490765B5A5A92CC2E2C2C40F5CEDADA9AD46F7676162A0DB4717E92919121995E5E5E861A39EBEBEB529FB4B434A8749007F0FAFA2A19E75557578719BFD3D0D0A0EC41F97619863C00CEE9E9A9F200BC5A5A5ABE1E6B1F1F1F98FD9F838303D6D6D6A65CC3EBE8E8083369B11200E7E4E44479109DB275788EB500C2A80EE4A5F85BA04DAC05303838A83C904EF5F4F4A02B3DE401F0DB1AD521288AF205280C69004343434AE3E1AAA9A9F9BAED55DDF1F32BB5999919565B5BAB5C1BAEDEDE5EACA0812C80AAAA2AA5615E3A2F2F8B8B8B2C363656D9AFB4B414B3CC2109A0A2A242697474741433F499989850F6F6F2A1E5278C03705F8686EBFEFE1E33CCE19FCE547B74767662863E4601A89EF529292950E9494D4D95F63B3C3C84AA8751006E33BC6C43BDA7F66AF705082FCA3FFBEF787E7E96F66D6F6F87EA1DED00DC26C6C7C7A1D867727252DA5F17AD95C3C3C3C2E631313150A247424282E0616060008A37B402706ECC8B7FC58D362B2B2B920F1D3CAFBABBBB23D99802B70FFECB14AF78763F3636266CEAE5A2831AF74F6A464646A0448EE700F845A773D3B9B93928D1875FB539BD94979743891CCF01B8EFFCAEAEAEA0449FDBDB5BC14B7A7A3A94C8F11C8073435E7F8DA99F20008CBE250800A36F0902C0E85B820030FA9620008CBEC5E70130F60FB3B622D4C2E2FB550000000049454E44AE426082,"
        Aggiornamento += "         Telefono, Telefono2, TelefonoMobile,TelefonoFax, TelefonoAbitazione, TelefonoAbitazione2, EMail, '''',"
        Aggiornamento += "         NotePostazione, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto,"
        Aggiornamento += "         AttivaAssistenza, 0, { d ''1800-01-01'' },"
        Aggiornamento += "         ''00000000-0000-0000-0000-000000000000'', ''00000000-0000-0000-0000-000000000001'', SIDContratto, SIDPriorità, SIDCopertura,"
        Aggiornamento += "         ''00000000-0000-0000-0000-000000000001'', ''00000000-0000-0000-0000-000000000001'', SIDGruppoSupporto,"
        Aggiornamento += "         SIDFlag1Postazione, NoteFlag1Postazione, SIDFlag2Postazione, NoteFlag2Postazione, SIDFlag3Postazione, NoteFlag3Postazione,"
        Aggiornamento += "         SIDOperatoreModifica, DataModifica, 0, SIDOperatoreModifica, DataModifica"
        Aggiornamento += "         FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)"
        ' The same exclusions as in the third block, so the two rows handled first are not copied
        ' again.
        Aggiornamento += "         WHERE SIDPostazione <> ''00000000-0000-0000-0000-000000000001''"
        Aggiornamento += "           and SIDPostazione <> ''00000000-0000-0000-0000-000000000002''"
        ' Together with the Contenitore = 0 filter in the third block, this covers every row
        ' outside the first two blocks.
        Aggiornamento += "           and Contenitore = 1"
        Aggiornamento += "         ')"
        ' The drop runs after all four INSERTs, once every row has been routed into the copy.
        Aggiornamento += "       DROP TABLE dbo." & NomeOggetto
        Aggiornamento += "       EXECUTE sp_rename N'dbo.Tmp_" & NomeOggetto & "', N'" & NomeOggetto & "', 'OBJECT' "
        ' Any row copied twice would give a duplicate seven-part key here and roll back the whole
        ' transaction, which is why the WHERE clauses do not overlap.
        Aggiornamento += "       " & ScriptConstraint
        Aggiornamento += "     END"
        Aggiornamento += " COMMIT"

        Return Aggiornamento
    End Function

    ''' <summary>
    ''' Restituisce lo script delle colonne che costituiscono l'oggetto per la versione 3.5.1
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_5_1() As String
        ' Adds three NOT NULL columns to the 3.5.0 layout: SwPostazionePredefinita (bit), SIP
        ' (char(100)) and DataScadenzaElemento (datetime). All other columns are unchanged.
        Return " (" & _
               "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
               "	[SIDArea] [uniqueidentifier] NOT NULL," & _
               "	[SIDSito] [uniqueidentifier] NOT NULL," & _
               "	[SIDBuilding] [uniqueidentifier] NOT NULL," & _
               "	[SIDPiano] [uniqueidentifier] NOT NULL," & _
               "	[SIDRoom] [uniqueidentifier] NOT NULL," & _
               "	[SIDPostazione] [uniqueidentifier] NOT NULL," & _
               "	[SwPublic] [bit] NOT NULL," & _
               "	[SIDTipoPostazione] [uniqueidentifier] NOT NULL," & _
               " [MatricolaAziendale] [nchar](30) NOT NULL," & _
               " [Prefisso] [nchar](10) NOT NULL," & _
               "	[DescrizionePostazione] [nchar](100) NOT NULL," & _
               " [Ruolo] [nchar](100) NOT NULL," & _
               " [SwPostazionePredefinita] [bit] NOT NULL," & _
               " [SIDUtenteDominioAssociato] [varbinary](85) NULL," & _
               " [ImmagineUtente] [varbinary](max) NOT NULL," & _
               "	[Telefono] [char](20) NOT NULL," & _
               "	[Telefono2] [char](20) NOT NULL," & _
               "	[TelefonoMobile] [char](20) NOT NULL," & _
               "	[TelefonoFax] [char](20) NOT NULL," & _
               "	[TelefonoAbitazione] [char](20) NOT NULL," & _
               "	[TelefonoAbitazione2] [char](20) NOT NULL," & _
               "	[EMail] [char](100) NOT NULL," & _
               "	[SIP] [char](100) NOT NULL," & _
               " [Dipartimento] [nchar](100) NOT NULL," & _
               " [NotePostazione] [nvarchar](MAX) NOT NULL," & _
               " [SIDCentroCosto] [uniqueidentifier] NOT NULL," & _
               "	[SIDCentroSubCosto] [uniqueidentifier] NOT NULL," & _
               "	[SIDCentroSubSubCosto] [uniqueidentifier] NOT NULL," & _
               " [AttivaAssistenza] [bit] NOT NULL," & _
               " [AttivaAggiornamentoAutomatico] [bit] NOT NULL," & _
               " [DataUltimoAggiornamentoAutomatico] [datetime] NOT NULL," & _
               "	[SIDPostazioneManager] [uniqueidentifier] NOT NULL," & _
               "	[SIDFornitoreSupporto] [uniqueidentifier] NOT NULL," & _
               "	[SIDContratto] [uniqueidentifier] NOT NULL," & _
               "	[SIDPriorità] [uniqueidentifier] NOT NULL," & _
               "	[SIDCopertura] [uniqueidentifier] NOT NULL," & _
               "	[SIDTipoGruppoSupporto1] [uniqueidentifier] NOT NULL," & _
               "	[SIDTipoGruppoSupporto2] [uniqueidentifier] NOT NULL," & _
               "	[SIDGruppoSupporto] [uniqueidentifier] NOT NULL," & _
               " [SIDFlag1Postazione] [uniqueidentifier] NOT NULL," & _
               "	[NoteFlag1Postazione] [nvarchar](MAX) NOT NULL," & _
               "	[SIDFlag2Postazione] [uniqueidentifier] NOT NULL," & _
               "	[NoteFlag2Postazione] [nvarchar](MAX) NOT NULL," & _
               "	[SIDFlag3Postazione] [uniqueidentifier] NOT NULL," & _
               "	[NoteFlag3Postazione] [nvarchar](MAX) NOT NULL," & _
               " [DataScadenzaElemento] [datetime] NOT NULL," & _
               " [SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
               " [DataModifica] [datetime] NOT NULL," & _
               " [UltimoProgressivoModifica] [int] NOT NULL," & _
               " [SIDOperatoreCreazione] [varbinary](85) NOT NULL," & _
               " [DataCreazione] [datetime] NOT NULL" & _
               " ) ON [PRIMARY]"
    End Function

    ''' <summary>
    ''' Restituisce lo script delle relazioni presenti sull'oggetto per la versione 3.5.1
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_5_1() As String
        ' The key is unchanged in the final version as well.
        Return " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" & _
               "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" & _
               "  (" & _
               "  [SIDOrganizzazione] ASC," & _
               "  [SIDArea] ASC," & _
               "  [SIDSito] ASC," & _
               "  [SIDBuilding] ASC," & _
               "  [SIDPiano] ASC," & _
               "  [SIDRoom] ASC," & _
               "  [SIDPostazione] ASC" & _
               "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
    End Function

    ''' <summary>
    ''' Restituisce lo script necessario ad effettuare gli aggiornamenti dell'oggetto per la versione 3.5.1
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_1() As String
        ' The base implementation is called first.
        MyBase.ScriptServicePack_3_5_1()

        Dim VersioneToCheck As New Version(3, 5, 1)

        Dim ScriptColonne As String = Me.ScriptCreazioneColonne_3_5_1() 'Recupero le colonne dell'oggetto
        Dim ScriptConstraint As String = Me.ScriptAggiuntaConstraint_3_5_1() 'Recupero i vincoli applicati all'oggetto

        Dim Aggiornamento As String
        ' Same single-INSERT create-or-rebuild pattern as the steps before 3.5.0.
        Aggiornamento = "  SET XACT_ABORT ON"
        Aggiornamento += "  BEGIN TRANSACTION"
        Aggiornamento += "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"
        Aggiornamento += "     BEGIN"
        Aggiornamento += "       PRINT 'Version " & VersioneToCheck.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        Aggiornamento += "       CREATE TABLE dbo." & NomeOggetto & ScriptColonne
        Aggiornamento += "       " & ScriptConstraint
        Aggiornamento += "     END"
        Aggiornamento += "   ELSE"
        Aggiornamento += "     BEGIN"
        Aggiornamento += "       PRINT 'Version " & VersioneToCheck.ToString & " - Aggiornamento oggetto " & NomeOggetto & "'"
        ' The copy gets the 3.5.1 layout, whose three new NOT NULL columns must each get a value
        ' from the SELECT.
        Aggiornamento += "       CREATE TABLE dbo.Tmp_" & NomeOggetto & ScriptColonne
        Aggiornamento += "       IF EXISTS(SELECT * FROM dbo." & NomeOggetto & ")"
        ' The target list puts SwPostazionePredefinita after Ruolo, SIP after EMail and
        ' DataScadenzaElemento before the audit columns; the SELECT must keep exactly these
        ' positions.
        Aggiornamento += "	        EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " (SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione,"
        Aggiornamento += "         SwPublic, SIDTipoPostazione, MatricolaAziendale, Prefisso, DescrizionePostazione, Ruolo,"
        Aggiornamento += "         SwPostazionePredefinita, SIDUtenteDominioAssociato,"
        Aggiornamento += "         ImmagineUtente,"
        Aggiornamento += "         Telefono, Telefono2, TelefonoMobile, TelefonoFax, TelefonoAbitazione, TelefonoAbitazione2,"
        Aggiornamento += "         EMail, SIP, Dipartimento,"
        Aggiornamento += "         NotePostazione, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto,"
        Aggiornamento += "         AttivaAssistenza, AttivaAggiornamentoAutomatico, DataUltimoAggiornamentoAutomatico,"
        Aggiornamento += "         SIDPostazioneManager, SIDFornitoreSupporto, SIDContratto, SIDPriorità, SIDCopertura,"
        Aggiornamento += "         SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
        Aggiornamento += "         SIDFlag1Postazione, NoteFlag1Postazione, SIDFlag2Postazione, NoteFlag2Postazione, SIDFlag3Postazione, NoteFlag3Postazione,"
        Aggiornamento += "         DataScadenzaElemento, SIDOperatoreModifica, DataModifica, UltimoProgressivoModifica, SIDOperatoreCreazione, DataCreazione)"
        Aggiornamento += "         SELECT SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione,"
        Aggiornamento += "         SwPublic, SIDTipoPostazione, MatricolaAziendale, Prefisso, DescrizionePostazione, Ruolo,"
        ' Every existing row gets SwPostazionePredefinita = 1.
        Aggiornamento += "         1, SIDUtenteDominioAssociato,"
        Aggiornamento += "         ImmagineUtente,"
        Aggiornamento += "         Telefono, Telefono2, TelefonoMobile, TelefonoFax, TelefonoAbitazione, TelefonoAbitazione2,"
        ' SIP is filled from EMail. Both are char(100), so a row with EMail 'x' gets SIP 'x'
        ' without truncation.
        Aggiornamento += "         EMail, EMail, Dipartimento,"
        Aggiornamento += "         NotePostazione, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto,"
        Aggiornamento += "         AttivaAssistenza, AttivaAggiornamentoAutomatico, DataUltimoAggiornamentoAutomatico,"
        Aggiornamento += "         SIDPostazioneManager, SIDFornitoreSupporto, SIDContratto, SIDPriorità, SIDCopertura,"
        Aggiornamento += "         SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
        Aggiornamento += "         SIDFlag1Postazione, NoteFlag1Postazione, SIDFlag2Postazione, NoteFlag2Postazione, SIDFlag3Postazione, NoteFlag3Postazione,"
        ' DataScadenzaElemento starts at 1800-01-01 for every row; the audit columns, including
        ' UltimoProgressivoModifica, are copied as they are.
        Aggiornamento += "         { d ''1800-01-01'' }, SIDOperatoreModifica, DataModifica, UltimoProgressivoModifica, SIDOperatoreCreazione, DataCreazione"
        ' This SELECT reads every 3.5.0 column, so the old table must already be in the 3.5.0
        ' layout.
        Aggiornamento += "         FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
        ' Dropping the old table frees its name and its PK_ constraint name for the steps below.
        Aggiornamento += "       DROP TABLE dbo." & NomeOggetto
        Aggiornamento += "       EXECUTE sp_rename N'dbo.Tmp_" & NomeOggetto & "', N'" & NomeOggetto & "', 'OBJECT' "
        ' The key is added last, on the renamed table, as in every earlier step.
        Aggiornamento += "       " & ScriptConstraint
        Aggiornamento += "     END"
        Aggiornamento += " COMMIT"

        Return Aggiornamento
    End Function
#End Region

End Class
