''' <summary>
''' Oggetto database che rappresenta la tabella StoricoChiamateLogModificheValori
''' </summary>
Public Class Tabella_StoricoChiamateLogModificheValori
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Records the type TABELLA, the name StoricoChiamateLogModificheValori and the creation
    ''' version 3.0.0 on the base. The name set here is what every script below uses.
    ''' </summary>
    Public Sub New(VersioneSchema As Version)
        MyBase.new(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "StoricoChiamateLogModificheValori"
        VersioneDiCreazione_inherited = New Version(3, 0, 0)
    End Sub

    ''' <summary>
    ''' Grants view definition to UtentiPublic and select to the supervisor, operator and
    ''' call-center roles. The two statements are separated only by a carriage return.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim strSqlTesto As String
            strSqlTesto = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            strSqlTesto = strSqlTesto & "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & CallCenterLanleRix & "]"
            Return strSqlTesto
        End Get
    End Property

    ''' <summary>
    ''' Each row holds one changed field of one modification, told apart by CodiceCampoModificato.
    ''' The old and new value sit in either the SID pair (varbinary, 85 bytes) or the string pair.
    ''' All four value columns accept NULL, so a row can fill only the pair it uses.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_0_0() As String
        Dim strSQL As String
        strSQL = " (" &
                 " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
                 " [AnnoRiferimento] [smallint] NOT NULL," &
                 " [NumeroChiamata] [int] NOT NULL," &
                 " [ProgressivoModifica] [int] NOT NULL," &
                 " [CodiceCampoModificato] [tinyint] NOT NULL," &
                 " [ValoreSIDVecchio] [varbinary](85) NULL," &
                 " [ValoreSIDNuovo] [varbinary](85) NULL," &
                 " [ValoreStringaVecchio] [varchar](max) NULL," &
                 " [ValoreStringaNuovo] [varchar](max) NULL" &
                 "	) ON [PRIMARY]"
        Return strSQL
    End Function

    ''' <summary>
    ''' Adding CodiceCampoModificato to the key lets one modification (same organization, year, call
    ''' and ProgressivoModifica) have one row per field code, but never two rows with the same code.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_0_0() As String
        Dim strSQL As String
        strSQL = " ALTER TABLE dbo." & Me.NomeOggetto & " ADD CONSTRAINT" &
                 "  PK_" & Me.NomeOggetto & " PRIMARY KEY CLUSTERED" &
                 "  (" &
                 "  [SIDOrganizzazione] ASC," &
                 "  [AnnoRiferimento] ASC," &
                 "  [NumeroChiamata] ASC," &
                 "  [ProgressivoModifica] ASC," &
                 "  [CodiceCampoModificato] ASC" &
                 "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
        Return strSQL
    End Function

    ''' <summary>
    ''' Creates the table with its key if no object of that name exists; otherwise it prints a
    ''' message and changes nothing. The constraint is appended after a run of spaces as its own
    ''' statement following the CREATE TABLE.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_0() As String
        MyBase.ScriptServicePack_3_0_0()
        Dim VersioneCorrente As New Version(3, 0, 0)
        Dim strColonne As String = Me.ScriptCreazioneColonne_3_0_0
        Dim strConstraint As String = Me.ScriptAggiuntaConstraint_3_0_0

        'Scrittura dello script
        Dim strSQL As String
        strSQL = "  BEGIN TRANSACTION"
        strSQL &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(Me.NomeOggetto) & "')"
        strSQL &= "     BEGIN"
        strSQL &= "       PRINT 'Version " & VersioneCorrente.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'"
        strSQL &= "       CREATE TABLE dbo." & Me.NomeOggetto & strColonne
        strSQL &= "       " & strConstraint
        strSQL &= "     END"
        strSQL &= "   ELSE"
        strSQL &= "     BEGIN"
        strSQL &= "       PRINT 'Version " & VersioneCorrente.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        strSQL &= "     END"
        strSQL &= " COMMIT"
        Return strSQL
    End Function

    ''' <summary>
    ''' Uses the same columns as 3.0.0, because version 3.0.2 changes data, not layout. This list is
    ''' used only when the table is created from scratch at 3.0.2.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_0_2() As String
        Dim strSQL As String
        strSQL = " (" &
                 " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
                 " [AnnoRiferimento] [smallint] NOT NULL," &
                 " [NumeroChiamata] [int] NOT NULL," &
                 " [ProgressivoModifica] [int] NOT NULL," &
                 " [CodiceCampoModificato] [tinyint] NOT NULL," &
                 " [ValoreSIDVecchio] [varbinary](85) NULL," &
                 " [ValoreSIDNuovo] [varbinary](85) NULL," &
                 " [ValoreStringaVecchio] [varchar](max) NULL," &
                 " [ValoreStringaNuovo] [varchar](max) NULL" &
                 "	) ON [PRIMARY]"
        Return strSQL
    End Function

    ''' <summary>
    ''' Returns the same key as 3.0.0, which the creation branch of the 3.0.2 script needs.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_0_2() As String
        Dim strSQL As String
        strSQL = " ALTER TABLE dbo." & Me.NomeOggetto & " ADD CONSTRAINT" &
                 "  PK_" & Me.NomeOggetto & " PRIMARY KEY CLUSTERED" &
                 "  (" &
                 "  [SIDOrganizzazione] ASC," &
                 "  [AnnoRiferimento] ASC," &
                 "  [NumeroChiamata] ASC," &
                 "  [ProgressivoModifica] ASC," &
                 "  [CodiceCampoModificato] ASC" &
                 "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
        Return strSQL
    End Function

    ''' <summary>
    ''' When the table already exists, this version rewrites stored values instead of the layout.
    ''' For field codes 2 and 3, an old or new string equal to the fixed literal below is replaced
    ''' by the SIDContratto of the same call in StoricoChiamate. Rows with other codes or other
    ''' values are left untouched.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_2() As String
        MyBase.ScriptServicePack_3_0_2()
        Dim VersioneCorrente As New Version(3, 0, 2)
        Dim strColonne As String = Me.ScriptCreazioneColonne_3_0_2
        Dim strConstraint As String = Me.ScriptAggiuntaConstraint_3_0_2

        'Scrittura dello script
        Dim strSQL As String
        strSQL = "  BEGIN TRANSACTION"
        strSQL &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(Me.NomeOggetto) & "')"
        strSQL &= "     BEGIN"
        strSQL &= "       PRINT 'Version " & VersioneCorrente.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'"
        strSQL &= "       CREATE TABLE dbo." & Me.NomeOggetto & strColonne
        strSQL &= "       " & strConstraint
        strSQL &= "     END"
        strSQL &= "   ELSE"
        strSQL &= "     BEGIN"
        strSQL &= "       PRINT 'Version " & VersioneCorrente.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & "'"

        ' The *Corrente variables hold the call being processed. The Nuovo* variables receive the
        ' next fetched row, so a change of call can be detected.
        strSQL &= "       DECLARE @ProgressivoModificaCorrente int"
        strSQL &= "       DECLARE @SIDOrganizzazioneTrovato uniqueidentifier"
        strSQL &= "       DECLARE @SIDOrganizzazioneCorrente uniqueidentifier"
        strSQL &= "       DECLARE @SIDContrattoCorrente uniqueidentifier"
        strSQL &= "       DECLARE @AnnoRiferimentoCorrente smallint"
        strSQL &= "       DECLARE @NumeroChiamataCorrente int"
        strSQL &= "       DECLARE @NuovoSIDOrganizzazione uniqueidentifier"
        strSQL &= "       DECLARE @NuovoAnnoRiferimento smallint"
        strSQL &= "       DECLARE @NuovoNumeroChiamata int"

        ' Walks every row sorted by call, so all rows of one call arrive together, and within a
        ' call ProgressivoModifica runs downward. A modification with three field rows yields
        ' three cursor rows.
        strSQL &= "       DECLARE Cursore" & Me.NomeOggetto & " CURSOR"
        strSQL &= "         FOR SELECT SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, ProgressivoModifica"
        strSQL &= "         FROM " & Me.NomeOggetto
        strSQL &= "         ORDER BY SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, ProgressivoModifica DESC"

        strSQL &= "       OPEN Cursore" & Me.NomeOggetto
        ' The first fetch and the first contract lookup happen before the loop, so the loop body
        ' always has a current call. On an empty table @@FETCH_STATUS is not 0 and the loop never
        ' runs.
        strSQL &= "       FETCH NEXT FROM Cursore" & Me.NomeOggetto & " INTO @SIDOrganizzazioneCorrente, @AnnoRiferimentoCorrente, @NumeroChiamataCorrente, @ProgressivoModificaCorrente"

        ' SELECT @var = ... leaves the variable unchanged when no row matches. Here it is still
        ' NULL from DECLARE.
        strSQL &= "       SELECT @SIDContrattoCorrente = SIDContratto"
        strSQL &= "         FROM StoricoChiamate"
        strSQL &= "         WHERE SIDOrganizzazione = @SIDOrganizzazioneCorrente"
        strSQL &= "           AND AnnoRiferimento = @AnnoRiferimentoCorrente"
        strSQL &= "           AND NumeroChiamata = @NumeroChiamataCorrente"

        strSQL &= "       WHILE @@FETCH_STATUS = 0"
        strSQL &= "         BEGIN"
        ' The uniqueidentifier is stored in the varchar column as its 36-character text form, and
        ' a NULL contract writes NULL. Example: a modification with rows for codes 2 and 3 is
        ' reached by two cursor rows. The first pass updates both rows; on the second pass the
        ' value no longer equals the literal, so nothing changes.
        strSQL &= "           UPDATE " & Me.NomeOggetto
        strSQL &= "             SET ValoreStringaNuovo = @SIDContrattoCorrente"
        strSQL &= "             WHERE SIDOrganizzazione = @SIDOrganizzazioneCorrente"
        strSQL &= "             AND AnnoRiferimento = @AnnoRiferimentoCorrente"
        strSQL &= "             AND NumeroChiamata = @NumeroChiamataCorrente"
        strSQL &= "             AND ProgressivoModifica = @ProgressivoModificaCorrente"
        strSQL &= "             AND ValoreStringaNuovo = '00000000-0000-0000-0000-000000000001'"
        strSQL &= "             AND (CodiceCampoModificato = 2 OR CodiceCampoModificato = 3)"

        ' Applies the same replacement to the old-value column. Both updates run for each cursor
        ' row, because one modification may hold the literal in either column or in both.
        strSQL &= "           UPDATE " & Me.NomeOggetto
        strSQL &= "             SET ValoreStringaVecchio = @SIDContrattoCorrente"
        strSQL &= "             WHERE SIDOrganizzazione = @SIDOrganizzazioneCorrente"
        strSQL &= "             AND AnnoRiferimento = @AnnoRiferimentoCorrente"
        strSQL &= "             AND NumeroChiamata = @NumeroChiamataCorrente"
        strSQL &= "             AND ProgressivoModifica = @ProgressivoModificaCorrente"
        strSQL &= "             AND ValoreStringaVecchio = '00000000-0000-0000-0000-000000000001'"
        strSQL &= "             AND (CodiceCampoModificato = 2 OR CodiceCampoModificato = 3)"

        ' The call columns are fetched into separate variables so a new call can be told apart
        ' from another row of the same one.
        strSQL &= "           FETCH NEXT FROM Cursore" & Me.NomeOggetto & " INTO @NuovoSIDOrganizzazione, @NuovoAnnoRiferimento, @NuovoNumeroChiamata, @ProgressivoModificaCorrente"
        ' The contract is looked up again only when the call changes.
        strSQL &= "           IF @NuovoSIDOrganizzazione <> @SIDOrganizzazioneCorrente OR @NuovoAnnoRiferimento <> @AnnoRiferimentoCorrente OR @NuovoNumeroChiamata <> @NumeroChiamataCorrente"
        ' Entered only when the organization, year or call number differs from the current call.
        ' The fetched keys become the current call before the lookup.
        strSQL &= "             BEGIN"
        strSQL &= "               SET @SIDOrganizzazioneCorrente = @NuovoSIDOrganizzazione"
        strSQL &= "               SET @AnnoRiferimentoCorrente = @NuovoAnnoRiferimento"
        strSQL &= "               SET @NumeroChiamataCorrente = @NuovoNumeroChiamata"
        ' Resets the contract before the lookup. Without this, a call missing from StoricoChiamate
        ' would keep the previous call's contract and write it into its own rows.
        strSQL &= "               SET @SIDContrattoCorrente = NULL"
        strSQL &= "               SELECT @SIDContrattoCorrente = SIDContratto"
        strSQL &= "                 FROM StoricoChiamate"
        strSQL &= "                 WHERE SIDOrganizzazione = @SIDOrganizzazioneCorrente"
        strSQL &= "                 AND AnnoRiferimento = @AnnoRiferimentoCorrente"
        strSQL &= "                 AND NumeroChiamata = @NumeroChiamataCorrente"
        strSQL &= "             END"
        strSQL &= "         END"

        ' Closing and deallocating release the cursor and its name, so a later DECLARE of the same
        ' cursor name can succeed.
        strSQL &= "       CLOSE Cursore" & Me.NomeOggetto
        strSQL &= "       DEALLOCATE Cursore" & Me.NomeOggetto

        strSQL &= "     END"
        strSQL &= " COMMIT"
        Return strSQL
    End Function

#Region "Codice Versione 3.5.0"

    ''' <summary>
    ''' In the 3.5.0 layout, SIDTipoChiamata is added, CodiceCampoModificato widens from tinyint to
    ''' smallint, and a nullable date pair joins the SID and string pairs.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Dim strSQL As String
        strSQL = " (" &
                 " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
                 " [SIDTipoChiamata] [uniqueidentifier] NOT NULL," &
                 " [AnnoRiferimento] [smallint] NOT NULL," &
                 " [NumeroChiamata] [int] NOT NULL," &
                 " [ProgressivoModifica] [int] NOT NULL," &
                 " [CodiceCampoModificato] [smallint] NOT NULL," &
                 " [ValoreSIDVecchio] [varbinary](85) NULL," &
                 " [ValoreSIDNuovo] [varbinary](85) NULL," &
                 " [ValoreStringaVecchio] [varchar](max) NULL," &
                 " [ValoreStringaNuovo] [varchar](max) NULL," &
                 " [ValoreDataVecchio] [datetime] NULL," &
                 " [ValoreDataNuovo] [datetime] NULL" &
                 "	) ON [PRIMARY]"
        Return strSQL
    End Function

    ''' <summary>
    ''' SIDTipoChiamata joins the key in second place, ahead of the year, as in
    ''' StoricoChiamateLogModifiche.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Dim strSQL As String
        strSQL = " ALTER TABLE dbo." & Me.NomeOggetto & " ADD CONSTRAINT" &
                 "  PK_" & Me.NomeOggetto & " PRIMARY KEY CLUSTERED" &
                 "  (" &
                 "  [SIDOrganizzazione] ASC," &
                 "  [SIDTipoChiamata] ASC," &
                 "  [AnnoRiferimento] ASC," &
                 "  [NumeroChiamata] ASC," &
                 "  [ProgressivoModifica] ASC," &
                 "  [CodiceCampoModificato] ASC" &
                 "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
        Return strSQL
    End Function

    ''' <summary>
    ''' Follows the rebuild pattern: copy into Tmp_, drop the original, rename, then add the key.
    ''' XACT_ABORT rolls back all of it on any runtime error.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        MyBase.ScriptServicePack_3_5_0()
        Dim VersioneCorrente As New Version(3, 5, 0)
        Dim strColonne As String = Me.ScriptCreazioneColonne_3_5_0
        Dim strConstraint As String = Me.ScriptAggiuntaConstraint_3_5_0

        'Scrittura dello script
        Dim strSQL As String
        strSQL = "  SET XACT_ABORT ON"
        strSQL &= "  BEGIN TRANSACTION"
        strSQL &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(Me.NomeOggetto) & "')"
        strSQL &= "     BEGIN"
        strSQL &= "       PRINT 'Version " & VersioneCorrente.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'"
        strSQL &= "       CREATE TABLE dbo." & Me.NomeOggetto & strColonne
        strSQL &= "       " & strConstraint
        strSQL &= "     END"
        strSQL &= "   ELSE"
        strSQL &= "     BEGIN"
        strSQL &= "       PRINT 'Version " & VersioneCorrente.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & "'"

        ' Tmp_ gets no key yet, because PK_<name> is still held by the original table until that
        ' table is dropped.
        strSQL &= "       CREATE TABLE dbo.Tmp_" & Me.NomeOggetto & strColonne

        strSQL &= "       IF EXISTS(SELECT * FROM dbo." & Me.NomeOggetto & ")"
        strSQL &= "	        BEGIN"
        ' The copy runs inside EXEC with doubled quotes. Every row receives the same fixed
        ' SIDTipoChiamata literal and a NULL date pair, and tinyint codes (0 to 255) fit in the
        ' smallint column unchanged.
        strSQL &= "           EXEC('INSERT INTO dbo.Tmp_" & Me.NomeOggetto & " (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
        strSQL &= "                   ProgressivoModifica, CodiceCampoModificato, ValoreSIDVecchio, ValoreSIDNuovo,"
        strSQL &= "                   ValoreStringaVecchio, ValoreStringaNuovo, ValoreDataVecchio, ValoreDataNuovo)"
        strSQL &= "                   SELECT SIDOrganizzazione, ''00000000-0000-0000-0000-000000000001'', AnnoRiferimento, NumeroChiamata,"
        strSQL &= "                     ProgressivoModifica, CodiceCampoModificato, ValoreSIDVecchio, ValoreSIDNuovo,"
        strSQL &= "                     ValoreStringaVecchio, ValoreStringaNuovo, null, null"
        ' The exclusive table lock lasts until COMMIT, so no row changes between the copy and the
        ' drop.
        strSQL &= "                     FROM dbo." & Me.NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
        strSQL &= "         END"

        strSQL &= "       DROP TABLE dbo." & Me.NomeOggetto
        strSQL &= "       EXECUTE sp_rename N'dbo.Tmp_" & Me.NomeOggetto & "', N'" & Me.NomeOggetto & "', 'OBJECT' "
        ' The copied keys were unique on five columns and gain only a constant column, so adding
        ' the six-column key finds no duplicates.
        strSQL &= "       " & strConstraint
        strSQL &= "     END"
        strSQL &= " COMMIT"
        Return strSQL
    End Function

#End Region

End Class
