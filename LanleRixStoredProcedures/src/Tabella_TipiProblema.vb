'****************************************************************
'*** TABELLA:
'*** TipiProblema3 (limitata all'indispensabile nella copia su CallSide)
''' <summary>
''' Tabella contenente i TipiProblema3
''' </summary>
Public Class Tabella_TipiProblema3
  Inherits ElementoDatabaseGenerico

  ''' <summary>
  ''' Registers this element as a table named TipiProblema3 that first appears in schema version
  ''' 3.5.0. The caller's schema version goes to the base constructor before these inherited fields
  ''' are set.
  ''' </summary>
  Sub New(VersioneSchema As Version)
    MyBase.New(VersioneSchema)

    Me.TipoOggetto_inherited = TipoOggetto.TABELLA
    Me.NomeOggetto_inherited = "TipiProblema3"
    Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
  End Sub

  ''' <summary>
  ''' Gives the principal named by FunzioniComuni35.UtentiPublic the rights to see the table
  ''' definition and to read rows. It grants no insert, update or delete rights.
  ''' </summary>
  Public Overrides ReadOnly Property ScriptGrant As String
    Get
      Dim sSQLScriptGrant As String = ""
      ' vbCr puts the two GRANT statements on separate lines. T-SQL would also accept them with
      ' only a space between them.
      sSQLScriptGrant = sSQLScriptGrant & "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
      sSQLScriptGrant = sSQLScriptGrant & "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
      Return sSQLScriptGrant
    End Get
  End Property

  ''' <summary>
  ''' Returns the column list in parentheses, ready to follow "CREATE TABLE dbo.&lt;name&gt;". The
  ''' text starts with " (" so it can be appended straight after the table name, and it ends with
  ''' the filegroup clause. ScriptServicePack_3_5_0 uses it twice: once for the real table and once
  ''' for the Tmp_ copy.
  ''' </summary>
  Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
    Dim Sql As String

    ' Every column is NOT NULL with no default. A column added here must also be added to the
    ' INSERT column list and the SELECT value list in ScriptServicePack_3_5_0, or the copy of
    ' existing rows fails. The nchar(255) description is fixed length, so stored values are padded
    ' with blanks. The varbinary(85) operator columns have the size SQL Server uses for login
    ' SIDs.
    Sql = " (" &
          " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
          " [SIDTipoProblema1] [uniqueidentifier] NOT NULL," &
          " [SIDTipoProblema2] [uniqueidentifier] NOT NULL," &
          " [SIDTipoProblema3] [uniqueidentifier] NOT NULL," &
          " [DescrizioneTipoProblema3] [nchar](255) NOT NULL," &
          " [SwDisabled] [bit] NOT NULL," &
          " [SwUtilizzabileSenzaFornitoreEContratto] [bit] NOT NULL," &
          " [SwUtilizzabileConFornitoreEContratto] [bit] NOT NULL," &
          " [SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto] [bit] NOT NULL," &
          " [SwSelezionaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata] [bit] NOT NULL," &
          " [SIDFornitoreSupportoPredefinitoAperturaChiamata] [uniqueidentifier] NOT NULL," &
          " [SIDContrattoPredefinitoAperturaChiamata] [uniqueidentifier] NOT NULL," &
          " [SIDPrioritàPredefinitoAperturaChiamata] [uniqueidentifier] NOT NULL," &
          " [SIDCoperturaPredefinitoAperturaChiamata] [uniqueidentifier] NOT NULL," &
          " [SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione] [bit] NOT NULL," &
          " [SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura] [bit] NOT NULL," &
          " [SwIlTicketRichiedeApprovazioneEsplicita] [bit] NOT NULL," &
          " [SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione] [bit] NOT NULL," &
          " [SwSelezionaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata] [bit] NOT NULL," &
          " [SIDTipoGruppoSupporto1PredefinitoAperturaChiamata] [uniqueidentifier] NOT null," &
          " [SIDTipoGruppoSupporto2PredefinitoAperturaChiamata] [uniqueidentifier] NOT null," &
          " [SIDGruppoSupportoPredefinitoAperturaChiamata] [uniqueidentifier] NOT null," &
          " [SwAutorizzatoPerOggettiHardware] [bit] NOT NULL," &
          " [SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers] [bit] NOT NULL," &
          " [SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService] [bit] NOT NULL," &
          " [SwAutorizzatoPerPostazioni] [bit] NOT NULL," &
          " [SwAutorizzatoPerPostazioniOggettiHardwareContenuti] [bit] NOT NULL," &
          " [SwAutorizzatoPerPostazioniConsentiAperturaAllUsers] [bit] NOT NULL," &
          " [SwAutorizzatoPerPostazioniConsentiAperturaSelfService] [bit] NOT NULL," &
          " [SwAutorizzatoPerServiziEnterprise] [bit] NOT NULL," &
          " [SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers] [bit] NOT NULL," &
          " [SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService] [bit] NOT NULL," &
          " [NoteTipoProblema3] [nvarchar](max) NOT NULL," &
          " [SIDOperatoreModifica] [varbinary](85) NOT NULL," &
          " [DataModifica] [datetime] NOT NULL," &
          " [SIDOperatoreCreazione] [varbinary](85) NOT NULL," &
          " [DataCreazione] [datetime] NOT NULL" &
          vbTab & ") ON [PRIMARY]"

    Return Sql
  End Function

  ''' <summary>
  ''' Builds the ALTER TABLE statement that adds the clustered primary key PK_&lt;name&gt; on
  ''' organisation plus the three problem-type levels. Because IGNORE_DUP_KEY is OFF, a row whose
  ''' four key values repeat another row is rejected with an error rather than silently skipped.
  ''' </summary>
  Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
    Dim Sql As String

    'Aggiunta chiave primaria
    Sql = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
         "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
         "  (" &
         "  [SIDOrganizzazione] ASC," &
         "  [SIDTipoProblema1] ASC," &
         "  [SIDTipoProblema2] ASC," &
         "  [SIDTipoProblema3] ASC" &
         "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

    Return Sql
  End Function

  ''' <summary>
  ''' Returns one T-SQL batch for version 3.5.0. If no object with this name exists, the batch
  ''' creates the table and its key. Otherwise it rebuilds the table: it creates Tmp_&lt;name&gt;
  ''' with the current columns, copies the old rows into it, drops the old table, renames Tmp_ to
  ''' the real name and adds the key. The whole batch runs in one transaction.
  ''' </summary>
  Public Overrides Function ScriptServicePack_3_5_0() As String
    MyBase.ScriptServicePack_3_5_0()

    ' This version is only written into the PRINT messages.
    Dim VersioneServicePack As Version = New Version(3, 5, 0)
    ' Both fragments are built once and then spliced into both branches, so the created table and
    ' the rebuilt table have the same definition.
    Dim SqlColonne As String = ScriptCreazioneColonne_3_5_0()
    Dim SqlConstraint As String = ScriptAggiuntaConstraint_3_5_0()

    Dim sSQLAggiornaVersione As String
    Dim Sql As String

    ' With XACT_ABORT ON, a runtime error in any later step rolls back the whole transaction. A
    ' failure after the DROP TABLE therefore cannot leave the database without the table. Each
    ' fragment starts with spaces so the concatenated statements do not run into each other.
    sSQLAggiornaVersione = "  SET XACT_ABORT ON"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "  BEGIN TRANSACTION"
    ' The name is upper-cased on both sides, so the match does not depend on the database
    ' collation. sys.objects is searched by name alone, so an object with this name in any schema,
    ' or of any type, sends execution into the update branch.
    sSQLAggiornaVersione = sSQLAggiornaVersione & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "     BEGIN"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "       PRINT 'Version " & VersioneServicePack.ToString & " - Creazione oggetto " & NomeOggetto & "'"
    ' This is the first-install path. The table is created with the current columns and the key is
    ' added straight away, with no data to copy.
    sSQLAggiornaVersione = sSQLAggiornaVersione & "       CREATE TABLE dbo." & NomeOggetto & SqlColonne
    sSQLAggiornaVersione = sSQLAggiornaVersione & "       " & SqlConstraint
    sSQLAggiornaVersione = sSQLAggiornaVersione & "     END"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "   ELSE"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "     BEGIN"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "       PRINT 'Version " & VersioneServicePack.ToString & " - Aggiornamento oggetto " & NomeOggetto & "'"
    ' The new definition is built beside the old table under the Tmp_ prefix, so the old rows are
    ' still readable while they are copied.
    sSQLAggiornaVersione = sSQLAggiornaVersione & "       CREATE TABLE dbo.Tmp_" & NomeOggetto & SqlColonne
    ' The copy runs only if the old table has at least one row. When it is empty, the old table is
    ' still dropped and replaced, so the table always ends up with the current column set.
    sSQLAggiornaVersione = sSQLAggiornaVersione & "       IF EXISTS(SELECT * FROM dbo." & NomeOggetto & ")"
    sSQLAggiornaVersione = sSQLAggiornaVersione & vbTab & "        BEGIN"
    ' The INSERT is passed to EXEC as a string, so it is compiled only when this branch actually
    ' runs, after Tmp_<name> exists. Every quote inside it is doubled because the statement sits
    ' inside EXEC's string literal.
    sSQLAggiornaVersione = sSQLAggiornaVersione & vbTab & "          EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " (SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, DescrizioneTipoProblema3, SwDisabled,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                   SwUtilizzabileSenzaFornitoreEContratto, SwUtilizzabileConFornitoreEContratto, SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                   SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione, SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     SwIlTicketRichiedeApprovazioneEsplicita, SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                   SwAutorizzatoPerOggettiHardware,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                   SwAutorizzatoPerPostazioni,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     SwAutorizzatoPerPostazioniOggettiHardwareContenuti,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     SwAutorizzatoPerPostazioniConsentiAperturaAllUsers,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     SwAutorizzatoPerPostazioniConsentiAperturaSelfService,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                   SwAutorizzatoPerServiziEnterprise,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                   SwSelezionaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata, SIDFornitoreSupportoPredefinitoAperturaChiamata, SIDContrattoPredefinitoAperturaChiamata, SIDPrioritàPredefinitoAperturaChiamata, SIDCoperturaPredefinitoAperturaChiamata,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                   SwSelezionaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata, SIDTipoGruppoSupporto1PredefinitoAperturaChiamata, SIDTipoGruppoSupporto2PredefinitoAperturaChiamata, SIDGruppoSupportoPredefinitoAperturaChiamata,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                   NoteTipoProblema3, SIDOperatoreModifica, DataModifica, SIDOperatoreCreazione, DataCreazione)"
    ' Values are matched to the INSERT list by position, not by the table's column order. Only the
    ' keys, the description and the two modification columns come from the old table; every other
    ' column receives a constant. For example, SwDisabled gets 0, then 1,1,1 go to the two
    ' Utilizzabile flags and SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto, and 1,1 go to the
    ' assignment and closure group flags.
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                   SELECT SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, DescrizioneTipoProblema3, 0,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     1, 1, 1,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     1, 1,"
    ' These two zeros go to SwIlTicketRichiedeApprovazioneEsplicita and
    ' SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione. The next three lines supply, in
    ' order, 1, 0 and 1 to the three OggettiHardware flags.
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     0, 0,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     1,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     0,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     1,"
    ' The following seven zeros fill the four Postazioni flags and then the three
    ' ServiziEnterprise flags, matching the order of the INSERT list.
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     0,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     0,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     0,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     0,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     0,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     0,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     0,"
    ' The first 0 goes to SwSelezionaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata.
    ' The four GUID literals then fill the supplier, contract, priority and coverage columns. The
    ' doubled quotes become single quotes once EXEC runs the inner string.
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     0, ''00000000-0000-0000-0000-000000000000'', ''00000000-0000-0000-0000-000000000000'', ''00000000-0000-0000-0000-000000000000'', ''00000000-0000-0000-0000-000000000000'',"
    ' Same pattern for the support-group defaults: one flag and then the two group-type GUIDs and
    ' the group GUID, four values in all.
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     0, ''00000000-0000-0000-0000-000000000000'', ''00000000-0000-0000-0000-000000000000'', ''00000000-0000-0000-0000-000000000000'',"
    ' Inside the EXEC literal, '''' reaches the inner INSERT as '', a string constant for the NOT
    ' NULL note column.
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     ''''," 'Note
    ' The old modification operator and date fill both the modification and the creation columns
    ' of each copied row. The creation columns therefore start equal to the last modification.
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     SIDOperatoreModifica, DataModifica, SIDOperatoreModifica, DataModifica"
    ' TABLOCKX with HOLDLOCK takes an exclusive table lock and holds it until COMMIT. No row can
    ' change between the copy and the DROP that follows.
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "         END"
    ' Dropping the old table also frees the name PK_<name>, so the same constraint can be added to
    ' the renamed table a few steps later.
    sSQLAggiornaVersione = sSQLAggiornaVersione & "       DROP TABLE dbo." & NomeOggetto
    ' sp_rename gives Tmp_<name> the real name. The primary key is added only after this step, so
    ' the constraint name is built from the final table name rather than the Tmp_ one.
    sSQLAggiornaVersione = sSQLAggiornaVersione & "       EXECUTE sp_rename N'dbo.Tmp_" & NomeOggetto & "', N'" & NomeOggetto & "', 'OBJECT' "
    ' Adding the key here fails if the copied rows contain duplicate keys. Under XACT_ABORT that
    ' failure undoes the drop and the rename as well.
    sSQLAggiornaVersione = sSQLAggiornaVersione & "       " & SqlConstraint
    sSQLAggiornaVersione = sSQLAggiornaVersione & "     END"
    ' The create-or-rebuild work becomes permanent only at this COMMIT.
    sSQLAggiornaVersione = sSQLAggiornaVersione & " COMMIT"

    Sql = sSQLAggiornaVersione

    Return Sql
  End Function

End Class


'****************************************************************
'*** TABELLA:
'*** TipiProblema2 (limitata all'indispensabile nella copia su CallSide)
''' <summary>
''' Tabella contenente i TipiProblema2
''' </summary>
Public Class Tabella_TipiProblema2
  Inherits ElementoDatabaseGenerico

  ''' <summary>
  ''' Registers the TipiProblema2 table, first introduced in version 3.5.0, with the base element.
  ''' </summary>
  Sub New(VersioneSchema As Version)
    MyBase.New(VersioneSchema)

    Me.TipoOggetto_inherited = TipoOggetto.TABELLA
    Me.NomeOggetto_inherited = "TipiProblema2"
    Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
  End Sub

  ''' <summary>
  ''' Same grants as the other problem-type tables: view definition and select for the UtentiPublic
  ''' principal, with the two statements separated by vbCr.
  ''' </summary>
  Public Overrides ReadOnly Property ScriptGrant As String
    Get
      Dim sSQLScriptGrant As String = ""
      sSQLScriptGrant = sSQLScriptGrant & "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
      sSQLScriptGrant = sSQLScriptGrant & "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
      Return sSQLScriptGrant
    End Get
  End Property

  ''' <summary>
  ''' Uses the same column layout as TipiProblema3 but without SIDTipoProblema3 and without the
  ''' supplier, contract and support-group default columns, which gives 27 columns. The copy in
  ''' ScriptServicePack_3_5_0 has to keep the same 27 names.
  ''' </summary>
  Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
    Dim Sql As String

    Sql = " (" &
          " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
          " [SIDTipoProblema1] [uniqueidentifier] NOT NULL," &
          " [SIDTipoProblema2] [uniqueidentifier] NOT NULL," &
          " [DescrizioneTipoProblema2] [nchar](255) NOT NULL," &
          " [SwDisabled] [bit] NOT NULL," &
          " [SwUtilizzabileSenzaFornitoreEContratto] [bit] NOT NULL," &
          " [SwUtilizzabileConFornitoreEContratto] [bit] NOT NULL," &
          " [SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto] [bit] NOT NULL," &
          " [SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione] [bit] NOT NULL," &
          " [SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura] [bit] NOT NULL," &
          " [SwIlTicketRichiedeApprovazioneEsplicita] [bit] NOT NULL," &
          " [SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione] [bit] NOT NULL," &
          " [SwAutorizzatoPerOggettiHardware] [bit] NOT NULL," &
          " [SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers] [bit] NOT NULL," &
          " [SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService] [bit] NOT NULL," &
          " [SwAutorizzatoPerPostazioni] [bit] NOT NULL," &
          " [SwAutorizzatoPerPostazioniOggettiHardwareContenuti] [bit] NOT NULL," &
          " [SwAutorizzatoPerPostazioniConsentiAperturaAllUsers] [bit] NOT NULL," &
          " [SwAutorizzatoPerPostazioniConsentiAperturaSelfService] [bit] NOT NULL," &
          " [SwAutorizzatoPerServiziEnterprise] [bit] NOT NULL," &
          " [SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers] [bit] NOT NULL," &
          " [SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService] [bit] NOT NULL," &
          " [NoteTipoProblema2] [nvarchar](max) NOT NULL," &
          " [SIDOperatoreModifica] [varbinary](85) NOT NULL," &
          " [DataModifica] [datetime] NOT NULL," &
          " [SIDOperatoreCreazione] [varbinary](85) NOT NULL," &
          " [DataCreazione] [datetime] NOT NULL" &
          vbTab & ") ON [PRIMARY]"

    Return Sql
  End Function

  ''' <summary>
  ''' The clustered key covers organisation, first-level type and second-level type. Each
  ''' second-level type is therefore unique within its parent type and organisation.
  ''' </summary>
  Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
    Dim Sql As String

    'Aggiunta chiave primaria
    Sql = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
         "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
         "  (" &
         "  [SIDOrganizzazione] ASC," &
         "  [SIDTipoProblema1] ASC," &
         "  [SIDTipoProblema2] ASC" &
         "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

    Return Sql
  End Function

  ''' <summary>
  ''' Follows the same create-or-rebuild sequence as TipiProblema3, under XACT_ABORT and inside a
  ''' single transaction.
  ''' </summary>
  Public Overrides Function ScriptServicePack_3_5_0() As String
    MyBase.ScriptServicePack_3_5_0()

    Dim VersioneServicePack As Version = New Version(3, 5, 0)
    Dim SqlColonne As String = ScriptCreazioneColonne_3_5_0()
    Dim SqlConstraint As String = ScriptAggiuntaConstraint_3_5_0()

    Dim sSQLAggiornaVersione As String
    Dim Sql As String

    sSQLAggiornaVersione = "  SET XACT_ABORT ON"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "  BEGIN TRANSACTION"
    ' The existence test matches on the upper-cased name only, in any schema, as in the other
    ' problem-type tables.
    sSQLAggiornaVersione = sSQLAggiornaVersione & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "     BEGIN"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "       PRINT 'Version " & VersioneServicePack.ToString & " - Creazione oggetto " & NomeOggetto & "'"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "       CREATE TABLE dbo." & NomeOggetto & SqlColonne
    sSQLAggiornaVersione = sSQLAggiornaVersione & "       " & SqlConstraint
    sSQLAggiornaVersione = sSQLAggiornaVersione & "     END"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "   ELSE"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "     BEGIN"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "       PRINT 'Version " & VersioneServicePack.ToString & " - Aggiornamento oggetto " & NomeOggetto & "'"
    ' The Tmp_ table receives the current 27-column definition before any rows are moved into it.
    sSQLAggiornaVersione = sSQLAggiornaVersione & "       CREATE TABLE dbo.Tmp_" & NomeOggetto & SqlColonne
    sSQLAggiornaVersione = sSQLAggiornaVersione & "       IF EXISTS(SELECT * FROM dbo." & NomeOggetto & ")"
    sSQLAggiornaVersione = sSQLAggiornaVersione & vbTab & "        BEGIN"
    ' Runs the copy through EXEC so that it compiles only once Tmp_ exists, with every quote
    ' doubled inside the literal.
    sSQLAggiornaVersione = sSQLAggiornaVersione & vbTab & "          EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " (SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, DescrizioneTipoProblema2, SwDisabled,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                   SwUtilizzabileSenzaFornitoreEContratto, SwUtilizzabileConFornitoreEContratto, SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                   SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione, SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     SwIlTicketRichiedeApprovazioneEsplicita, SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                   SwAutorizzatoPerOggettiHardware,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                   SwAutorizzatoPerPostazioni,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     SwAutorizzatoPerPostazioniOggettiHardwareContenuti,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     SwAutorizzatoPerPostazioniConsentiAperturaAllUsers,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     SwAutorizzatoPerPostazioniConsentiAperturaSelfService,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                   SwAutorizzatoPerServiziEnterprise,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                   NoteTipoProblema2, SIDOperatoreModifica, DataModifica, SIDOperatoreCreazione, DataCreazione)"
    ' Positional mapping: the two keys and the description are copied, then SwDisabled gets 0, and
    ' the next three 1s fill the two Utilizzabile flags and
    ' SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto.
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                   SELECT SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, DescrizioneTipoProblema2, 0,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     1, 1, 1,"
    ' 1,1 go to the assignment and closure group flags, then 0,0 to the two approval flags. The
    ' ten single values that follow fill, in order, the three OggettiHardware flags (1,0,1), the
    ' four Postazioni flags and the three ServiziEnterprise flags (all 0).
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     1, 1,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     0, 0,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     1,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     0,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     1,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     0,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     0,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     0,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     0,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     0,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     0,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     0,"
    ' '''' arrives in the inner statement as the constant '' for NoteTipoProblema2.
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     ''''," 'Note
    ' The creation operator and date are copied from the old modification operator and date.
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     SIDOperatoreModifica, DataModifica, SIDOperatoreModifica, DataModifica"
    ' The exclusive lock is held until COMMIT, so the source rows stay unchanged until the DROP.
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "         END"
    ' The DROP comes before the rename and before the key is re-added, for the same naming reason
    ' as in TipiProblema3.
    sSQLAggiornaVersione = sSQLAggiornaVersione & "       DROP TABLE dbo." & NomeOggetto
    sSQLAggiornaVersione = sSQLAggiornaVersione & "       EXECUTE sp_rename N'dbo.Tmp_" & NomeOggetto & "', N'" & NomeOggetto & "', 'OBJECT' "
    ' The key is added to the renamed table. Duplicate keys among the copied rows would make this
    ' fail and roll back the batch.
    sSQLAggiornaVersione = sSQLAggiornaVersione & "       " & SqlConstraint
    sSQLAggiornaVersione = sSQLAggiornaVersione & "     END"
    sSQLAggiornaVersione = sSQLAggiornaVersione & " COMMIT"

    Sql = sSQLAggiornaVersione

    Return Sql
  End Function

End Class


'****************************************************************
'*** TABELLA:
'*** TipiProblema1 (limitata all'indispensabile nella copia su CallSide)
''' <summary>
''' Tabella contenente i TipiProblema1
''' </summary>
Public Class Tabella_TipiProblema1
  Inherits ElementoDatabaseGenerico

  ''' <summary>
  ''' Registers the TipiProblema1 table, the top level of the problem-type hierarchy, with creation
  ''' version 3.5.0.
  ''' </summary>
  Sub New(VersioneSchema As Version)
    MyBase.New(VersioneSchema)

    Me.TipoOggetto_inherited = TipoOggetto.TABELLA
    Me.NomeOggetto_inherited = "TipiProblema1"
    Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
  End Sub

  ''' <summary>
  ''' View definition and select rights go to the UtentiPublic principal only.
  ''' </summary>
  Public Overrides ReadOnly Property ScriptGrant As String
    Get
      Dim sSQLScriptGrant As String = ""
      sSQLScriptGrant = sSQLScriptGrant & "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
      sSQLScriptGrant = sSQLScriptGrant & "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
      Return sSQLScriptGrant
    End Get
  End Property

  ''' <summary>
  ''' The top-level table has only organisation and SIDTipoProblema1 as identifiers, followed by the
  ''' same flag, note and audit columns as TipiProblema2, which makes 26 columns.
  ''' </summary>
  Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
    Dim Sql As String

    Sql = " (" &
          " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
          " [SIDTipoProblema1] [uniqueidentifier] NOT NULL," &
          " [DescrizioneTipoProblema1] [nchar](255) NOT NULL," &
          " [SwDisabled] [bit] NOT NULL," &
          " [SwUtilizzabileSenzaFornitoreEContratto] [bit] NOT NULL," &
          " [SwUtilizzabileConFornitoreEContratto] [bit] NOT NULL," &
          " [SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto] [bit] NOT NULL," &
          " [SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione] [bit] NOT NULL," &
          " [SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura] [bit] NOT NULL," &
          " [SwIlTicketRichiedeApprovazioneEsplicita] [bit] NOT NULL," &
          " [SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione] [bit] NOT NULL," &
          " [SwAutorizzatoPerOggettiHardware] [bit] NOT NULL," &
          " [SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers] [bit] NOT NULL," &
          " [SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService] [bit] NOT NULL," &
          " [SwAutorizzatoPerPostazioni] [bit] NOT NULL," &
          " [SwAutorizzatoPerPostazioniOggettiHardwareContenuti] [bit] NOT NULL," &
          " [SwAutorizzatoPerPostazioniConsentiAperturaAllUsers] [bit] NOT NULL," &
          " [SwAutorizzatoPerPostazioniConsentiAperturaSelfService] [bit] NOT NULL," &
          " [SwAutorizzatoPerServiziEnterprise] [bit] NOT NULL," &
          " [SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers] [bit] NOT NULL," &
          " [SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService] [bit] NOT NULL," &
          " [NoteTipoProblema1] [nvarchar](max) NOT NULL," &
          " [SIDOperatoreModifica] [varbinary](85) NOT NULL," &
          " [DataModifica] [datetime] NOT NULL," &
          " [SIDOperatoreCreazione] [varbinary](85) NOT NULL," &
          " [DataCreazione] [datetime] NOT NULL" &
          vbTab & ") ON [PRIMARY]"

    Return Sql
  End Function

  ''' <summary>
  ''' The key has two columns, organisation and first-level type, so each first-level type appears
  ''' once per organisation.
  ''' </summary>
  Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
    Dim Sql As String

    'Aggiunta chiave primaria
    Sql = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
         "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
         "  (" &
         "  [SIDOrganizzazione] ASC," &
         "  [SIDTipoProblema1] ASC" &
         "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

    Return Sql
  End Function

  ''' <summary>
  ''' Uses the same create-or-rebuild sequence as the two lower levels, with XACT_ABORT so that any
  ''' failure undoes the DROP and rename.
  ''' </summary>
  Public Overrides Function ScriptServicePack_3_5_0() As String
    MyBase.ScriptServicePack_3_5_0()

    Dim VersioneServicePack As Version = New Version(3, 5, 0)
    Dim SqlColonne As String = ScriptCreazioneColonne_3_5_0()
    Dim SqlConstraint As String = ScriptAggiuntaConstraint_3_5_0()

    Dim sSQLAggiornaVersione As String
    Dim Sql As String

    sSQLAggiornaVersione = "  SET XACT_ABORT ON"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "  BEGIN TRANSACTION"
    ' A match on the upper-cased name in sys.objects, in any schema, selects the rebuild branch.
    sSQLAggiornaVersione = sSQLAggiornaVersione & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "     BEGIN"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "       PRINT 'Version " & VersioneServicePack.ToString & " - Creazione oggetto " & NomeOggetto & "'"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "       CREATE TABLE dbo." & NomeOggetto & SqlColonne
    sSQLAggiornaVersione = sSQLAggiornaVersione & "       " & SqlConstraint
    sSQLAggiornaVersione = sSQLAggiornaVersione & "     END"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "   ELSE"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "     BEGIN"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "       PRINT 'Version " & VersioneServicePack.ToString & " - Aggiornamento oggetto " & NomeOggetto & "'"
    ' The replacement table is created under the Tmp_ prefix with the current 26 columns.
    sSQLAggiornaVersione = sSQLAggiornaVersione & "       CREATE TABLE dbo.Tmp_" & NomeOggetto & SqlColonne
    ' An empty old table skips the copy, but the table is still dropped and replaced by the Tmp_
    ' definition.
    sSQLAggiornaVersione = sSQLAggiornaVersione & "       IF EXISTS(SELECT * FROM dbo." & NomeOggetto & ")"
    sSQLAggiornaVersione = sSQLAggiornaVersione & vbTab & "        BEGIN"
    ' The copy runs inside EXEC, so it compiles only on this path, after Tmp_ exists.
    sSQLAggiornaVersione = sSQLAggiornaVersione & vbTab & "          EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " (SIDOrganizzazione, SIDTipoProblema1, DescrizioneTipoProblema1, SwDisabled,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                   SwUtilizzabileSenzaFornitoreEContratto, SwUtilizzabileConFornitoreEContratto, SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                   SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione, SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     SwIlTicketRichiedeApprovazioneEsplicita, SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                   SwAutorizzatoPerOggettiHardware,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                   SwAutorizzatoPerPostazioni,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     SwAutorizzatoPerPostazioniOggettiHardwareContenuti,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     SwAutorizzatoPerPostazioniConsentiAperturaAllUsers,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     SwAutorizzatoPerPostazioniConsentiAperturaSelfService,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                   SwAutorizzatoPerServiziEnterprise,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                   NoteTipoProblema1, SIDOperatoreModifica, DataModifica, SIDOperatoreCreazione, DataCreazione)"
    ' Positional mapping again: the key and description are copied, SwDisabled gets 0, the next
    ' five 1s and then 0,0 fill the seven flags that follow, and the next ten single values fill
    ' the hardware (1,0,1), Postazioni and ServiziEnterprise flags.
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                   SELECT SIDOrganizzazione, SIDTipoProblema1, DescrizioneTipoProblema1, 0,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     1, 1, 1,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     1, 1,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     0, 0,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     1,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     0,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     1,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     0,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     0,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     0,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     0,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     0,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     0,"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     0,"
    ' The doubled quotes give '' for NoteTipoProblema1 once EXEC unwraps the literal.
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     ''''," 'Note
    ' The old modification operator and date are written into both the modification and creation
    ' columns.
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     SIDOperatoreModifica, DataModifica, SIDOperatoreModifica, DataModifica"
    ' HOLDLOCK TABLOCKX keeps the table exclusively locked until COMMIT.
    sSQLAggiornaVersione = sSQLAggiornaVersione & "                     FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "         END"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "       DROP TABLE dbo." & NomeOggetto
    ' After the rename, the key added next uses the final name PK_TipiProblema1, which the DROP
    ' has freed.
    sSQLAggiornaVersione = sSQLAggiornaVersione & "       EXECUTE sp_rename N'dbo.Tmp_" & NomeOggetto & "', N'" & NomeOggetto & "', 'OBJECT' "
    sSQLAggiornaVersione = sSQLAggiornaVersione & "       " & SqlConstraint
    sSQLAggiornaVersione = sSQLAggiornaVersione & "     END"
    sSQLAggiornaVersione = sSQLAggiornaVersione & " COMMIT"

    Sql = sSQLAggiornaVersione

    Return Sql
  End Function

End Class


'****************************************************************
'*** TABELLA:
'*** TipiProblema1GruppiSupportoAutorizzatiAssegnazione (limitata all'indispensabile nella copia su CallSide)
''' <summary>
''' Tabella contenente i TipiProblema1GruppiSupportoAutorizzatiAssegnazione
''' </summary>
Public Class Tabella_TipiProblema1GruppiSupportoAutorizzatiAssegnazione
  Inherits ElementoDatabaseGenerico

  ''' <summary>
  ''' Registers the table that links first-level problem types to the support groups allowed for
  ''' assignment. It is a table created in version 3.5.0.
  ''' </summary>
  Sub New(VersioneSchema As Version)
    MyBase.New(VersioneSchema)

    Me.TipoOggetto_inherited = TipoOggetto.TABELLA
    Me.NomeOggetto_inherited = "TipiProblema1GruppiSupportoAutorizzatiAssegnazione"
    Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
  End Sub

  ''' <summary>
  ''' Unlike the problem-type tables, select rights go to the four principals named in
  ''' FunzioniComuni35 (supervisors, operators, call centre and connectors). The public principal
  ''' gets view definition only.
  ''' </summary>
  Public Overrides ReadOnly Property ScriptGrant As String
    Get
      Dim sSQLScriptGrant As String = ""
      sSQLScriptGrant = sSQLScriptGrant & "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
      sSQLScriptGrant = sSQLScriptGrant & "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "], [" & FunzioniComuni35.ConnettoriLanleRix & "]"
      Return sSQLScriptGrant
    End Get
  End Property

  ''' <summary>
  ''' Holds one row per allowed group: five identifier columns plus the last modification operator
  ''' and date. There are no creation columns and no flags.
  ''' </summary>
  Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
    Dim Sql As String

    Sql = " (" &
          " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
          " [SIDTipoProblema1] [uniqueidentifier] NOT NULL," &
          " [SIDTipoGruppoSupporto1] [uniqueidentifier] NOT NULL," &
          " [SIDTipoGruppoSupporto2] [uniqueidentifier] NOT NULL," &
          " [SIDGruppoSupporto] [uniqueidentifier] NOT NULL," &
          " [SIDOperatoreModifica] [varbinary](85) NOT NULL," &
          " [DataModifica] [datetime] NOT NULL" &
          vbTab & ") ON [PRIMARY]"

    Return Sql
  End Function

  ''' <summary>
  ''' All five identifiers form the clustered key. The same support group can therefore be linked to
  ''' a first-level type only once per organisation and group-type pair.
  ''' </summary>
  Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String

    Dim Sql As String

    'Aggiunta chiave primaria
    Sql = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
         "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
         "  (" &
         "  [SIDOrganizzazione] ASC," &
         "  [SIDTipoProblema1] ASC," &
         "  [SIDTipoGruppoSupporto1] ASC," &
         "  [SIDTipoGruppoSupporto2] ASC," &
         "  [SIDGruppoSupporto] ASC" &
         "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

    Return Sql
  End Function

  ''' <summary>
  ''' Returns a batch that creates the table with its key only when no object of this name exists.
  ''' When one does exist, it only prints a message, so an existing table keeps its current columns
  ''' and rows.
  ''' </summary>
  Public Overrides Function ScriptServicePack_3_5_0() As String
    MyBase.ScriptServicePack_3_5_0()

    Dim VersioneServicePack As Version = New Version(3, 5, 0)
    Dim SqlColonne As String = ScriptCreazioneColonne_3_5_0()
    Dim SqlConstraint As String = ScriptAggiuntaConstraint_3_5_0()

    Dim sSQLAggiornaVersione As String
    Dim Sql As String

    ' This batch opens a transaction without setting XACT_ABORT, unlike the problem-type scripts.
    sSQLAggiornaVersione = "  BEGIN TRANSACTION"

    ' The upper-cased name is matched against sys.objects in any schema. Here it is taken from
    ' NomeOggetto_inherited rather than from NomeOggetto.
    sSQLAggiornaVersione = sSQLAggiornaVersione & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "     BEGIN"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "       PRINT 'Versione " & VersioneServicePack.ToString & " - Creazione oggetto " & NomeOggetto & "'"
    ' The column list and the ALTER TABLE are placed one after the other. The constraint text
    ' starts with a space, so the ALTER begins as a separate statement after the filegroup clause.
    sSQLAggiornaVersione = sSQLAggiornaVersione & "       CREATE TABLE dbo." & NomeOggetto & SqlColonne & SqlConstraint
    sSQLAggiornaVersione = sSQLAggiornaVersione & "     END"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "   ELSE"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "     BEGIN"
    ' The existing table is left untouched; only this message records that the update ran.
    sSQLAggiornaVersione = sSQLAggiornaVersione & "       PRINT 'Versione " & VersioneServicePack.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
    sSQLAggiornaVersione = sSQLAggiornaVersione & "     END"

    ' The COMMIT closes the transaction opened at the top in both branches.
    sSQLAggiornaVersione = sSQLAggiornaVersione & " COMMIT"

    Sql = sSQLAggiornaVersione

    Return Sql
  End Function

End Class
