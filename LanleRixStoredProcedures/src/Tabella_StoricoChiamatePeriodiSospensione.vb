' Scripts the StoricoChiamatePeriodiSospensione history table across two schema versions. The
' 3.0.0 helpers and ScriptServicePack_3_0_0 create the table, keyed on organization, year, number
' and ProgressivoSospensione, when it is absent. The 3.5.0 helpers add SIDTipoChiamata to both the
' columns and the key. ScriptServicePack_3_5_0 either creates the new layout directly or rebuilds
' an existing table: it copies the rows into a Tmp_ table, drops the original, renames the copy
' and adds the key. Each service-pack script runs inside one transaction built from the helpers of
' its own version.
#Region " Imports "

Imports LanleRix.StoredProcedures.FunzioniComuni35

#End Region

Public Class Tabella_StoricoChiamatePeriodiSospensione
  Inherits ElementoDatabaseGenerico

  Public Sub New(VersioneSchema As Version)
    MyBase.New(VersioneSchema)

    TipoOggetto_inherited = TipoOggetto.TABELLA
    NomeOggetto_inherited = "StoricoChiamatePeriodiSospensione"
    VersioneDiCreazione_inherited = New Version("3.0.0")
  End Sub

  Public Overrides ReadOnly Property ScriptGrant As String
    Get
      Dim stmGrant As String

      stmGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
      stmGrant += "grant select on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & CallCenterLanleRix & "]"

      Return stmGrant
    End Get
  End Property

  ''' <summary>
  ''' Column layout for 3.0.0, without SIDTipoChiamata. The 3.5.0 rebuild copies each of these
  ''' columns by name into the new layout.
  ''' </summary>
  Public Overrides Function ScriptCreazioneColonne_3_0_0() As String

    Return " (" &
      " [SIDOrganizzazione][uniqueidentifier] NOT NULL," &
      " [AnnoRiferimento][smallint] NOT NULL," &
      " [NumeroChiamata][int] NOT NULL," &
      " [ProgressivoSospensione][int] NOT NULL," &
      " [SIDSospensione][uniqueidentifier] NOT NULL," &
      " [DataSospensione][datetime] NOT NULL," &
      " [DataRiattivazione][datetime] NULL," &
      " [SIDOperatoreSospensione][varbinary](85) NOT NULL," &
      " [SIDOperatoreRiattivazione][varbinary](85) NULL" &
      vbTab & ") ON [PRIMARY]"

  End Function

  Public Overrides Function ScriptAggiuntaConstraint_3_0_0() As String

    Return " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
      "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
      "  (" &
      "  [SIDOrganizzazione] ASC," &
      "  [AnnoRiferimento] ASC," &
      "  [NumeroChiamata] ASC," &
      "  [ProgressivoSospensione] ASC" &
      "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

  End Function

  Public Overrides Function ScriptServicePack_3_0_0() As String

    MyBase.ScriptServicePack_3_0_0()

    Dim Script As String

    Dim versioneCreazione As New Version("3.0.0")

    Dim stmColonne = ScriptCreazioneColonne_3_0_0()
    Dim stmConstraint = ScriptAggiuntaConstraint_3_0_0()

    Script = "  " & "BEGIN TRANSACTION"
    Script += "   " & "IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
    Script += "     " & "BEGIN"
    Script += "       " & "PRINT 'Versione " & versioneCreazione.ToString & " - Creazione oggetto " & NomeOggetto & "'"
    Script += "       " & "CREATE TABLE dbo." & NomeOggetto & stmColonne & stmConstraint
    Script += "     " & "END"
    Script += "   " & "ELSE"
    Script += "     " & "BEGIN"
    Script += "       " & "PRINT 'Versione " & versioneCreazione.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
    Script += "     " & "END"
    Script += " " & "COMMIT"

    Return Script

  End Function

  Public Overrides Function ScriptCreazioneColonne_3_5_0() As String

    Return " (" &
      " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
      " [SIDTipoChiamata] [uniqueidentifier] NOT NULL," &
      " [AnnoRiferimento] [smallint] NOT NULL," &
      " [NumeroChiamata] [int] NOT NULL," &
      " [ProgressivoSospensione] [int] NOT NULL," &
      " [SIDSospensione] [uniqueidentifier] NOT NULL," &
      " [DataSospensione] [datetime] NOT NULL," &
      " [DataRiattivazione] [datetime] NULL," &
      " [SIDOperatoreSospensione] [varbinary](85) NOT NULL," &
      " [SIDOperatoreRiattivazione] [varbinary](85) NULL" &
      vbTab & ") ON [PRIMARY]"

  End Function

  ''' <summary>
  ''' SIDTipoChiamata sits second in the key. During the rebuild every existing row receives the
  ''' same SIDTipoChiamata, so rows that were unique on the old four-column key stay unique. For
  ''' example, (Org, 2020, 15, 1) becomes (Org, &lt;constant&gt;, 2020, 15, 1), and no duplicate can
  ''' appear when the key is added.
  ''' </summary>
  Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String

    Return " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
      "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
      "  (" &
      "  [SIDOrganizzazione] ASC," &
      "  [SIDTipoChiamata] ASC," &
      "  [AnnoRiferimento] ASC," &
      "  [NumeroChiamata] ASC," &
      "  [ProgressivoSospensione] ASC" &
      "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

  End Function

  Public Overrides Function ScriptServicePack_3_5_0() As String

    MyBase.ScriptServicePack_3_5_0()

    Dim Script As String

    Dim versioneCreazione As New Version("3.5.0")

    Dim stmColonne = ScriptCreazioneColonne_3_5_0()
    Dim stmConstraint = ScriptAggiuntaConstraint_3_5_0()

    ' With XACT_ABORT ON, any runtime error during the rebuild rolls back the whole transaction,
    ' so a failed copy does not leave the original table dropped.
    Script = "  " & "SET XACT_ABORT ON"
    Script += "  " & "BEGIN TRANSACTION"
    Script += "   " & "IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"
    Script += "     " & "BEGIN"
    Script += "       " & "PRINT 'Version " & versioneCreazione.ToString & " - Creazione oggetto " & NomeOggetto & "'"
    Script += "       " & "CREATE TABLE dbo." & NomeOggetto & stmColonne
    Script += "       " & stmConstraint
    Script += "     " & "END"
    Script += "   " & "ELSE"
    Script += "     " & "BEGIN"
    Script += "       " & "PRINT 'Version " & versioneCreazione.ToString & " - Aggiornamento oggetto " & NomeOggetto & "'"
    ' The copy table gets the 3.5.0 columns but no key yet. The key is added only after the
    ' rename, because PK_<name> still belongs to the original table at this point and constraint
    ' names must be unique in the schema.
    Script += "       " & "CREATE TABLE dbo.Tmp_" & NomeOggetto & stmColonne
    Script += "       " & "IF EXISTS(SELECT * FROM dbo." & NomeOggetto & ")"
    Script += vbTab & "        " & "BEGIN"
    ' Running the INSERT through EXEC compiles it only when this branch executes, after dbo.Tmp_
    ' exists. The doubled quotes produce single quotes inside the dynamic string, and every
    ' existing row gets the same fixed SIDTipoChiamata.
    Script += vbTab & "          " & "EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, ProgressivoSospensione,"
    Script += vbTab & "                  SIDSospensione, DataSospensione, DataRiattivazione, SIDOperatoreSospensione, SIDOperatoreRiattivazione)"
    Script += "                   SELECT SIDOrganizzazione, ''00000000-0000-0000-0000-000000000001'', AnnoRiferimento, NumeroChiamata, ProgressivoSospensione,"
    Script += vbTab & "                    SIDSospensione, DataSospensione, DataRiattivazione, SIDOperatoreSospensione, SIDOperatoreRiattivazione"
    ' HOLDLOCK TABLOCKX keeps an exclusive lock on the original table until COMMIT, so no rows can
    ' be added between the copy and the DROP.
    Script += "                     FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
    Script += "         " & "END"
    Script += "       " & "DROP TABLE dbo." & NomeOggetto
    Script += "       " & "EXECUTE sp_rename N'dbo.Tmp_" & NomeOggetto & "', N'" & NomeOggetto & "', 'OBJECT' "
    Script += "       " & stmConstraint
    Script += "     " & "END"
    Script += " " & "COMMIT"

    Return Script

  End Function

End Class
