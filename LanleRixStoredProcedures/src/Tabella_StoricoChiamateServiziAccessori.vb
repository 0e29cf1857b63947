' Generates the scripts for the StoricoChiamateServiziAccessori history table over three schema
' versions. Each version has a column helper, a primary-key helper and a ScriptServicePack method
' that combines them in one transaction. The 2.5.9 and 3.0.0 scripts create the table when it is
' missing and otherwise only print a message. The 3.5.0 script also rebuilds an existing table to
' add SIDTipoChiamata as the second key column. ScriptGrant is shared by all versions and returns
' two grant statements in one string.
#Region " Imports "

Imports LanleRix.StoredProcedures.FunzioniComuni35

#End Region

Public Class Tabella_StoricoChiamateServiziAccessori
  Inherits ElementoDatabaseGenerico

  Public Sub New(VersioneSchema As Version)
    MyBase.New(VersioneSchema)

    TipoOggetto_inherited = TipoOggetto.TABELLA
    NomeOggetto_inherited = "StoricoChiamateServiziAccessori"
    VersioneDiCreazione_inherited = New Version("2.5.0")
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
  ''' Column list used by ScriptServicePack_2_5_9. It is appended straight after CREATE TABLE
  ''' dbo.&lt;name&gt;, so it must start with the opening parenthesis.
  ''' </summary>
  Public Overrides Function ScriptCreazioneColonne_2_5_9() As String

    Return " (" &
      vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
      vbTab & "[AnnoRiferimento] [smallint] NOT NULL," &
      vbTab & "[NumeroChiamata] [int] NOT NULL," &
      vbTab & "[SIDServizioAccessorio] [uniqueidentifier] NOT NULL," &
      vbTab & "[ServizioAccessorioQuantità] [smallint] NOT NULL," &
      vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," &
      vbTab & "[DataModifica] [datetime] NOT NULL," &
      " ) ON [PRIMARY]"

  End Function

  ''' <summary>
  ''' This key allows only one row per SIDServizioAccessorio for a given organization, year and
  ''' number; a second row with the same four values violates the key.
  ''' </summary>
  Public Overrides Function ScriptAggiuntaConstraint_2_5_9() As String

    Return " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
           "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
           "  (" &
           vbTab & "  [SIDOrganizzazione] ASC," &
           vbTab & "  [AnnoRiferimento] ASC," &
           vbTab & "  [NumeroChiamata] ASC," &
           vbTab & "  [SIDServizioAccessorio] ASC" &
           "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

  End Function

  ''' <summary>
  ''' Both branches run inside BEGIN TRANSACTION…COMMIT. An existing table is not altered, so
  ''' rerunning the script changes nothing.
  ''' </summary>
  Public Overrides Function ScriptServicePack_2_5_9() As String

    MyBase.ScriptServicePack_2_5_9()

    Dim versioneCreazione As New Version("2.5.9")

    Dim stmColonne = ScriptCreazioneColonne_2_5_9()
    Dim stmConstraint = ScriptAggiuntaConstraint_2_5_9()

    Dim Script As String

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

  ''' <summary>
  ''' Same columns as the 2.5.9 list; ScriptServicePack_3_0_0 uses it only when the table does not
  ''' exist yet.
  ''' </summary>
  Public Overrides Function ScriptCreazioneColonne_3_0_0() As String

    Return " (" &
      vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
      vbTab & "[AnnoRiferimento] [smallint] NOT NULL," &
      vbTab & "[NumeroChiamata] [int] NOT NULL," &
      vbTab & "[SIDServizioAccessorio] [uniqueidentifier] NOT NULL," &
      vbTab & "[ServizioAccessorioQuantità] [smallint] NOT NULL," &
      vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," &
      vbTab & "[DataModifica] [datetime] NOT NULL" &
      vbTab & ") ON [PRIMARY]"

  End Function

  Public Overrides Function ScriptAggiuntaConstraint_3_0_0() As String

    Return " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
           "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
           "  (" &
           "  [SIDOrganizzazione] ASC," &
           "  [AnnoRiferimento] ASC," &
           "  [NumeroChiamata] ASC," &
           "  [SIDServizioAccessorio] ASC" &
           "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

  End Function

  ''' <summary>
  ''' As in the 2.5.9 script, an existing table is left unchanged, so a database that already has
  ''' the 2.5.9 layout keeps it until the 3.5.0 rebuild.
  ''' </summary>
  Public Overrides Function ScriptServicePack_3_0_0() As String

    MyBase.ScriptServicePack_3_0_0()

    Dim versioneCreazione As New Version("3.0.0")

    Dim stmColonne = ScriptCreazioneColonne_3_0_0()
    Dim stmConstraint = ScriptAggiuntaConstraint_3_0_0()

    Dim Script As String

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

  ''' <summary>
  ''' In the 3.5.0 layout, SIDTipoChiamata comes after SIDOrganizzazione. The rebuild below lists
  ''' columns by name, so their order here only sets the physical column order of the new table.
  ''' </summary>
  Public Overrides Function ScriptCreazioneColonne_3_5_0() As String

    Return " (" &
      vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
      vbTab & "[SIDTipoChiamata] [uniqueidentifier] NOT NULL," &
      vbTab & "[AnnoRiferimento] [smallint] NOT NULL," &
      vbTab & "[NumeroChiamata] [int] NOT NULL," &
      vbTab & "[SIDServizioAccessorio] [uniqueidentifier] NOT NULL," &
      vbTab & "[ServizioAccessorioQuantità] [smallint] NOT NULL," &
      vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," &
      vbTab & "[DataModifica] [datetime] NOT NULL" &
      vbTab & ") ON [PRIMARY]"

  End Function

  ''' <summary>
  ''' Adding SIDTipoChiamata keeps old rows unique because the rebuild gives them all one constant
  ''' value. For example, (Org, 2019, 7, S1) becomes (Org, &lt;constant&gt;, 2019, 7, S1).
  ''' </summary>
  Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String

    Return " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
      "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
      "  (" &
      "  [SIDOrganizzazione] ASC," &
      "  [SIDTipoChiamata] ASC," &
      "  [AnnoRiferimento] ASC," &
      "  [NumeroChiamata] ASC," &
      "  [SIDServizioAccessorio] ASC" &
      "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

  End Function

  Public Overrides Function ScriptServicePack_3_5_0() As String

    MyBase.ScriptServicePack_3_5_0()

    Dim Script As String

    Dim versioneCreazione As New Version("3.5.0")

    Dim stmColonne = ScriptCreazioneColonne_3_5_0()
    Dim stmConstraint = ScriptAggiuntaConstraint_3_5_0()

    ' XACT_ABORT ON makes any runtime error roll back the whole rebuild, including the DROP TABLE.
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
    ' The copy is created without its key. PK_<name> is still taken by the original table until
    ' the DROP, so the constraint is added after sp_rename.
    Script += "       " & "CREATE TABLE dbo.Tmp_" & NomeOggetto & stmColonne
    ' On an empty table the copy is skipped, but the drop and rename still run, so this branch
    ' always rebuilds the table with the 3.5.0 columns.
    Script += "       " & "IF EXISTS(SELECT * FROM dbo." & NomeOggetto & ")"
    Script += vbTab & "        " & "BEGIN"
    ' EXEC defers compiling the INSERT until dbo.Tmp_ exists. The doubled quotes yield single
    ' quotes inside the dynamic SQL, and every copied row receives the same fixed SIDTipoChiamata.
    Script += "           " & "EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
    Script += "                   SIDServizioAccessorio, ServizioAccessorioQuantità, SIDOperatoreModifica, DataModifica)"
    Script += "                   SELECT SIDOrganizzazione, ''00000000-0000-0000-0000-000000000001'', AnnoRiferimento, NumeroChiamata,"
    Script += "                     SIDServizioAccessorio, ServizioAccessorioQuantità, SIDOperatoreModifica, DataModifica"
    ' TABLOCKX with HOLDLOCK keeps the original table exclusively locked until COMMIT, so no
    ' change can slip in between the copy and the DROP.
    Script += "                     FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
    Script += "         " & "END"
    Script += "       " & "DROP TABLE dbo." & NomeOggetto
    ' sp_rename gives the copy the original name, which the following ALTER TABLE in stmConstraint
    ' refers to.
    Script += "       " & "EXECUTE sp_rename N'dbo.Tmp_" & NomeOggetto & "', N'" & NomeOggetto & "', 'OBJECT' "
    Script += "       " & stmConstraint
    Script += "     " & "END"
    Script += " " & "COMMIT"

    Return Script

  End Function

End Class
