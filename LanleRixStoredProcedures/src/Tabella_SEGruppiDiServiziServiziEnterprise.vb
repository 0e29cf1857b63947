''' <summary>
''' Generates SQL Server scripts that create or upgrade the SEGruppiDiServiziServiziEnterprise
''' table, plus its permission grants. Each schema version has a column-list builder and a
''' primary-key builder, and the matching ScriptServicePack method joins them into one transactional
''' script. That script creates the table when no object of that name exists. For 3.0.2 an existing
''' table is left untouched. For 3.5.0 an existing table is rebuilt: rows are copied into a Tmp_
''' table with the new layout, the original is dropped, the copy is renamed and only then is the key
''' added.
''' </summary>
Public Class Tabella_SEGruppiDiServiziServiziEnterprise
  Inherits ElementoDatabaseGenerico

  ''' <summary>
  ''' Fills the inherited object kind, table name and creation version (3.0.2) that the script
  ''' builders read; the schema version argument goes unchanged to the base constructor.
  ''' </summary>
  Public Sub New(ByVal VersioneSchema As System.Version)
    MyBase.New(VersioneSchema)
    TipoOggetto_inherited = TipoOggetto.TABELLA
    NomeOggetto_inherited = "SEGruppiDiServiziServiziEnterprise"
    VersioneDiCreazione_inherited = New System.Version(3, 0, 2)
End Sub
  ''' <summary>
  ''' Same pattern as the other tables, with OperatoriLanleRix added to the roles that may SELECT.
  ''' Only view definition and SELECT are granted.
  ''' </summary>
  Public Overrides ReadOnly Property ScriptGrant() As String
      Get
          ' The two GRANT statements are joined by a carriage return into one string, and each
          ' role name is wrapped in brackets.
          Dim ris As String = "grant view definition on [dbo].[" & NomeOggetto & _
              "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
          ris &= "grant select on [dbo].[" & NomeOggetto & "] to " & _
                 "[" & FunzioniComuni35.SupervisoriLanleRix & "], " & _
                 "[" & FunzioniComuni35.OperatoriLanleRix & "], " & _
                 "[" & FunzioniComuni35.CallCenterLanleRix & "]"
          Return ris
      End Get
  End Property

  ''' <summary>
  ''' Column list for the 3.0.2 layout. It begins with the opening parenthesis so it can follow
  ''' CREATE TABLE dbo.&lt;name&gt; directly, and it ends with ON [PRIMARY]. Every column is NOT
  ''' NULL, and text columns are non-Unicode char/varchar.
  ''' </summary>
  Public Overrides Function ScriptCreazioneColonne_3_0_2() As String
      Return _
      " (" & _
      "	[SIDOrganizzazione][uniqueidentifier] NOT NULL," & _
      " [SIDGruppoDiServizi][uniqueidentifier] NOT NULL," & _
      "	[SIDServizioEnterprise][uniqueidentifier] NOT NULL," & _
      "	[DescrizioneServizioEnterprise][char](255) NOT NULL," & _
      "	[SIDCentroCosto][uniqueidentifier] NOT NULL," & _
      "	[SIDCentroSubCosto][uniqueidentifier] NOT NULL," & _
      "	[SIDCentroSubSubCosto][uniqueidentifier] NOT NULL," & _
      "	[SIDContratto][uniqueidentifier] NOT NULL," & _
      "	[SIDPriorità][uniqueidentifier] NOT NULL," & _
      "	[SIDCopertura][uniqueidentifier] NOT NULL," & _
      "	[SIDFornitore][uniqueidentifier] NOT NULL," & _
      " [SIDPostazioneProprietario][uniqueidentifier] NOT NULL," & _
      "	[SIDGruppoSupporto][uniqueidentifier] NOT NULL," & _
      "	[AttivaAssistenza][bit] NOT NULL," & _
      " [SIDFlag1ServizioEnterprise][uniqueidentifier] NOT NULL," & _
      "	[NoteFlag1ServizioEnterprise][varchar](MAX) NOT NULL," & _
      "	[SIDFlag2ServizioEnterprise][uniqueidentifier] NOT NULL," & _
      "	[NoteFlag2ServizioEnterprise][varchar](MAX) NOT NULL," & _
      "	[SIDFlag3ServizioEnterprise][uniqueidentifier] NOT NULL," & _
      "	[NoteFlag3ServizioEnterprise][varchar](MAX) NOT NULL," & _
      "	[Note][varchar](MAX) NOT NULL," & _
      "	[SIDOperatoreModifica][varbinary](85) NOT NULL," & _
      "	[DataModifica][datetime] NOT NULL," & _
      "	[SIDOperatoreCreazione][varbinary](85) NOT NULL," & _
      "	[DataCreazione][datetime] NOT NULL" & _
      "	) ON [PRIMARY]"
  End Function

  ''' <summary>
  ''' Adds a clustered primary key named PK_ plus the table name, for example
  ''' PK_SEGruppiDiServiziServiziEnterprise, over organization, service group and enterprise
  ''' service. The leading space lets it follow the column list in the same batch.
  ''' </summary>
  Public Overrides Function ScriptAggiuntaConstraint_3_0_2() As String
      Return _
  " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" & _
  "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" & _
  "  (" & _
  "  [SIDOrganizzazione] ASC," & _
  "  [SIDGruppoDiServizi] ASC," & _
  "  [SIDServizioEnterprise] ASC" & _
  "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
  End Function

  ''' <summary>
  ''' Inside one transaction, the script creates the table with its key if no object in sys.objects
  ''' matches the name in upper case. Otherwise it only prints that nothing changed.
  ''' </summary>
  Public Overrides Function ScriptServicePack_3_0_2() As String
      MyBase.ScriptServicePack_3_0_2()
      Dim Versione As New System.Version(3, 0, 2)

      Dim ScriptCreaColonne As String = ScriptCreazioneColonne_3_0_2()

      Dim ScriptAggConstraint As String = ScriptAggiuntaConstraint_3_0_2()

      Dim Ris As String

      Ris = "  BEGIN TRANSACTION"
      ' The lookup ignores schema and object type, so any object with this name sends the script
      ' to the no-change branch.
      Ris &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
      Ris &= "     BEGIN"
      Ris &= "       PRINT 'Versione " & Versione.ToString & " - Creazione oggetto " & NomeOggetto & "'"
      Ris &= "       CREATE TABLE dbo." & NomeOggetto & ScriptCreaColonne & ScriptAggConstraint
      Ris &= "     END"
      Ris &= "   ELSE"
      Ris &= "     BEGIN"
      Ris &= "       PRINT 'Versione " & Versione.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
      Ris &= "     END"
      Ris &= " COMMIT"

      Return Ris
  End Function

  ''' <summary>
  ''' Column list for the 3.5.0 layout. It adds TipoIcona, SwPublic, SIDTipoGruppoSupporto1 and 2,
  ''' Health, HealthThreshold and HealthDescription, and it has SIDFornitoreSupporto where 3.0.2 had
  ''' SIDFornitore. Text columns become nchar/nvarchar. The same list builds both the new table and
  ''' the Tmp_ copy, so the two layouts always match.
  ''' </summary>
  Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
      Return _
  " (" & _
  "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
  " [SIDGruppoDiServizi] [uniqueidentifier] NOT NULL," & _
  "	[SIDServizioEnterprise] [uniqueidentifier] NOT NULL," & _
  "	[TipoIcona] [varbinary](MAX) NOT NULL," & _
  "	[DescrizioneServizioEnterprise] [nchar](255) NOT NULL," & _
  " [SwPublic] [bit] NOT NULL," & _
  "	[SIDCentroCosto] [uniqueidentifier] NOT NULL," & _
  "	[SIDCentroSubCosto] [uniqueidentifier] NOT NULL," & _
  "	[SIDCentroSubSubCosto] [uniqueidentifier] NOT NULL," & _
  "	[SIDFornitoreSupporto] [uniqueidentifier] NOT NULL," & _
  "	[SIDContratto] [uniqueidentifier] NOT NULL," & _
  "	[SIDPriorità] [uniqueidentifier] NOT NULL," & _
  "	[SIDCopertura] [uniqueidentifier] NOT NULL," & _
  " [SIDPostazioneProprietario] [uniqueidentifier] NOT NULL," & _
  "	[AttivaAssistenza] [bit] NOT NULL," & _
  "	[SIDTipoGruppoSupporto1] [uniqueidentifier] NOT NULL," & _
  "	[SIDTipoGruppoSupporto2] [uniqueidentifier] NOT NULL," & _
  "	[SIDGruppoSupporto] [uniqueidentifier] NOT NULL," & _
  "	[Health] [tinyint] NOT NULL," & _
  "	[HealthThreshold] [tinyint] NOT NULL," & _
  "	[HealthDescription] [nvarchar](MAX) NOT NULL," & _
  " [SIDFlag1ServizioEnterprise] [uniqueidentifier] NOT NULL," & _
  "	[NoteFlag1ServizioEnterprise] [nvarchar](MAX) NOT NULL," & _
  "	[SIDFlag2ServizioEnterprise] [uniqueidentifier] NOT NULL," & _
  "	[NoteFlag2ServizioEnterprise] [nvarchar](MAX) NOT NULL," & _
  "	[SIDFlag3ServizioEnterprise] [uniqueidentifier] NOT NULL," & _
  "	[NoteFlag3ServizioEnterprise] [nvarchar](MAX) NOT NULL," & _
  "	[Note] [nvarchar](MAX) NOT NULL," & _
  "	[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
  "	[DataModifica] [datetime] NOT NULL," & _
  "	[SIDOperatoreCreazione] [varbinary](85) NOT NULL," & _
  "	[DataCreazione] [datetime] NOT NULL" & _
  "	) ON [PRIMARY]"
  End Function

  ''' <summary>
  ''' The key columns are the same as in 3.0.2, so rows copied from the old table are already unique
  ''' on them and satisfy the key when it is added after the copy.
  ''' </summary>
  Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
      Return _
  " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" & _
  "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" & _
  "  (" & _
  "  [SIDOrganizzazione] ASC," & _
  "  [SIDGruppoDiServizi] ASC," & _
  "  [SIDServizioEnterprise] ASC" & _
  "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
  End Function

  ''' <summary>
  ''' XACT_ABORT ON makes a run-time error roll back the whole transaction, so a failed copy never
  ''' leaves the original dropped. An existing table goes through these steps in order: create
  ''' Tmp_&lt;name&gt;, copy rows, drop the original, rename the copy, add the key.
  ''' </summary>
  Public Overrides Function ScriptServicePack_3_5_0() As String
      MyBase.ScriptServicePack_3_5_0()
      Dim Versione As New System.Version(3, 5, 0)

      Dim ScriptCreaColonne As String = ScriptCreazioneColonne_3_5_0()

      Dim ScriptAggConstraint As String = ScriptAggiuntaConstraint_3_5_0()

      Dim Ris As String

      Ris = "  SET XACT_ABORT ON"
      Ris &= "  BEGIN TRANSACTION"
      Ris &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"
      Ris &= "     BEGIN"
      Ris &= "       PRINT 'Version " & Versione.ToString & " - Creazione oggetto " & NomeOggetto & "'"
      Ris &= "       CREATE TABLE dbo." & NomeOggetto & ScriptCreaColonne
      Ris &= "       " & ScriptAggConstraint
      Ris &= "     END"
      Ris &= "   ELSE"
      Ris &= "     BEGIN"
      Ris &= "       PRINT 'Version " & Versione.ToString & " - Aggiornamento oggetto " & NomeOggetto & "'"
      ' The Tmp_ table is created without a key because PK_<name> still belongs to the original
      ' until it is dropped, and constraint names must be unique within a schema.
      Ris &= "       CREATE TABLE dbo.Tmp_" & NomeOggetto & ScriptCreaColonne
      ' The IF governs only the EXEC that follows. An empty original skips the copy but is still
      ' dropped and replaced.
      Ris &= "       IF EXISTS(SELECT * FROM dbo." & NomeOggetto & ")"
      ' Running the INSERT through EXEC compiles it only when it is reached, so the batch compiles
      ' even when the existing table's columns differ from those named here. Quotes inside are
      ' doubled because the statement is a string literal.
      Ris &= "	        EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " (SIDOrganizzazione, SIDGruppoDiServizi, SIDServizioEnterprise,"
      Ris &= "         TipoIcona,"
      Ris &= "         DescrizioneServizioEnterprise, SwPublic, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto,"
      Ris &= "         SIDFornitoreSupporto, SIDContratto, SIDPriorità, SIDCopertura,"
      Ris &= "         SIDPostazioneProprietario,"
      Ris &= "         AttivaAssistenza, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
      Ris &= "         Health, HealthThreshold, HealthDescription,"
      Ris &= "         SIDFlag1ServizioEnterprise, NoteFlag1ServizioEnterprise, SIDFlag2ServizioEnterprise,"
      Ris &= "         NoteFlag2ServizioEnterprise, SIDFlag3ServizioEnterprise, NoteFlag3ServizioEnterprise, Note,"
      Ris &= "         SIDOperatoreModifica, DataModifica, SIDOperatoreCreazione, DataCreazione)"
      Ris &= "         SELECT SIDOrganizzazione, SIDGruppoDiServizi, SIDServizioEnterprise,"
      ' Every copied row gets this fixed binary literal as TipoIcona, because each new NOT NULL
      ' column needs a value in the SELECT.
      Ris &= "         0x424D360300000000000036000000280000001000000010000000010018000000000000000000C30E0000C30E00000000000000000000FFFFFF8E867C8A81768A81748E85789C9488AFA9A0BDBAB39C8A73FBFAF8C0B1A0F9F8F6B2A08BFFFFFFFFFFFFFFFFFFFFFFFFAAA298B4AA9BB2AA9CB7AFA4C5BFB683F0A475E186C5AF99CBB59EB8A288B59A7DA2886CCCBFB0FFFFFFFFFFFFFFFFFFB6B0A6B9AFA1B9B0A2C1B9AED2CEC69CAF88C9B9A0E5D0BCDAC2AAC1AA93CBB39AB49C82B19F89B5A38DFFFFFFFFFFFFBAB3AABDB4A6BEB5A7C7C0B5D8D5CECEC7BCE1CEBCD0BBA3B09B84F7F5F2C4AF96C6AE949F886CFBFAF8FFFFFFFFFFFFBCB7AFC2B9ABC3BBAECCC6BBDBD8D1B5A084E6D3C0B29B7FF2EFEBFFFFFFFAF8F6BEA488B79C7FB19A7FFFFFFFFFFFFFBFBAB3C6BDAFC7BEB1CFC8BDDDDAD3D5CFC6EBDACACAB7A0A28D74EFEBE7C4B099BFA486B89C7FF6F4F1FFFFFFFFFFFFC1BDB8C9C1B2CBC2B5D0C9BFDEDAD3B59F83C2A98EDFCDBCCBB7A1A48D70C2AC92D5C1A8BCA082A4896AFFFFFFFFFFFFC4C0BBCAC1B3CCC3B6D0C8BCD9D4CBE1DDD6C5B7A4BEA68BEADACAD9C4ADCFBBA1B9A082D7CAB9FFFFFFFFFFFFFFFFFFC6C3C0948C83878079807B74948F88B3AFAAC5C2BCB09574F4F1ECBCA589F5F1EDB09574FFFFFFFFFFFFFFFFFFFFFFFFC8C6C2F0EDE3F0EDE3EEECE2EEECE2F0EDE4F1F0E9C7C3BCFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFCBC8C5F0EDE3F0EDE3EFECE1EDEBE1EDEAE0EDEBE1AFA79CFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFCBC9C7A29E988A868178736F7D766F857F76928A7EA29889FFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFCCCAC8F6F4ECF5F3E9EFEDE0E8E5D4E4DFCEE0DBCA9F9686FFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFCCCAC8F9F7EFF8F7EEF5F5EAEDEBE1E8E5D4E1DCCBA69C8DFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFCCCAC8D3CDB95C4E265C4E26333331333331D3CDB9AAA193FFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFCCCAC8CCCAC8CAC9C6C6C3BFC1BCB7BBB5ADB4ACA2ACA497FFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFF,"
      ' Values map to target columns by position. SwPublic gets 0, and the old SIDFornitore value
      ' lands in SIDFornitoreSupporto.
      Ris &= "         DescrizioneServizioEnterprise, 0, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto,"
      Ris &= "         SIDFornitore, SIDContratto, SIDPriorità, SIDCopertura,"
      Ris &= "         SIDPostazioneProprietario,"
      ' Both support-group type columns get the same fixed GUID literal; the doubled quotes become
      ' single quotes when EXEC runs.
      Ris &= "         AttivaAssistenza, ''00000000-0000-0000-0000-000000000001'', ''00000000-0000-0000-0000-000000000001'', SIDGruppoSupporto,"
      ' Health starts at 100 and HealthThreshold at 0, and '''' becomes '' inside the executed
      ' text, giving an empty HealthDescription.
      Ris &= "         100, 0, '''',"
      Ris &= "         SIDFlag1ServizioEnterprise, NoteFlag1ServizioEnterprise, SIDFlag2ServizioEnterprise,"
      Ris &= "         NoteFlag2ServizioEnterprise, SIDFlag3ServizioEnterprise, NoteFlag3ServizioEnterprise, Note,"
      Ris &= "         SIDOperatoreModifica, DataModifica, SIDOperatoreCreazione, DataCreazione"
      ' HOLDLOCK TABLOCKX holds an exclusive lock on the old table until the transaction ends, so
      ' no row can change between the copy and the DROP.
      Ris &= "         FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
      Ris &= "       IF @@ERROR <> 0 BEGIN ROLLBACK TRANSACTION; RETURN; END"
      Ris &= "       DROP TABLE dbo." & NomeOggetto
      ' The rename restores the original table name. The key is added after it, so its name is
      ' built from the final table name.
      Ris &= "       EXECUTE sp_rename N'dbo.Tmp_" & NomeOggetto & "', N'" & NomeOggetto & "', 'OBJECT' "
      Ris &= "       " & ScriptAggConstraint
      Ris &= "     END"
      Ris &= " COMMIT"

      Return Ris
  End Function

End Class
