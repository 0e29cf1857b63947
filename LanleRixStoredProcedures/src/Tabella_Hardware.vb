''' <summary>
''' Builds the T-SQL that creates, upgrades and grants access to the Hardware table, with one set of
''' methods per schema version: 2.5.9, 3.0.0, 3.0.2, 3.5.0 and 3.5.1. Each ScriptServicePack method
''' calls its own column builder and primary-key builder. It wraps them in one transaction that
''' creates the table when no object of that name exists. Otherwise, from 3.0.0 on, it builds a Tmp_
''' table with the new columns, copies the rows with per-version mappings and defaults, drops the
''' old table, renames the copy, and only then adds the key. Fragments are joined without line
''' breaks, so each one relies on its leading space to stay apart from the previous token.
''' </summary>
Public Class Tabella_Hardware
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' The schema version is passed straight to the base class. The three inherited fields set
    ''' below are what the rest of the class reads when it builds its scripts.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.TABELLA
        ' Every generated statement concatenates this name: the table name, the Tmp_ copy, the PK_
        ' constraint name, the cursor name and the upper-cased existence check. Changing it
        ' renames all of them together, except the two UPDATE statements in the 3.0.2 script,
        ' which write Hardware literally.
        NomeOggetto_inherited = "Hardware"

        ' Marks the table as first created at version 2.5.0. No method in this class builds a
        ' 2.5.0 script; the earliest one here is 2.5.9.
        VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

    ''' <summary>
    ''' The two statements are separated by a bare carriage return, which T-SQL treats as
    ''' whitespace. Only VIEW DEFINITION goes to UtentiPublic; the four LanleRix roles get SELECT
    ''' only, and no write permission is granted here.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String

            Script = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ' All four roles are listed in a single GRANT, separated by commas. The resulting line
            ' ends without a trailing separator, so anything appended after this property needs
            ' its own leading whitespace.
            Script = Script & "grant select on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & CallCenterLanleRix & "], [" & ConnettoriLanleRix & "]"

            Return Script
        End Get
    End Property

    ''' <summary>
    ''' Returns only the parenthesised column list, with no CREATE TABLE prefix, so the same text
    ''' can follow either the real table name or the Tmp_ name. Columns here are separated by tab
    ''' characters rather than spaces. Every column is NOT NULL, so a row inserted into this shape
    ''' must supply a value for each column.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_2_5_9() As String
        Dim Script As String

        ' The string opens with a space and a parenthesis, so "CREATE TABLE dbo.Hardware" followed
        ' by this text reads "dbo.Hardware (" rather than fusing the name with the parenthesis.
        ' The closing ") ON [PRIMARY]" places the table on the PRIMARY filegroup.
        Script = " (" _
               & vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," _
               & vbTab & "[SIDHardware] [uniqueidentifier] NOT NULL," _
               & vbTab & "[SIDPostazione] [uniqueidentifier] NOT NULL," _
               & vbTab & "[SIDTipoHardware] [uniqueidentifier] NOT NULL," _
               & vbTab & "[SIDProduttoreHardware] [uniqueidentifier] NOT NULL," _
               & vbTab & "[SIDModelloHardware] [uniqueidentifier] NOT NULL," _
               & vbTab & "[SIDCentroCosto] [uniqueidentifier] NOT NULL," _
               & vbTab & "[SIDCentroSubCosto] [uniqueidentifier] NOT NULL," _
               & vbTab & "[SIDCentroSubSubCosto] [uniqueidentifier] NOT NULL," _
               & vbTab & "[SIDPriorità] [uniqueidentifier] NOT NULL," _
               & vbTab & "[SIDCopertura] [uniqueidentifier] NOT NULL," _
               & vbTab & "[SIDFornitore] [uniqueidentifier] NOT NULL," _
               & vbTab & "[SIDContratto] [uniqueidentifier] NOT NULL," _
               & vbTab & "[SIDGruppoSupporto] [uniqueidentifier] NOT NULL," _
               & vbTab & "[NumeroBolla] [char](20) NOT NULL," _
               & vbTab & "[DataBolla] [datetime] NOT NULL," _
               & vbTab & "[DataDecorrenzaGaranzia] [datetime] NOT NULL," _
               & vbTab & "[DurataGaranziaMesi] [tinyint] NOT NULL," _
               & vbTab & "[DescrizioneHardware] [char](100) NOT NULL," _
               & vbTab & "[DataUltimoAggiornamentoAutomatico] [datetime] NOT NULL," _
               & vbTab & "[AttivaAssistenzaHardware] [bit] NOT NULL," _
               & vbTab & "[AttivaAggiornamentoAutomatico] [bit] NOT NULL," _
               & vbTab & "[NomeNetBIOS] [char](15) NOT NULL," _
               & vbTab & "[DataUltimaLogin] [datetime] NOT NULL," _
               & vbTab & "[LoginUtente] [char](20) NOT NULL," _
               & vbTab & "[NomeUtente] [char](100) NOT NULL," _
               & vbTab & "[DominioWorkgroup] [char](100) NOT NULL," _
               & vbTab & "[NomeSistemaOperativo] [char](50) NOT NULL," _
               & vbTab & "[VersioneSistemaOperativo] [char](50) NOT NULL," _
               & vbTab & "[ServicePackSistemaOperativo] [char](30) NOT NULL," _
               & vbTab & "[LinguaSistemaOperativo] [char](30) NOT NULL," _
               & vbTab & "[RAM] [bigint] NOT NULL," _
               & vbTab & "[TipoCPU] [char](50) NOT NULL," _
               & vbTab & "[NumeroCPU] [tinyint] NOT NULL," _
               & vbTab & "[VelocitàCPU] [smallint] NOT NULL," _
               & vbTab & "[IndirizzoMAC] [char](20) NOT NULL," _
               & vbTab & "[IndirizzoIP] [char](15) NOT NULL," _
               & vbTab & "[Matricola] [char](50) NOT NULL," _
               & vbTab & "[SerialNumber] [char](50) NOT NULL," _
               & vbTab & "[Note] [char](255) NOT NULL," _
               & vbTab & "[VersioneBIOS] [char](100) NOT NULL," _
               & vbTab & "[DataBIOS] [datetime] NOT NULL," _
               & vbTab & "[PasswordBIOS] [char](20) NOT NULL," _
               & vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," _
               & vbTab & "[DataModifica] [datetime] NOT NULL" _
               & " ) ON [PRIMARY]"

        Return Script
    End Function

    ''' <summary>
    ''' Builds a standalone ALTER TABLE that adds the clustered primary key on the pair
    ''' (SIDOrganizzazione, SIDHardware). Because it is a separate statement rather than an inline
    ''' column constraint, callers can run it after the table has been created or renamed.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_2_5_9() As String
        Dim Script As String

        ' With NomeOggetto set to Hardware, the constraint is named PK_Hardware. IGNORE_DUP_KEY =
        ' OFF means the ALTER fails if two rows already share the same organisation and hardware
        ' pair; duplicates are not silently dropped.
        Script = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" _
               & "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" _
               & "  (" _
               & "	  [SIDOrganizzazione] ASC," _
               & "	  [SIDHardware] ASC" _
               & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return Script
    End Function

    ''' <summary>
    ''' Produces the 2.5.9 script. It only creates the table when it is missing. When any object
    ''' with the name already exists, the script prints a message and leaves the object untouched,
    ''' so no data is migrated at this version.
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String
        ' The base implementation is called, but its return value is discarded; only the string
        ' built below is returned.
        MyBase.ScriptServicePack_2_5_9()

        ' This version number appears only inside the PRINT messages; it does not influence which
        ' statements are emitted.
        Dim VersioneFix As New Version(2, 5, 9)
        Dim ScriptColonne As String = ScriptCreazioneColonne_2_5_9()
        Dim ScriptConstraint As String = ScriptAggiuntaConstraint_2_5_9()


        Dim ScriptAzioni As String

        ScriptAzioni = "  BEGIN TRANSACTION"
        ' The upper-case comparison on both sides makes the check case-insensitive: Hardware
        ' becomes 'HARDWARE'. The query reads sys.objects without filtering on schema or object
        ' type, so any object of that name counts as existing.
        ScriptAzioni = ScriptAzioni & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
        ScriptAzioni = ScriptAzioni & "     BEGIN"
        ScriptAzioni = ScriptAzioni & "       PRINT 'Versione " & VersioneFix.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        ' The constraint text is appended directly after the column list. It starts with " ALTER",
        ' so the result reads "ON [PRIMARY] ALTER TABLE ...", which SQL Server parses as two
        ' consecutive statements inside the BEGIN block.
        ScriptAzioni = ScriptAzioni & "       CREATE TABLE dbo." & NomeOggetto & ScriptColonne & ScriptConstraint
        ScriptAzioni = ScriptAzioni & "     END"
        ScriptAzioni = ScriptAzioni & "   ELSE"
        ScriptAzioni = ScriptAzioni & "     BEGIN"
        ' This is the branch taken when the object already exists. The script only prints, so any
        ' table already present keeps whatever shape it had before 2.5.9.
        ScriptAzioni = ScriptAzioni & "       PRINT 'Versione " & VersioneFix.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        ScriptAzioni = ScriptAzioni & "     END"
        ScriptAzioni = ScriptAzioni & " COMMIT"

        Return ScriptAzioni
    End Function


    ''' <summary>
    ''' The 3.0.0 shape differs from 2.5.9 in several ways. IndirizzoIP is replaced by IndirizzoIPv4
    ''' and IndirizzoIPv6. New columns are added for detected serial, matricola, UUID, manufacturer
    ''' and model. Note widens from char(255) to varchar(MAX). UltimoProgressivoModifica,
    ''' SIDOperatoreCreazione and DataCreazione are added at the end.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_0_0() As String
        Dim Script As String

        ' Unlike 2.5.9, names and types are written without a space between them, as in
        ' "[SIDHardware][uniqueidentifier]". T-SQL accepts the adjacent bracketed identifiers.
        ' Each fragment still begins with a space to keep it apart from the previous comma.
        Script = " (" _
               & " [SIDOrganizzazione][uniqueidentifier] NOT NULL," _
               & " [SIDHardware][uniqueidentifier] NOT NULL," _
               & " [SIDPostazione][uniqueidentifier] NOT NULL," _
               & " [SIDTipoHardware][uniqueidentifier] NOT NULL," _
               & " [SIDProduttoreHardware][uniqueidentifier] NOT NULL," _
               & " [SIDModelloHardware][uniqueidentifier] NOT NULL," _
               & " [SIDCentroCosto][uniqueidentifier] NOT NULL," _
               & " [SIDCentroSubCosto][uniqueidentifier] NOT NULL," _
               & " [SIDCentroSubSubCosto][uniqueidentifier] NOT NULL," _
               & " [SIDPriorità][uniqueidentifier] NOT NULL," _
               & " [SIDCopertura][uniqueidentifier] NOT NULL," _
               & " [SIDFornitore][uniqueidentifier] NOT NULL," _
               & " [SIDContratto][uniqueidentifier] NOT NULL," _
               & " [SIDGruppoSupporto][uniqueidentifier] NOT NULL," _
               & " [NumeroBolla][char](20) NOT NULL," _
               & " [DataBolla][datetime] NOT NULL," _
               & " [DataDecorrenzaGaranzia][datetime] NOT NULL," _
               & " [DurataGaranziaMesi][tinyint] NOT NULL," _
               & " [DescrizioneHardware][char](100) NOT NULL," _
               & " [DataUltimoAggiornamentoAutomatico][datetime] NOT NULL," _
               & " [AttivaAssistenzaHardware][bit] NOT NULL," _
               & " [AttivaAggiornamentoAutomatico][bit] NOT NULL," _
               & " [NomeNetBIOS][char](15) NOT NULL," _
               & " [DataUltimaLogin][datetime] NOT NULL," _
               & " [LoginUtente][char](20) NOT NULL," _
               & " [NomeUtente][char](100) NOT NULL," _
               & " [DominioWorkgroup][char](100) NOT NULL," _
               & " [NomeSistemaOperativo][char](50) NOT NULL," _
               & " [VersioneSistemaOperativo][char](50) NOT NULL," _
               & " [ServicePackSistemaOperativo][char](30) NOT NULL," _
               & " [LinguaSistemaOperativo][char](30) NOT NULL," _
               & " [RAM][bigint] NOT NULL," _
               & " [TipoCPU][char](50) NOT NULL," _
               & " [NumeroCPU][tinyint] NOT NULL," _
               & " [VelocitàCPU][smallint] NOT NULL," _
               & " [IndirizzoMAC][char](20) NOT NULL," _
               & " [IndirizzoIPv4][char](15) NOT NULL," _
               & " [IndirizzoIPv6][char](40) NOT NULL," _
               & " [Matricola][char](50) NOT NULL," _
               & " [MatricolaRilevata][char](50) NOT NULL," _
               & " [SerialNumber][char](50) NOT NULL," _
               & " [SerialNumberRilevato][char](50) NOT NULL," _
               & " [UUID][uniqueidentifier] NOT NULL," _
               & " [UUIDRilevato][uniqueidentifier] NOT NULL," _
               & " [Note][varchar](MAX) NOT NULL," _
               & " [VersioneBIOS][char](100) NOT NULL," _
               & " [DataBIOS][datetime] NOT NULL," _
               & " [PasswordBIOS][char](20) NOT NULL," _
               & " [DescrizioneProduttoreRilevata][char](100) NOT NULL," _
               & " [DescrizioneModelloRilevata][char](100) NOT NULL," _
               & " [SIDOperatoreModifica][varbinary](85) NOT NULL," _
               & " [DataModifica][datetime] NOT NULL," _
               & " [UltimoProgressivoModifica][int] NOT NULL," _
               & " [SIDOperatoreCreazione][varbinary](85) NOT NULL," _
               & " [DataCreazione][datetime] NOT NULL" _
               & "	) ON [PRIMARY]"

        Return Script
    End Function

    ''' <summary>
    ''' Produces the same primary key as 2.5.9 on the same two columns. It is kept as a separate
    ''' override so each version's script depends only on its own builders.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_0_0() As String
        Dim Script As String

        Script = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" _
               & "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" _
               & "  (" _
               & "  [SIDOrganizzazione] ASC," _
               & "	 [SIDHardware] ASC" _
               & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return Script
    End Function

    ''' <summary>
    ''' Produces the 3.0.0 script. On a fresh database it creates the table and adds the key. On an
    ''' existing table it rebuilds: create Tmp_Hardware, copy and convert the rows, patch
    ''' DataCreazione, drop the original, rename the copy and add the key. Every step runs inside
    ''' one transaction.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_0() As String
        ' As in every ScriptServicePack override here, the base call's result is not used.
        MyBase.ScriptServicePack_3_0_0()

        Dim VersioneFix As New Version(3, 0, 0)
        Dim ScriptColonne As String = ScriptCreazioneColonne_3_0_0()
        Dim ScriptConstraint As String = ScriptAggiuntaConstraint_3_0_0()


        Dim ScriptAzioni As String

        ' With XACT_ABORT ON, a run-time error in any step rolls back the whole transaction. A
        ' failed copy therefore cannot leave the original table dropped while the new one is
        ' incomplete.
        ScriptAzioni = "  SET XACT_ABORT ON"
        ScriptAzioni = ScriptAzioni & "  BEGIN TRANSACTION"
        ScriptAzioni = ScriptAzioni & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"
        ScriptAzioni = ScriptAzioni & "     BEGIN"
        ScriptAzioni = ScriptAzioni & "       PRINT 'Version " & VersioneFix.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        ' In this version the CREATE and the ALTER are emitted as two fragments. The second
        ' fragment is prefixed with spaces so the constraint statement stays separate from ") ON
        ' [PRIMARY]".
        ScriptAzioni = ScriptAzioni & "       CREATE TABLE dbo." & NomeOggetto & ScriptColonne
        ScriptAzioni = ScriptAzioni & "       " & ScriptConstraint
        ScriptAzioni = ScriptAzioni & "     END"
        ScriptAzioni = ScriptAzioni & "   ELSE"
        ScriptAzioni = ScriptAzioni & "     BEGIN"
        ScriptAzioni = ScriptAzioni & "       PRINT 'Version " & VersioneFix.ToString & " - Aggiornamento oggetto " & NomeOggetto & "'"


        'Creazione tabella temporanea
        ScriptAzioni = ScriptAzioni & "       CREATE TABLE dbo.Tmp_" & NomeOggetto & ScriptColonne


        ' Copiatura dati da tabella originale a tabella temporanea
        ScriptAzioni = ScriptAzioni & "       IF EXISTS(SELECT * FROM dbo." & NomeOggetto & ")"
        ' The copy runs through EXEC, so its SQL is compiled only when this branch actually
        ' executes. The surrounding batch therefore still compiles when the table is absent or has
        ' different columns. Every quote meant for the inner SQL is doubled, because the statement
        ' itself sits inside a quoted literal.
        ScriptAzioni = ScriptAzioni & "       	 EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " (SIDOrganizzazione, SIDHardware, SIDPostazione, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware,"
        ScriptAzioni = ScriptAzioni & "            SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto, SIDPriorità, SIDCopertura, SIDFornitore, SIDContratto,"
        ScriptAzioni = ScriptAzioni & "            SIDGruppoSupporto, NumeroBolla, DataBolla, DataDecorrenzaGaranzia, DurataGaranziaMesi, DescrizioneHardware,"
        ScriptAzioni = ScriptAzioni & "            DataUltimoAggiornamentoAutomatico, AttivaAssistenzaHardware, AttivaAggiornamentoAutomatico, NomeNetBIOS,"
        ScriptAzioni = ScriptAzioni & "            DataUltimaLogin, LoginUtente, NomeUtente, DominioWorkgroup, NomeSistemaOperativo, VersioneSistemaOperativo,"
        ScriptAzioni = ScriptAzioni & "            ServicePackSistemaOperativo, LinguaSistemaOperativo, RAM, TipoCPU, NumeroCPU, VelocitàCPU, IndirizzoMAC,"
        ScriptAzioni = ScriptAzioni & "            IndirizzoIPV4, IndirizzoIPv6, Matricola, MatricolaRilevata, SerialNumber, SerialNumberRilevato, UUID, UUIDRilevato,"
        ScriptAzioni = ScriptAzioni & "            Note, VersioneBIOS, DataBIOS, PasswordBIOS, DescrizioneProduttoreRilevata, DescrizioneModelloRilevata,"
        ScriptAzioni = ScriptAzioni & "            SIDOperatoreModifica, DataModifica, UltimoProgressivoModifica, SIDOperatoreCreazione, DataCreazione)"
        ' Values map by position to the INSERT column list above, so adding or removing a column
        ' requires the same change in both lists. Column names absent from the old table would
        ' fail only when the EXEC runs.
        ScriptAzioni = ScriptAzioni & " 		       SELECT SIDOrganizzazione, SIDHardware, SIDPostazione, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware, SIDCentroCosto, SIDCentroSubCosto,"
        ScriptAzioni = ScriptAzioni & "              SIDCentroSubSubCosto, SIDPriorità, SIDCopertura, SIDFornitore, SIDContratto, SIDGruppoSupporto, NumeroBolla, DataBolla, DataDecorrenzaGaranzia,"
        ScriptAzioni = ScriptAzioni & "              DurataGaranziaMesi, DescrizioneHardware, DataUltimoAggiornamentoAutomatico, AttivaAssistenzaHardware, AttivaAggiornamentoAutomatico, NomeNetBIOS,"
        ScriptAzioni = ScriptAzioni & "              DataUltimaLogin, LoginUtente, NomeUtente, DominioWorkgroup, NomeSistemaOperativo, VersioneSistemaOperativo, ServicePackSistemaOperativo,"
        ' The old IndirizzoIP value moves into IndirizzoIPv4. The four apostrophes that follow are
        ' emitted literally. Inside the EXEC literal they reduce to two apostrophes, which is an
        ' empty string, so IndirizzoIPv6 is filled with an empty value that satisfies NOT NULL.
        ScriptAzioni = ScriptAzioni & "              LinguaSistemaOperativo, RAM, TipoCPU, NumeroCPU, VelocitàCPU, IndirizzoMAC, IndirizzoIP, '''', Matricola, MatricolaRilevata, SerialNumber,"
        ' CONVERT turns the fixed-width Note into varchar(MAX), and any trailing padding is
        ' carried over. The two empty strings fill DescrizioneProduttoreRilevata and
        ' DescrizioneModelloRilevata, which have no source data in the old rows.
        ScriptAzioni = ScriptAzioni & "              SerialNumberRilevato, UUID, UUIDRilevato, CONVERT(varchar(MAX), Note), VersioneBIOS, DataBIOS, PasswordBIOS, '''', '''', SIDOperatoreModifica,"
        ' UltimoProgressivoModifica starts at 0 for every migrated row. The creation operator and
        ' creation date come from two database functions called once per organisation and hardware
        ' pair, so those functions must already exist when this script runs.
        ScriptAzioni = ScriptAzioni & "              DataModifica, 0, dbo.FNHardwareFirstMoveOperator(SIDOrganizzazione, SIDHardware), dbo.FNHardwareFirstMove(SIDOrganizzazione, SIDHardware)"
        ' HOLDLOCK TABLOCKX takes an exclusive table lock on the source and keeps it until COMMIT.
        ' No other session can change rows between this copy and the DROP that follows.
        ScriptAzioni = ScriptAzioni & "              FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"


        ' Aggiornamento dataCreazione a parita con Data Ultimo Aggiornamento
        ScriptAzioni = ScriptAzioni & "       IF EXISTS(SELECT * FROM dbo.Tmp_" & NomeOggetto & ")"
        ' This update runs only if the copy produced rows. It replaces DataCreazione with
        ' DataUltimoAggiornamentoAutomatico wherever the function result equals the first literal
        ' timestamp. Inside the EXEC text the timestamp's quotes are doubled, just as in the copy.
        ScriptAzioni = ScriptAzioni & "         EXEC('UPDATE dbo.Tmp_" & NomeOggetto
        ScriptAzioni = ScriptAzioni & "           SET DataCreazione = DataUltimoAggiornamentoAutomatico"
        ScriptAzioni = ScriptAzioni & "           WHERE DataCreazione = { ts ''1753-01-01 00:00:00'' }')"

        ' Aggiornamento dataCreazione a parita con Data Modifica
        ScriptAzioni = ScriptAzioni & "       IF EXISTS(SELECT * FROM dbo.Tmp_" & NomeOggetto & ")"
        ' Runs after the previous update, so the two can chain. If the first update copied a
        ' DataUltimoAggiornamentoAutomatico equal to the second literal timestamp, this step
        ' replaces it again with DataModifica. Swapping the two updates would change which value
        ' such rows end up with.
        ScriptAzioni = ScriptAzioni & "         EXEC('UPDATE dbo.Tmp_" & NomeOggetto
        ScriptAzioni = ScriptAzioni & "           SET DataCreazione = DataModifica"
        ScriptAzioni = ScriptAzioni & "           WHERE DataCreazione = { ts ''1800-01-01 00:00:00'' }')"


        ' Toglie la vecchia tabella e rinomina quella temporanea
        ScriptAzioni = ScriptAzioni & "       DROP TABLE dbo." & NomeOggetto

        ' The old table must already be dropped, or the rename would collide with the existing
        ' name. After the rename, dbo.Hardware refers to the former Tmp_ table.
        ScriptAzioni = ScriptAzioni & "       EXECUTE sp_rename N'dbo.Tmp_" & NomeOggetto & "', N'" & NomeOggetto & "', 'OBJECT'"
        ' The key is added only after the drop and rename. PK_Hardware still belonged to the old
        ' table until the DROP, and constraint names must be unique within the schema, so adding
        ' it to the Tmp_ table earlier would fail.
        ScriptAzioni = ScriptAzioni & "       " & ScriptConstraint
        ScriptAzioni = ScriptAzioni & "     END"
        ' The single COMMIT closes the transaction opened at the top, whichever of the two
        ' branches ran.
        ScriptAzioni = ScriptAzioni & " COMMIT"


        Return ScriptAzioni
    End Function


    ''' <summary>
    ''' The 3.0.2 shape adds the ownership-inheritance flags and SIDPostazioneProprietario, and
    ''' widens NumeroCPU from tinyint to smallint. It adds NumeroCore and NumeroVCPU, the three flag
    ''' and flag-note pairs, and IMEI, PUK and MSISDN. SIDContratto moves before SIDPriorità; the
    ''' copy uses named columns, so that reordering does not affect it.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_0_2() As String
        Dim Script As String

        Script = " (" _
               & " [SIDOrganizzazione][uniqueidentifier] NOT NULL," _
               & " [SIDHardware][uniqueidentifier] NOT NULL," _
               & " [SIDPostazione][uniqueidentifier] NOT NULL," _
               & " [SIDTipoHardware][uniqueidentifier] NOT NULL," _
               & " [SIDProduttoreHardware][uniqueidentifier] NOT NULL," _
               & " [SIDModelloHardware][uniqueidentifier] NOT NULL," _
               & " [EreditaProprietarioDaPostazione][bit] NOT NULL," _
               & " [EreditaCentriCostoDaProprietario][bit] NOT NULL," _
               & " [SIDPostazioneProprietario][uniqueidentifier] NOT NULL," _
               & " [SIDCentroCosto][uniqueidentifier] NOT NULL," _
               & " [SIDCentroSubCosto][uniqueidentifier] NOT NULL," _
               & " [SIDCentroSubSubCosto][uniqueidentifier] NOT NULL," _
               & " [SIDContratto][uniqueidentifier] NOT NULL," _
               & " [SIDPriorità][uniqueidentifier] NOT NULL," _
               & " [SIDCopertura][uniqueidentifier] NOT NULL," _
               & " [SIDFornitore][uniqueidentifier] NOT NULL," _
               & " [SIDGruppoSupporto][uniqueidentifier] NOT NULL," _
               & " [NumeroBolla][char](20) NOT NULL," _
               & " [DataBolla][datetime] NOT NULL," _
               & " [DataDecorrenzaGaranzia][datetime] NOT NULL," _
               & " [DurataGaranziaMesi][tinyint] NOT NULL," _
               & " [DescrizioneHardware][char](100) NOT NULL," _
               & " [DataUltimoAggiornamentoAutomatico][datetime] NOT NULL," _
               & " [AttivaAssistenzaHardware][bit] NOT NULL," _
               & " [AttivaAggiornamentoAutomatico][bit] NOT NULL," _
               & " [NomeNetBIOS][char](15) NOT NULL," _
               & " [DataUltimaLogin][datetime] NOT NULL," _
               & " [LoginUtente][char](20) NOT NULL," _
               & " [NomeUtente][char](100) NOT NULL," _
               & " [DominioWorkgroup][char](100) NOT NULL," _
               & " [NomeSistemaOperativo][char](50) NOT NULL," _
               & " [VersioneSistemaOperativo][char](50) NOT NULL," _
               & " [ServicePackSistemaOperativo][char](30) NOT NULL," _
               & " [LinguaSistemaOperativo][char](30) NOT NULL," _
               & " [RAM][bigint] NOT NULL," _
               & " [TipoCPU][char](50) NOT NULL," _
               & " [NumeroCPU][smallint] NOT NULL," _
               & " [NumeroCore][smallint] NOT NULL," _
               & " [NumeroVCPU][smallint] NOT NULL," _
               & " [VelocitàCPU][smallint] NOT NULL," _
               & " [IndirizzoMAC][char](20) NOT NULL," _
               & " [IndirizzoIPv4][char](15) NOT NULL," _
               & " [IndirizzoIPv6][char](40) NOT NULL," _
               & " [Matricola][char](50) NOT NULL," _
               & " [MatricolaRilevata][char](50) NOT NULL," _
               & " [SerialNumber][char](50) NOT NULL," _
               & " [SerialNumberRilevato][char](50) NOT NULL," _
               & " [UUID][uniqueidentifier] NOT NULL," _
               & " [UUIDRilevato][uniqueidentifier] NOT NULL," _
               & " [Note][varchar](MAX) NOT NULL," _
               & " [VersioneBIOS][char](100) NOT NULL," _
               & " [DataBIOS][datetime] NOT NULL," _
               & " [PasswordBIOS][char](20) NOT NULL," _
               & " [DescrizioneProduttoreRilevata][char](100) NOT NULL," _
               & " [DescrizioneModelloRilevata][char](100) NOT NULL," _
               & " [SIDOperatoreModifica][varbinary](85) NOT NULL," _
               & " [DataModifica][datetime] NOT NULL," _
               & " [UltimoProgressivoModifica][int] NOT NULL," _
               & " [SIDOperatoreCreazione][varbinary](85) NOT NULL," _
               & " [DataCreazione][datetime] NOT NULL," _
               & " [SIDFlag1Hardware][uniqueidentifier] NOT NULL," _
               & " [NoteFlag1Hardware][varchar](MAX) NOT NULL," _
               & " [SIDFlag2Hardware][uniqueidentifier] NOT NULL," _
               & " [NoteFlag2Hardware][varchar](MAX) NOT NULL," _
               & " [SIDFlag3Hardware][uniqueidentifier] NOT NULL," _
               & " [NoteFlag3Hardware][varchar](MAX) NOT NULL," _
               & " [IMEI][varchar](20) NOT NULL," _
               & " [PUK][varchar](20) NOT NULL," _
               & " [MSISDN][varchar](20) NOT NULL" _
               & "	) ON [PRIMARY]"

        Return Script
    End Function

    ''' <summary>
    ''' Produces the same two-column clustered key as the earlier versions. It is re-added after
    ''' each rebuild because dropping the old table removes it.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_0_2() As String
        Dim Script As String

        Script = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" _
               & "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" _
               & "  (" _
               & "  [SIDOrganizzazione] ASC," _
               & "	 [SIDHardware] ASC" _
               & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return Script
    End Function

    ''' <summary>
    ''' Produces the 3.0.2 script. The existing-table branch first rewrites two reference columns in
    ''' place, then performs the same create, copy, drop, rename and key sequence as 3.0.0, with new
    ''' columns filled from literals.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_2() As String
        MyBase.ScriptServicePack_3_0_2()

        Dim VersioneFix As New Version(3, 0, 2)
        Dim ScriptColonne As String = ScriptCreazioneColonne_3_0_2()
        Dim ScriptConstraint As String = ScriptAggiuntaConstraint_3_0_2()


        Dim ScriptAzioni As String

        ScriptAzioni = "  SET XACT_ABORT ON"
        ScriptAzioni = ScriptAzioni & "  BEGIN TRANSACTION"
        ScriptAzioni = ScriptAzioni & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"
        ScriptAzioni = ScriptAzioni & "     BEGIN"
        ScriptAzioni = ScriptAzioni & "       PRINT 'Version " & VersioneFix.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        ScriptAzioni = ScriptAzioni & "       CREATE TABLE dbo." & NomeOggetto & ScriptColonne
        ScriptAzioni = ScriptAzioni & "       " & ScriptConstraint
        ScriptAzioni = ScriptAzioni & "     END"
        ScriptAzioni = ScriptAzioni & "   ELSE"
        ScriptAzioni = ScriptAzioni & "     BEGIN"
        ScriptAzioni = ScriptAzioni & "       PRINT 'Version " & VersioneFix.ToString & " - Aggiornamento oggetto " & NomeOggetto & "'"


        'Update delle PK che valgono 0 per sostituirle con la relativa PK del Contratto corrispondente
        ScriptAzioni = ScriptAzioni & "       UPDATE Hardware"
        ' This runs against the live table before the copy, so the rewritten values are what get
        ' carried into the new table. For example, a row whose SIDCopertura holds the literal GUID
        ' in the WHERE clause ends up with its own SIDContratto value there instead.
        ScriptAzioni = ScriptAzioni & "         SET SIDCopertura = SIDContratto"
        ScriptAzioni = ScriptAzioni & "         WHERE SIDCopertura = '00000000-0000-0000-0000-000000000001'"

        ' This is the same substitution for SIDPriorità. The two updates are independent, so their
        ' order does not matter; each touches only rows matching its own column.
        ScriptAzioni = ScriptAzioni & "       UPDATE Hardware"
        ScriptAzioni = ScriptAzioni & "         SET SIDPriorità = SIDContratto"
        ScriptAzioni = ScriptAzioni & "         WHERE SIDPriorità = '00000000-0000-0000-0000-000000000001'"


        'Creazione tabella temporanea
        ScriptAzioni = ScriptAzioni & "       CREATE TABLE dbo.Tmp_" & NomeOggetto & ScriptColonne


        ' Copiatura dati da tabella originale a tabella temporanea
        ScriptAzioni = ScriptAzioni & "       IF EXISTS(SELECT * FROM dbo." & NomeOggetto & ")"
        ' The insert is wrapped in EXEC for the same compile-time reason as in 3.0.0. All inner
        ' literals use doubled quotes.
        ScriptAzioni = ScriptAzioni & " 	      EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " (SIDOrganizzazione, SIDHardware, SIDPostazione, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware,"
        ScriptAzioni = ScriptAzioni & "           EreditaProprietarioDaPostazione, EreditaCentriCostoDaProprietario,"
        ScriptAzioni = ScriptAzioni & "           SIDPostazioneProprietario,"
        ScriptAzioni = ScriptAzioni & "           SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto,"
        ScriptAzioni = ScriptAzioni & "           SIDContratto, SIDPriorità, SIDCopertura, SIDFornitore, SIDGruppoSupporto,"
        ScriptAzioni = ScriptAzioni & "           NumeroBolla, DataBolla, DataDecorrenzaGaranzia,"
        ScriptAzioni = ScriptAzioni & "           DurataGaranziaMesi, DescrizioneHardware, DataUltimoAggiornamentoAutomatico, AttivaAssistenzaHardware, AttivaAggiornamentoAutomatico, NomeNetBIOS,"
        ScriptAzioni = ScriptAzioni & "           DataUltimaLogin, LoginUtente, NomeUtente, DominioWorkgroup, NomeSistemaOperativo, VersioneSistemaOperativo, ServicePackSistemaOperativo,"
        ScriptAzioni = ScriptAzioni & "           LinguaSistemaOperativo, RAM, TipoCPU, NumeroCPU, NumeroCore, NumeroVCPU,"
        ScriptAzioni = ScriptAzioni & "           VelocitàCPU, IndirizzoMAC, IndirizzoIPV4, IndirizzoIPv6, Matricola, MatricolaRilevata, SerialNumber,"
        ScriptAzioni = ScriptAzioni & "           SerialNumberRilevato, UUID, UUIDRilevato, Note, VersioneBIOS, DataBIOS, PasswordBIOS, DescrizioneProduttoreRilevata, DescrizioneModelloRilevata, SIDOperatoreModifica,"
        ScriptAzioni = ScriptAzioni & "           DataModifica, UltimoProgressivoModifica, SIDOperatoreCreazione, DataCreazione, SIDFlag1Hardware, NoteFlag1Hardware, SIDFlag2Hardware, NoteFlag2Hardware,"
        ScriptAzioni = ScriptAzioni & "           SIDFlag3Hardware, NoteFlag3Hardware, IMEI, PUK, MSISDN)"
        ScriptAzioni = ScriptAzioni & " 		      SELECT SIDOrganizzazione, SIDHardware, SIDPostazione, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware,"
        ' Each migrated row is set to inherit its owner from the workstation and not to inherit
        ' cost centres from the owner. SIDPostazioneProprietario is seeded with the row's own
        ' SIDPostazione.
        ScriptAzioni = ScriptAzioni & "             1, 0, SIDPostazione,"
        ScriptAzioni = ScriptAzioni & "             SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto,"
        ScriptAzioni = ScriptAzioni & "             SIDContratto, SIDPriorità, SIDCopertura, SIDFornitore, SIDGruppoSupporto,"
        ScriptAzioni = ScriptAzioni & "             NumeroBolla, DataBolla, DataDecorrenzaGaranzia,"
        ScriptAzioni = ScriptAzioni & "             DurataGaranziaMesi, DescrizioneHardware, DataUltimoAggiornamentoAutomatico, AttivaAssistenzaHardware, AttivaAggiornamentoAutomatico, NomeNetBIOS,"
        ScriptAzioni = ScriptAzioni & "             DataUltimaLogin, LoginUtente, NomeUtente, DominioWorkgroup, NomeSistemaOperativo, VersioneSistemaOperativo, ServicePackSistemaOperativo,"
        ' Positionally, the old NumeroCPU moves to NumeroVCPU, while the new NumeroCPU and
        ' NumeroCore are set to 0. For example, an old row with NumeroCPU 4 becomes NumeroCPU 0,
        ' NumeroCore 0 and NumeroVCPU 4.
        ScriptAzioni = ScriptAzioni & "             LinguaSistemaOperativo, RAM, TipoCPU, 0, 0, NumeroCPU,"
        ScriptAzioni = ScriptAzioni & "             VelocitàCPU, IndirizzoMAC, IndirizzoIPv4, IndirizzoIPv6, Matricola, MatricolaRilevata, SerialNumber,"
        ScriptAzioni = ScriptAzioni & "             SerialNumberRilevato, UUID, UUIDRilevato, Note, VersioneBIOS, DataBIOS, PasswordBIOS, DescrizioneProduttoreRilevata, DescrizioneModelloRilevata, SIDOperatoreModifica,"
        ScriptAzioni = ScriptAzioni & "             DataModifica, UltimoProgressivoModifica, SIDOperatoreCreazione, DataCreazione,"
        ' In the emitted SQL the doubled quotes around the GUID reduce to single quotes inside the
        ' EXEC text, so each SIDFlagNHardware receives that GUID as a uniqueidentifier literal.
        ' Each matching note receives an empty string.
        ScriptAzioni = ScriptAzioni & "             ''00000000-0000-0000-0000-000000000001'', '''',"
        ScriptAzioni = ScriptAzioni & "             ''00000000-0000-0000-0000-000000000001'', '''',"
        ScriptAzioni = ScriptAzioni & "             ''00000000-0000-0000-0000-000000000001'', '''',"
        ' IMEI, PUK and MSISDN are new columns with no source, so they are filled with empty
        ' strings to satisfy NOT NULL.
        ScriptAzioni = ScriptAzioni & "             '''', '''', ''''"
        ' The exclusive lock is held until COMMIT, covering the gap between this copy and the
        ' DROP.
        ScriptAzioni = ScriptAzioni & "             FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"


        ' Toglie la vecchia tabella e rinomina quella temporanea
        ScriptAzioni = ScriptAzioni & "       DROP TABLE dbo." & NomeOggetto

        ' Drop, then rename, then add the key. This is the same order as in 3.0.0 and for the same
        ' reasons: the name must be free before the rename, and PK_Hardware must be free before
        ' the ALTER.
        ScriptAzioni = ScriptAzioni & "       EXECUTE sp_rename N'dbo.Tmp_" & NomeOggetto & "', N'" & NomeOggetto & "', 'OBJECT'"
        ScriptAzioni = ScriptAzioni & "       " & ScriptConstraint
        ScriptAzioni = ScriptAzioni & "     END"
        ScriptAzioni = ScriptAzioni & " COMMIT"

        Return ScriptAzioni
    End Function

    ''' <summary>
    ''' The 3.5.0 shape removes IndirizzoMAC, IndirizzoIPv4 and IndirizzoIPv6 and adds new supplier
    ''' and support-group type columns and SerialNumber2. It renames AttivaAssistenzaHardware to
    ''' AttivaAssistenza and widens DescrizioneHardware to nchar(255) and the notes to
    ''' nvarchar(MAX). It also enlarges NomeNetBIOS and LoginUtente to 64 characters and adds IMEI2
    ''' and PIN.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Dim Script As String

        Script = " (" _
               & " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," _
               & " [SIDHardware] [uniqueidentifier] NOT NULL," _
               & " [SIDPostazione] [uniqueidentifier] NOT NULL," _
               & " [SIDTipoHardware] [uniqueidentifier] NOT NULL," _
               & " [SIDProduttoreHardware] [uniqueidentifier] NOT NULL," _
               & " [SIDModelloHardware] [uniqueidentifier] NOT NULL," _
               & " [EreditaProprietarioDaPostazione] [bit] NOT NULL," _
               & " [EreditaCentriCostoDaProprietario] [bit] NOT NULL," _
               & " [SIDPostazioneProprietario] [uniqueidentifier] NOT NULL," _
               & " [SIDCentroCosto] [uniqueidentifier] NOT NULL," _
               & " [SIDCentroSubCosto] [uniqueidentifier] NOT NULL," _
               & " [SIDCentroSubSubCosto] [uniqueidentifier] NOT NULL," _
               & " [SIDFornitoreSupporto] [uniqueidentifier] NOT NULL," _
               & " [SIDContratto] [uniqueidentifier] NOT NULL," _
               & " [SIDPriorità] [uniqueidentifier] NOT NULL," _
               & " [SIDCopertura] [uniqueidentifier] NOT NULL," _
               & " [SIDTipoGruppoSupporto1] [uniqueidentifier] NOT NULL," _
               & " [SIDTipoGruppoSupporto2] [uniqueidentifier] NOT NULL," _
               & " [SIDGruppoSupporto] [uniqueidentifier] NOT NULL," _
               & " [SIDFornitoreAcquisto] [uniqueidentifier] NOT NULL," _
               & " [NumeroBolla] [char](20) NOT NULL," _
               & " [DataBolla] [datetime] NOT NULL," _
               & " [DataDecorrenzaGaranzia] [datetime] NOT NULL," _
               & " [DurataGaranziaMesi] [tinyint] NOT NULL," _
               & " [DescrizioneHardware] [nchar](255) NOT NULL," _
               & " [DataUltimoAggiornamentoAutomatico] [datetime] NOT NULL," _
               & " [AttivaAssistenza] [bit] NOT NULL," _
               & " [AttivaAggiornamentoAutomatico] [bit] NOT NULL," _
               & " [NomeNetBIOS] [char](64) NOT NULL," _
               & " [DataUltimaLogin] [datetime] NOT NULL," _
               & " [LoginUtente] [char](64) NOT NULL," _
               & " [NomeUtente] [char](100) NOT NULL," _
               & " [DominioWorkgroup] [char](100) NOT NULL," _
               & " [NomeSistemaOperativo] [char](50) NOT NULL," _
               & " [VersioneSistemaOperativo] [char](50) NOT NULL," _
               & " [ServicePackSistemaOperativo] [char](30) NOT NULL," _
               & " [LinguaSistemaOperativo] [char](30) NOT NULL," _
               & " [RAM] [bigint] NOT NULL," _
               & " [TipoCPU] [char](50) NOT NULL," _
               & " [NumeroCPU] [smallint] NOT NULL," _
               & " [NumeroCore] [smallint] NOT NULL," _
               & " [NumeroVCPU] [smallint] NOT NULL," _
               & " [VelocitàCPU] [smallint] NOT NULL," _
               & " [Matricola] [char](50) NOT NULL," _
               & " [MatricolaRilevata] [char](50) NOT NULL," _
               & " [SerialNumber] [char](50) NOT NULL," _
               & " [SerialNumberRilevato] [char](50) NOT NULL," _
               & " [SerialNumber2] [char](50) NOT NULL," _
               & " [UUID] [uniqueidentifier] NOT NULL," _
               & " [UUIDRilevato] [uniqueidentifier] NOT NULL," _
               & " [Note] [nvarchar](MAX) NOT NULL," _
               & " [VersioneBIOS] [char](100) NOT NULL," _
               & " [DataBIOS] [datetime] NOT NULL," _
               & " [PasswordBIOS] [char](20) NOT NULL," _
               & " [DescrizioneProduttoreRilevata] [char](100) NOT NULL," _
               & " [DescrizioneModelloRilevata] [char](100) NOT NULL," _
               & " [SIDFlag1Hardware] [uniqueidentifier] NOT NULL," _
               & " [NoteFlag1Hardware] [nvarchar](MAX) NOT NULL," _
               & " [SIDFlag2Hardware] [uniqueidentifier] NOT NULL," _
               & " [NoteFlag2Hardware] [nvarchar](MAX) NOT NULL," _
               & " [SIDFlag3Hardware] [uniqueidentifier] NOT NULL," _
               & " [NoteFlag3Hardware] [nvarchar](MAX) NOT NULL," _
               & " [IMEI] [char](20) NOT NULL," _
               & " [IMEI2] [char](20) NOT NULL," _
               & " [PUK] [char](50) NOT NULL," _
               & " [PIN] [char](10) NOT NULL," _
               & " [MSISDN] [char](20) NOT NULL," _
               & " [SIDOperatoreModifica] [varbinary](85) NOT NULL," _
               & " [DataModifica] [datetime] NOT NULL," _
               & " [UltimoProgressivoModifica] [int] NOT NULL," _
               & " [SIDOperatoreCreazione] [varbinary](85) NOT NULL," _
               & " [DataCreazione] [datetime] NOT NULL" _
               & "	) ON [PRIMARY]"

        Return Script
    End Function

    ''' <summary>
    ''' Produces the same clustered key on organisation and hardware as every earlier version.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Dim Script As String

        Script = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" _
               & "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" _
               & "  (" _
               & "  [SIDOrganizzazione] ASC," _
               & "	 [SIDHardware] ASC" _
               & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"


        Return Script
    End Function

    ''' <summary>
    ''' Produces the 3.5.0 script. Before rebuilding, the existing-table branch walks every row with
    ''' a cursor and moves the MAC and IP data into HardwareInterfacce and
    ''' HardwareInterfacceIndirizziIP. This must happen before the DROP, because the new column list
    ''' no longer contains those three columns.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        MyBase.ScriptServicePack_3_5_0()

        Dim VersioneFix As New Version(3, 5, 0)
        Dim ScriptColonne As String = ScriptCreazioneColonne_3_5_0()
        Dim ScriptConstraint As String = ScriptAggiuntaConstraint_3_5_0()

        Dim ScriptAzioni As String

        ScriptAzioni = "  SET XACT_ABORT ON"
        ScriptAzioni = ScriptAzioni & "  BEGIN TRANSACTION"
        ScriptAzioni = ScriptAzioni & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"
        ScriptAzioni = ScriptAzioni & "     BEGIN"
        ScriptAzioni = ScriptAzioni & "       PRINT 'Version " & VersioneFix.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        ScriptAzioni = ScriptAzioni & "       CREATE TABLE dbo." & NomeOggetto & ScriptColonne
        ScriptAzioni = ScriptAzioni & "       " & ScriptConstraint
        ScriptAzioni = ScriptAzioni & "     END"
        ScriptAzioni = ScriptAzioni & "   ELSE"
        ScriptAzioni = ScriptAzioni & "     BEGIN"
        ScriptAzioni = ScriptAzioni & "       PRINT 'Version " & VersioneFix.ToString & " - Aggiornamento oggetto " & NomeOggetto & "'"

        ' Popolamento interfacce e indirizzi IP dai dati della vecchia modalità
        ScriptAzioni = ScriptAzioni & "       DECLARE @SIDOrganizzazioneCorrente uniqueidentifier"
        ' The variable types match the 3.0.2 column types: char(20) for the MAC address, char(15)
        ' for IPv4 and char(40) for IPv6. Fetched values are therefore not truncated.
        ScriptAzioni = ScriptAzioni & "       DECLARE @SIDHardwareCorrente uniqueidentifier"
        ScriptAzioni = ScriptAzioni & "       DECLARE @SIDInterfacciaCorrente uniqueidentifier"
        ScriptAzioni = ScriptAzioni & "       DECLARE @IndirizzoMACCorrente char(20)"
        ScriptAzioni = ScriptAzioni & "       DECLARE @IndirizzoIPv4Corrente char(15)"
        ScriptAzioni = ScriptAzioni & "       DECLARE @IndirizzoIPv6Corrente char(40)"
        ' The cursor name is built from NomeOggetto, so it reads CursoreHardware. The cursor
        ' selects from the unqualified table name, which must resolve to the same table as
        ' dbo.Hardware.
        ScriptAzioni = ScriptAzioni & "       DECLARE Cursore" & NomeOggetto & " CURSOR"
        ScriptAzioni = ScriptAzioni & "         FOR SELECT SIDOrganizzazione, SIDHardware, IndirizzoMAC, IndirizzoIPv4, IndirizzoIPv6"
        ScriptAzioni = ScriptAzioni & "         FROM " & NomeOggetto
        ScriptAzioni = ScriptAzioni & "       OPEN Cursore" & NomeOggetto
        ScriptAzioni = ScriptAzioni & "       FETCH NEXT FROM Cursore" & NomeOggetto & " INTO @SIDOrganizzazioneCorrente, @SIDHardwareCorrente, @IndirizzoMACCorrente, @IndirizzoIPv4Corrente, @IndirizzoIPv6Corrente"
        ' @@FETCH_STATUS is 0 only after a successful fetch. An empty table ends the loop before
        ' its first pass, and no interface rows are inserted.
        ScriptAzioni = ScriptAzioni & "       WHILE @@FETCH_STATUS = 0"
        ScriptAzioni = ScriptAzioni & "         BEGIN"
        ' A fresh GUID is generated per hardware row, so each row gets exactly one interface. The
        ' same value then links both IP rows inserted below to that interface.
        ScriptAzioni = ScriptAzioni & "           set @SIDInterfacciaCorrente = newid()"
        ScriptAzioni = ScriptAzioni & "           INSERT INTO HardwareInterfacce (SIDOrganizzazione, SIDHardware, SIDInterfaccia, DescrizioneInterfaccia, MACAddress, AggiornamentoAutomatico, SIDOperatoreModifica, DataModifica)"
        ' This statement is not inside EXEC, so two apostrophes already form the empty
        ' DescrizioneInterfaccia. The MAC address is inserted even when it is blank. suser_sid()
        ' and getdate() stamp the operator running the upgrade and the current time.
        ' HardwareInterfacce is not created here, so it must already exist.
        ScriptAzioni = ScriptAzioni & "             VALUES(@SIDOrganizzazioneCorrente, @SIDHardwareCorrente, @SIDInterfacciaCorrente, '', @IndirizzoMACCorrente, 1, suser_sid(), getdate())"
        ' The char columns are space-padded, so trimming is needed before comparing. An IPv4 value
        ' made only of spaces trims to an empty string and produces no IP row. A row with an IPv4
        ' address and a blank IPv6 gets one interface row and one IP row.
        ScriptAzioni = ScriptAzioni & "           IF ltrim(rtrim(@IndirizzoIPv4Corrente)) <> ''"
        ScriptAzioni = ScriptAzioni & "             INSERT INTO HardwareInterfacceIndirizziIP (SIDOrganizzazione, SIDHardware, SIDInterfaccia, IndirizzoIP, AggiornamentoAutomatico, SIDOperatoreModifica, DataModifica)"
        ScriptAzioni = ScriptAzioni & "               VALUES(@SIDOrganizzazioneCorrente, @SIDHardwareCorrente, @SIDInterfacciaCorrente, @IndirizzoIPv4Corrente, 1, suser_sid(), getdate())"
        ScriptAzioni = ScriptAzioni & "           IF ltrim(rtrim(@IndirizzoIPv6Corrente)) <> ''"
        ScriptAzioni = ScriptAzioni & "             INSERT INTO HardwareInterfacceIndirizziIP (SIDOrganizzazione, SIDHardware, SIDInterfaccia, IndirizzoIP, AggiornamentoAutomatico, SIDOperatoreModifica, DataModifica)"
        ScriptAzioni = ScriptAzioni & "               VALUES(@SIDOrganizzazioneCorrente, @SIDHardwareCorrente, @SIDInterfacciaCorrente, @IndirizzoIPv6Corrente, 1, suser_sid(), getdate())"
        ' The re-fetch at the end of the loop body advances the cursor. Without it, @@FETCH_STATUS
        ' would stay 0 and the same row would be processed endlessly.
        ScriptAzioni = ScriptAzioni & "           FETCH NEXT FROM Cursore" & NomeOggetto & " INTO @SIDOrganizzazioneCorrente, @SIDHardwareCorrente, @IndirizzoMACCorrente, @IndirizzoIPv4Corrente, @IndirizzoIPv6Corrente"
        ScriptAzioni = ScriptAzioni & "         END"
        ' Closing and deallocating releases the cursor name. Otherwise a later DECLARE of
        ' CursoreHardware on the same connection could fail.
        ScriptAzioni = ScriptAzioni & "       CLOSE Cursore" & NomeOggetto
        ScriptAzioni = ScriptAzioni & "       DEALLOCATE Cursore" & NomeOggetto

        'Creazione tabella temporanea
        ScriptAzioni = ScriptAzioni & "       CREATE TABLE dbo.Tmp_" & NomeOggetto & ScriptColonne


        ' Copiatura dati da tabella originale a tabella temporanea
        ScriptAzioni = ScriptAzioni & "       IF EXISTS(SELECT * FROM dbo." & NomeOggetto & ")"
        ' This copy runs after the cursor has finished reading the old IP columns. The EXEC
        ' wrapper keeps compilation of the mixed old and new column names until this branch runs.
        ScriptAzioni = ScriptAzioni & " 	      EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " (SIDOrganizzazione, SIDHardware, SIDPostazione, SIDTipoHardware,"
        ScriptAzioni = ScriptAzioni & "         SIDProduttoreHardware, SIDModelloHardware, EreditaProprietarioDaPostazione, EreditaCentriCostoDaProprietario,"
        ScriptAzioni = ScriptAzioni & "         SIDPostazioneProprietario, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto, "
        ScriptAzioni = ScriptAzioni & "         SIDFornitoreSupporto, SIDContratto, SIDPriorità, SIDCopertura,"
        ScriptAzioni = ScriptAzioni & "         SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
        ScriptAzioni = ScriptAzioni & "         SIDFornitoreAcquisto, NumeroBolla, DataBolla, DataDecorrenzaGaranzia, DurataGaranziaMesi,"
        ScriptAzioni = ScriptAzioni & "         DescrizioneHardware, DataUltimoAggiornamentoAutomatico, AttivaAssistenza, AttivaAggiornamentoAutomatico,"
        ScriptAzioni = ScriptAzioni & "         NomeNetBIOS, DataUltimaLogin, LoginUtente, NomeUtente, DominioWorkgroup, NomeSistemaOperativo, VersioneSistemaOperativo,"
        ScriptAzioni = ScriptAzioni & "         ServicePackSistemaOperativo, LinguaSistemaOperativo, RAM, TipoCPU, NumeroCPU, NumeroCore, NumeroVCPU,"
        ScriptAzioni = ScriptAzioni & "         VelocitàCPU, Matricola, MatricolaRilevata, SerialNumber, SerialNumberRilevato, SerialNumber2, UUID, UUIDRilevato,"
        ScriptAzioni = ScriptAzioni & "         Note, VersioneBIOS, DataBIOS, PasswordBIOS, DescrizioneProduttoreRilevata, DescrizioneModelloRilevata,"
        ScriptAzioni = ScriptAzioni & "         SIDOperatoreModifica, DataModifica, UltimoProgressivoModifica, SIDOperatoreCreazione, DataCreazione,"
        ScriptAzioni = ScriptAzioni & "         SIDFlag1Hardware, NoteFlag1Hardware, SIDFlag2Hardware, NoteFlag2Hardware, SIDFlag3Hardware,"
        ScriptAzioni = ScriptAzioni & "         NoteFlag3Hardware, IMEI, IMEI2, PUK, PIN, MSISDN)"
        ScriptAzioni = ScriptAzioni & " 		    SELECT SIDOrganizzazione, SIDHardware, SIDPostazione, SIDTipoHardware,"
        ScriptAzioni = ScriptAzioni & "         SIDProduttoreHardware, SIDModelloHardware, EreditaProprietarioDaPostazione, EreditaCentriCostoDaProprietario,"
        ScriptAzioni = ScriptAzioni & "         SIDPostazioneProprietario, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto,"
        ' SIDFornitoreSupporto, and both SIDTipoGruppoSupporto columns on the next line, receive
        ' the same fixed GUID literal. In the emitted text the doubled quotes reduce to single
        ' quotes once inside EXEC.
        ScriptAzioni = ScriptAzioni & "         ''00000000-0000-0000-0000-000000000001'', SIDContratto, SIDPriorità, SIDCopertura,"
        ScriptAzioni = ScriptAzioni & "         ''00000000-0000-0000-0000-000000000001'', ''00000000-0000-0000-0000-000000000001'', SIDGruppoSupporto,"
        ' The old SIDFornitore value lands in SIDFornitoreAcquisto. The source column disappears
        ' in this shape, so its data continues under the new name.
        ScriptAzioni = ScriptAzioni & "         SIDFornitore, NumeroBolla, DataBolla, DataDecorrenzaGaranzia, DurataGaranziaMesi,"
        ' The old AttivaAssistenzaHardware feeds the renamed AttivaAssistenza column by position.
        ScriptAzioni = ScriptAzioni & "         DescrizioneHardware, DataUltimoAggiornamentoAutomatico, AttivaAssistenzaHardware, AttivaAggiornamentoAutomatico,"
        ScriptAzioni = ScriptAzioni & "         NomeNetBIOS, DataUltimaLogin, LoginUtente, NomeUtente, DominioWorkgroup, NomeSistemaOperativo, VersioneSistemaOperativo,"
        ScriptAzioni = ScriptAzioni & "         ServicePackSistemaOperativo, LinguaSistemaOperativo, RAM, TipoCPU, NumeroCPU, NumeroCore, NumeroVCPU,"
        ' SerialNumber2 has no source and is filled with an empty string through the
        ' four-apostrophe escape.
        ScriptAzioni = ScriptAzioni & "         VelocitàCPU, Matricola, MatricolaRilevata, SerialNumber, SerialNumberRilevato, '''', UUID, UUIDRilevato,"
        ScriptAzioni = ScriptAzioni & "         Note, VersioneBIOS, DataBIOS, PasswordBIOS, DescrizioneProduttoreRilevata, DescrizioneModelloRilevata,"
        ScriptAzioni = ScriptAzioni & "         SIDOperatoreModifica, DataModifica, UltimoProgressivoModifica, SIDOperatoreCreazione, DataCreazione,"
        ScriptAzioni = ScriptAzioni & "         SIDFlag1Hardware, NoteFlag1Hardware, SIDFlag2Hardware, NoteFlag2Hardware, SIDFlag3Hardware,"
        ' IMEI2 and PIN are new and receive empty strings. IMEI, PUK and MSISDN are copied across
        ' and converted to their new char widths on insert.
        ScriptAzioni = ScriptAzioni & "         NoteFlag3Hardware, IMEI, '''', PUK, '''', MSISDN"
        ScriptAzioni = ScriptAzioni & "         FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"

        ' Toglie la vecchia tabella e rinomina quella temporanea
        ScriptAzioni = ScriptAzioni & "       DROP TABLE dbo." & NomeOggetto

        ' After the drop the name is free, and sp_rename gives the copied table the original name.
        ScriptAzioni = ScriptAzioni & "       EXECUTE sp_rename N'dbo.Tmp_" & NomeOggetto & "', N'" & NomeOggetto & "', 'OBJECT' "
        ' The key is added last, once PK_Hardware no longer exists on the dropped table.
        ScriptAzioni = ScriptAzioni & "       " & ScriptConstraint
        ScriptAzioni = ScriptAzioni & "     END"
        ScriptAzioni = ScriptAzioni & " COMMIT"

        Return ScriptAzioni

    End Function


    ''' <summary>
    ''' The 3.5.1 shape is identical to 3.5.0 except for one new column, DataScadenzaElemento
    ''' (datetime, NOT NULL). It is placed after MSISDN and before the audit columns.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_5_1() As String
        Dim Script As String

        Script = " (" _
               & " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," _
               & " [SIDHardware] [uniqueidentifier] NOT NULL," _
               & " [SIDPostazione] [uniqueidentifier] NOT NULL," _
               & " [SIDTipoHardware] [uniqueidentifier] NOT NULL," _
               & " [SIDProduttoreHardware] [uniqueidentifier] NOT NULL," _
               & " [SIDModelloHardware] [uniqueidentifier] NOT NULL," _
               & " [EreditaProprietarioDaPostazione] [bit] NOT NULL," _
               & " [EreditaCentriCostoDaProprietario] [bit] NOT NULL," _
               & " [SIDPostazioneProprietario] [uniqueidentifier] NOT NULL," _
               & " [SIDCentroCosto] [uniqueidentifier] NOT NULL," _
               & " [SIDCentroSubCosto] [uniqueidentifier] NOT NULL," _
               & " [SIDCentroSubSubCosto] [uniqueidentifier] NOT NULL," _
               & " [SIDFornitoreSupporto] [uniqueidentifier] NOT NULL," _
               & " [SIDContratto] [uniqueidentifier] NOT NULL," _
               & " [SIDPriorità] [uniqueidentifier] NOT NULL," _
               & " [SIDCopertura] [uniqueidentifier] NOT NULL," _
               & " [SIDTipoGruppoSupporto1] [uniqueidentifier] NOT NULL," _
               & " [SIDTipoGruppoSupporto2] [uniqueidentifier] NOT NULL," _
               & " [SIDGruppoSupporto] [uniqueidentifier] NOT NULL," _
               & " [SIDFornitoreAcquisto] [uniqueidentifier] NOT NULL," _
               & " [NumeroBolla] [char](20) NOT NULL," _
               & " [DataBolla] [datetime] NOT NULL," _
               & " [DataDecorrenzaGaranzia] [datetime] NOT NULL," _
               & " [DurataGaranziaMesi] [tinyint] NOT NULL," _
               & " [DescrizioneHardware] [nchar](255) NOT NULL," _
               & " [DataUltimoAggiornamentoAutomatico] [datetime] NOT NULL," _
               & " [AttivaAssistenza] [bit] NOT NULL," _
               & " [AttivaAggiornamentoAutomatico] [bit] NOT NULL," _
               & " [NomeNetBIOS] [char](64) NOT NULL," _
               & " [DataUltimaLogin] [datetime] NOT NULL," _
               & " [LoginUtente] [char](64) NOT NULL," _
               & " [NomeUtente] [char](100) NOT NULL," _
               & " [DominioWorkgroup] [char](100) NOT NULL," _
               & " [NomeSistemaOperativo] [char](50) NOT NULL," _
               & " [VersioneSistemaOperativo] [char](50) NOT NULL," _
               & " [ServicePackSistemaOperativo] [char](30) NOT NULL," _
               & " [LinguaSistemaOperativo] [char](30) NOT NULL," _
               & " [RAM] [bigint] NOT NULL," _
               & " [TipoCPU] [char](50) NOT NULL," _
               & " [NumeroCPU] [smallint] NOT NULL," _
               & " [NumeroCore] [smallint] NOT NULL," _
               & " [NumeroVCPU] [smallint] NOT NULL," _
               & " [VelocitàCPU] [smallint] NOT NULL," _
               & " [Matricola] [char](50) NOT NULL," _
               & " [MatricolaRilevata] [char](50) NOT NULL," _
               & " [SerialNumber] [char](50) NOT NULL," _
               & " [SerialNumberRilevato] [char](50) NOT NULL," _
               & " [SerialNumber2] [char](50) NOT NULL," _
               & " [UUID] [uniqueidentifier] NOT NULL," _
               & " [UUIDRilevato] [uniqueidentifier] NOT NULL," _
               & " [Note] [nvarchar](MAX) NOT NULL," _
               & " [VersioneBIOS] [char](100) NOT NULL," _
               & " [DataBIOS] [datetime] NOT NULL," _
               & " [PasswordBIOS] [char](20) NOT NULL," _
               & " [DescrizioneProduttoreRilevata] [char](100) NOT NULL," _
               & " [DescrizioneModelloRilevata] [char](100) NOT NULL," _
               & " [SIDFlag1Hardware] [uniqueidentifier] NOT NULL," _
               & " [NoteFlag1Hardware] [nvarchar](MAX) NOT NULL," _
               & " [SIDFlag2Hardware] [uniqueidentifier] NOT NULL," _
               & " [NoteFlag2Hardware] [nvarchar](MAX) NOT NULL," _
               & " [SIDFlag3Hardware] [uniqueidentifier] NOT NULL," _
               & " [NoteFlag3Hardware] [nvarchar](MAX) NOT NULL," _
               & " [IMEI] [char](20) NOT NULL," _
               & " [IMEI2] [char](20) NOT NULL," _
               & " [PUK] [char](50) NOT NULL," _
               & " [PIN] [char](10) NOT NULL," _
               & " [MSISDN] [char](20) NOT NULL," _
               & " [DataScadenzaElemento] [datetime] NOT NULL," _
               & " [SIDOperatoreModifica] [varbinary](85) NOT NULL," _
               & " [DataModifica] [datetime] NOT NULL," _
               & " [UltimoProgressivoModifica] [int] NOT NULL," _
               & " [SIDOperatoreCreazione] [varbinary](85) NOT NULL," _
               & " [DataCreazione] [datetime] NOT NULL" _
               & "	) ON [PRIMARY]"

        Return Script
    End Function

    ''' <summary>
    ''' Produces the same two-column clustered key as every earlier version.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_5_1() As String
        Dim Script As String

        Script = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" _
               & "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" _
               & "  (" _
               & "  [SIDOrganizzazione] ASC," _
               & "	 [SIDHardware] ASC" _
               & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"


        Return Script
    End Function

    ''' <summary>
    ''' Produces the 3.5.1 script. The rebuild copies every 3.5.0 column one-to-one and supplies a
    ''' fixed value for the single new column. It uses the same create, copy, drop, rename and key
    ''' sequence inside one transaction with XACT_ABORT.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_1() As String
        MyBase.ScriptServicePack_3_5_1()

        Dim VersioneFix As New Version(3, 5, 1)
        Dim ScriptColonne As String = ScriptCreazioneColonne_3_5_1()
        Dim ScriptConstraint As String = ScriptAggiuntaConstraint_3_5_1()

        Dim ScriptAzioni As String

        ScriptAzioni = "  SET XACT_ABORT ON"
        ScriptAzioni = ScriptAzioni & "  BEGIN TRANSACTION"
        ScriptAzioni = ScriptAzioni & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"
        ScriptAzioni = ScriptAzioni & "     BEGIN"
        ScriptAzioni = ScriptAzioni & "       PRINT 'Version " & VersioneFix.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        ScriptAzioni = ScriptAzioni & "       CREATE TABLE dbo." & NomeOggetto & ScriptColonne
        ScriptAzioni = ScriptAzioni & "       " & ScriptConstraint
        ScriptAzioni = ScriptAzioni & "     END"
        ScriptAzioni = ScriptAzioni & "   ELSE"
        ScriptAzioni = ScriptAzioni & "     BEGIN"
        ScriptAzioni = ScriptAzioni & "       PRINT 'Version " & VersioneFix.ToString & " - Aggiornamento oggetto " & NomeOggetto & "'"

        'Creazione tabella temporanea
        ScriptAzioni = ScriptAzioni & "       CREATE TABLE dbo.Tmp_" & NomeOggetto & ScriptColonne


        ' Copiatura dati da tabella originale a tabella temporanea
        ScriptAzioni = ScriptAzioni & "       IF EXISTS(SELECT * FROM dbo." & NomeOggetto & ")"
        ' Because only one column is added, the INSERT and SELECT lists are the same names in the
        ' same order, apart from the DataScadenzaElemento slot and its literal. Any future edit
        ' must keep both lists aligned.
        ScriptAzioni = ScriptAzioni & "	       EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " (SIDOrganizzazione, SIDHardware, SIDPostazione, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware,"
        ScriptAzioni = ScriptAzioni & "         EreditaProprietarioDaPostazione, EreditaCentriCostoDaProprietario, SIDPostazioneProprietario,"
        ScriptAzioni = ScriptAzioni & "         SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto,"
        ScriptAzioni = ScriptAzioni & "         SIDFornitoreSupporto, SIDContratto, SIDPriorità, SIDCopertura,"
        ScriptAzioni = ScriptAzioni & "         SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
        ScriptAzioni = ScriptAzioni & "         SIDFornitoreAcquisto, NumeroBolla, DataBolla, DataDecorrenzaGaranzia, DurataGaranziaMesi,"
        ScriptAzioni = ScriptAzioni & "         DescrizioneHardware, DataUltimoAggiornamentoAutomatico, AttivaAssistenza, AttivaAggiornamentoAutomatico,"
        ScriptAzioni = ScriptAzioni & "         NomeNetBIOS, DataUltimaLogin, LoginUtente, NomeUtente, DominioWorkgroup, NomesistemaOperativo, VersioneSistemaOperativo,"
        ScriptAzioni = ScriptAzioni & "         ServicePackSistemaOperativo, LinguasistemaOperativo, RAM, TipoCPU, NumeroCPU, NumeroCore, NumeroVCPU, VelocitàCPU,"
        ScriptAzioni = ScriptAzioni & "         Matricola, MatricolaRilevata, SerialNumber, SerialNumberRilevato, SerialNumber2, UUID, UUIDRilevato,"
        ScriptAzioni = ScriptAzioni & "         Note, VersioneBIOS, DataBIOS, passwordBIOS, DescrizioneProduttoreRilevata, DescrizioneModellorilevata,"
        ScriptAzioni = ScriptAzioni & "         SIDFlag1Hardware, Noteflag1Hardware, SIDFlag2Hardware, NoteFlag2Hardware, SIDFlag3Hardware, NoteFlag3Hardware,"
        ScriptAzioni = ScriptAzioni & "         IMEI, IMEI2, PUK, PIN, MSISDN, DataScadenzaElemento,"
        ScriptAzioni = ScriptAzioni & "         SIDOperatoreModifica, DataModifica, UltimoProgressivoModifica, SIDOperatoreCreazione, DataCreazione)"
        ScriptAzioni = ScriptAzioni & "         SELECT SIDOrganizzazione, SIDHardware, SIDPostazione, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware,"
        ScriptAzioni = ScriptAzioni & "         EreditaProprietarioDaPostazione, EreditaCentriCostoDaProprietario, SIDPostazioneProprietario,"
        ScriptAzioni = ScriptAzioni & "         SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto,"
        ScriptAzioni = ScriptAzioni & "         SIDFornitoreSupporto, SIDContratto, SIDPriorità, SIDCopertura,"
        ScriptAzioni = ScriptAzioni & "         SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
        ScriptAzioni = ScriptAzioni & "         SIDFornitoreAcquisto, NumeroBolla, DataBolla, DataDecorrenzaGaranzia, DurataGaranziaMesi,"
        ScriptAzioni = ScriptAzioni & "         DescrizioneHardware, DataUltimoAggiornamentoAutomatico, AttivaAssistenza, AttivaAggiornamentoAutomatico,"
        ScriptAzioni = ScriptAzioni & "         NomeNetBIOS, DataUltimaLogin, LoginUtente, NomeUtente, DominioWorkgroup, NomesistemaOperativo, VersioneSistemaOperativo,"
        ScriptAzioni = ScriptAzioni & "         ServicePackSistemaOperativo, LinguasistemaOperativo, RAM, TipoCPU, NumeroCPU, NumeroCore, NumeroVCPU, VelocitàCPU,"
        ScriptAzioni = ScriptAzioni & "         Matricola, MatricolaRilevata, SerialNumber, SerialNumberRilevato, SerialNumber2, UUID, UUIDRilevato,"
        ScriptAzioni = ScriptAzioni & "         Note, VersioneBIOS, DataBIOS, passwordBIOS, DescrizioneProduttoreRilevata, DescrizioneModellorilevata,"
        ScriptAzioni = ScriptAzioni & "         SIDFlag1Hardware, Noteflag1Hardware, SIDFlag2Hardware, NoteFlag2Hardware, SIDFlag3Hardware, NoteFlag3Hardware,"
        ' DataScadenzaElemento receives a fixed ODBC date escape. Its quotes are doubled because
        ' it sits inside the EXEC literal, and in the inner SQL it becomes a normal quoted date.
        ScriptAzioni = ScriptAzioni & "         IMEI, IMEI2, PUK, PIN, MSISDN, { d ''1800-01-01'' },"
        ScriptAzioni = ScriptAzioni & "         SIDOperatoreModifica, DataModifica, UltimoProgressivoModifica, SIDOperatoreCreazione, DataCreazione"
        ' The exclusive lock on the source is held until COMMIT, as in the earlier versions.
        ScriptAzioni = ScriptAzioni & "         FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"

        ' Toglie la vecchia tabella e rinomina quella temporanea
        ScriptAzioni = ScriptAzioni & "       DROP TABLE dbo." & NomeOggetto

        ' The old table is dropped first so the name is free; the rename then gives the copy the
        ' original name.
        ScriptAzioni = ScriptAzioni & "       EXECUTE sp_rename N'dbo.Tmp_" & NomeOggetto & "', N'" & NomeOggetto & "', 'OBJECT' "
        ' The primary key is restored on the renamed table, which at this point has no key of its
        ' own.
        ScriptAzioni = ScriptAzioni & "       " & ScriptConstraint
        ScriptAzioni = ScriptAzioni & "     END"
        ScriptAzioni = ScriptAzioni & " COMMIT"

        ' The returned string is the whole 3.5.1 upgrade as one transaction. It contains no GO
        ' separators, so it must be executed as a single batch.
        Return ScriptAzioni

    End Function

End Class
