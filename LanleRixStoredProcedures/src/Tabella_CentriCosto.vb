''' <summary>
''' Generates the versioned SQL Server scripts for the CentriCosto table. For each schema version, a
''' column-list builder and a primary-key builder feed a ScriptServicePack_x method. That method
''' wraps them in one transaction and branches on whether the table already exists. Versions 2.5.9
''' and 3.0.0 only create a missing table and leave an existing one alone. Version 3.5.0 also
''' rebuilds an existing table to add the SwDisabled column, copying rows through a temporary table.
''' The grant script is independent of version.
''' </summary>
Public Class Tabella_CentriCosto
  Inherits ElementoDatabaseGenerico

#Region "Metadata"

  Public Sub New(ByVal VersioneSchema As Version)
    MyBase.New(VersioneSchema)

    TipoOggetto_inherited = TipoOggetto.TABELLA
    NomeOggetto_inherited = "CentriCosto"
    VersioneDiCreazione_inherited = New Version(2, 5, 0)
  End Sub

#End Region

#Region "Grant"

  ''' <summary>
  ''' The public role may only see the definition. The three LanleRix roles may also read rows.
  ''' </summary>
  Public Overrides ReadOnly Property ScriptGrant() As String
    Get
      Dim sTmp As String

      sTmp = "grant view definition on " & _
        "[dbo].[" & NomeOggetto & "] " & _
        "to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
      sTmp = sTmp & "grant select on " & _
        "[dbo].[" & NomeOggetto & "] " & _
        "to [" & FunzioniComuni35.SupervisoriLanleRix & "], " & _
             "[" & FunzioniComuni35.OperatoriLanleRix & "], " & _
             "[" & FunzioniComuni35.CallCenterLanleRix & "]"

      Return sTmp
    End Get
  End Property

#End Region

#Region "Scripting - Creazione Tabella"

  ' Versione 2.5.9
  Public Overrides Function ScriptCreazioneColonne_2_5_9() As String
    Dim sTmp As String

    ' The 2.5.9 layout pins the description column to Latin1_General_CI_AS. The text opens with a
    ' parenthesis so it can be appended straight after "CREATE TABLE dbo.CentriCosto".
    sTmp = " (" & _
      " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
      " [SIDCentroCosto] [uniqueidentifier] NOT NULL," & _
      " [DescrizioneCentroCosto] [char](100) COLLATE Latin1_General_CI_AS NOT NULL," & _
      " [SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
      " [DataModifica] [datetime] NOT NULL" & _
      " ) ON [PRIMARY]"

    Return sTmp
  End Function

    ' Versione 2.5.9
  Public Overrides Function ScriptAggiuntaConstraint_2_5_9() As String
    Dim sTmp As String

    ' The key is the pair (SIDOrganizzazione, SIDCentroCosto), so the same cost-centre ID may
    ' repeat across organisations but not within one. The constraint is named PK_CentriCosto.
    sTmp = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" & _
      "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" & _
      "  (" & _
        "   [SIDOrganizzazione] ASC," & _
        "   [SIDCentroCosto] ASC" & _
      "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

    Return sTmp
  End Function

#End Region

#Region "Scripting - ServicePack"

  ' Versione 2.5.9
  Public Overrides Function ScriptServicePack_2_5_9() As String
    MyBase.ScriptServicePack_2_5_9()

    Dim VersioneCodice As New Version(2, 5, 9)
    Dim ScriptTabella As String
    Dim ScriptVincoli As String
    Dim sTmp As String

    ScriptTabella = ScriptCreazioneColonne_2_5_9()
    ScriptVincoli = ScriptAggiuntaConstraint_2_5_9()

    ' Running the pack again is harmless. If the table exists, only a message is printed and
    ' nothing is changed.
    sTmp = "  BEGIN TRANSACTION"
      ' Both sides are upper-cased, so the match ignores the collation's case rules; "CentriCosto"
      ' is compared as 'CENTRICOSTO'. The query filters on name only, so an object of any type or
      ' schema with that name takes the ELSE branch.
      sTmp &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
      sTmp &= "     BEGIN"
      sTmp &= "       PRINT 'Versione " & VersioneCodice.ToString & " - Creazione oggetto " & NomeOggetto & "'"
      ' The column text and the ALTER TABLE are concatenated without a separator. T-SQL accepts
      ' this because the ALTER starts a new statement.
      sTmp &= "       CREATE TABLE dbo." & NomeOggetto & ScriptTabella & ScriptVincoli
      sTmp &= "     END"
      sTmp &= "   ELSE"
      sTmp &= "     BEGIN"
      sTmp &= "       PRINT 'Versione " & VersioneCodice.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
      sTmp &= "     END"
      sTmp &= " COMMIT"

    Return sTmp
  End Function

  Public Overrides Function ScriptCreazioneColonne_3_0_0() As String
    Dim sTmp As String

    ' The 3.0.0 layout drops the COLLATE clause, so a table created by this pack uses the database
    ' default collation. A table already created by 2.5.9 keeps Latin1_General_CI_AS, because the
    ' 3.0.0 ELSE branch alters nothing.
    sTmp = " (" & _
      vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
      " [SIDCentroCosto] [uniqueidentifier] NOT NULL," & _
      " [DescrizioneCentroCosto] [char](100) NOT NULL," & _
      " [SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
      " [DataModifica] [datetime] NOT NULL" & _
      vbTab & ") ON [PRIMARY]"

    Return sTmp
  End Function

  Public Overrides Function ScriptAggiuntaConstraint_3_0_0() As String
    Dim sTmp As String

    sTmp = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" & _
      "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" & _
      "  (" & _
        "  [SIDOrganizzazione] ASC," & _
        "  [SIDCentroCosto] ASC" & _
      "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

    Return sTmp
  End Function

  ' Versione 3.0.0
  Public Overrides Function ScriptServicePack_3_0_0() As String
    MyBase.ScriptServicePack_3_0_0()

    Dim VersioneCodice As New Version(3, 0, 0)
    Dim ScriptTabella As String
    Dim ScriptVincoli As String
    Dim sTmp As String

    ScriptTabella = ScriptCreazioneColonne_3_0_0()
    ScriptVincoli = ScriptAggiuntaConstraint_3_0_0()

    ' This has the same create-if-absent shape as 2.5.9, with the 3.0.0 builders and version text.
    sTmp = "  BEGIN TRANSACTION"
      sTmp &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
      sTmp &= "     BEGIN"
      sTmp &= "       PRINT 'Versione " & VersioneCodice.ToString & " - Creazione oggetto " & NomeOggetto & "'"
      sTmp &= "       CREATE TABLE dbo." & NomeOggetto & ScriptTabella & ScriptVincoli
      sTmp &= "     END"
      sTmp &= "   ELSE"
      sTmp &= "     BEGIN"
      sTmp &= "       PRINT 'Versione " & VersioneCodice.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
      sTmp &= "     END"
      sTmp &= " COMMIT"

    Return sTmp
  End Function

  ' Versione 3.5.0
  Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
    Dim sTmp As String

    ' SwDisabled is added as bit NOT NULL with no default. Any new NOT NULL column here must also
    ' appear in both column lists of the copy in ScriptServicePack_3_5_0, or the INSERT fails for
    ' lack of a value.
    sTmp = " (" & _
      " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
      " [SIDCentroCosto] [uniqueidentifier] NOT NULL," & _
      " [DescrizioneCentroCosto] [char](100) NOT NULL," & _
      " [SwDisabled] [bit] NOT NULL," & _
      " [SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
      " [DataModifica] [datetime] NOT NULL" & _
      vbTab & ") ON [PRIMARY]"

    Return sTmp
  End Function

  Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
    Dim sTmp As String

    ' Creation and rebuild both use this constraint. In the rebuild it runs after the old table
    ' has been dropped, so the name PK_CentriCosto is free again.
    sTmp = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" & _
      "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" & _
      "  (" & _
      "  [SIDOrganizzazione] ASC," & _
      "  [SIDCentroCosto] ASC" & _
      "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

    Return sTmp
  End Function

  ' Versione 3.5.0
  Public Overrides Function ScriptServicePack_3_5_0() As String
    MyBase.ScriptServicePack_3_5_0()

    Dim VersioneCodice As New Version(3, 5, 0)
    Dim ScriptTabella As String
    Dim ScriptVincoli As String
    Dim sTmp As String

    ScriptTabella = ScriptCreazioneColonne_3_5_0()
    ScriptVincoli = ScriptAggiuntaConstraint_3_5_0()

    ' With XACT_ABORT ON, a run-time error in the copy, drop or rename rolls back the whole
    ' transaction. The original table is then not left dropped with its data only in
    ' Tmp_CentriCosto.
    sTmp = "  SET XACT_ABORT ON"
    sTmp &= "  BEGIN TRANSACTION"
    sTmp &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"
    sTmp &= "     BEGIN"
    sTmp &= "       PRINT 'Version " & VersioneCodice.ToString & " - Creazione oggetto " & NomeOggetto & "'"
    ' New-install branch. The table is created directly in its 3.5.0 shape and the key is added
    ' right after.
    sTmp &= "       CREATE TABLE dbo." & NomeOggetto & ScriptTabella
    sTmp &= "       " & ScriptVincoli
    sTmp &= "     END"
    sTmp &= "   ELSE"
    sTmp &= "     BEGIN"
    sTmp &= "       PRINT 'Version " & VersioneCodice.ToString & " - Aggiornamento oggetto " & NomeOggetto & "'"
    ' Upgrade branch. The 3.5.0 table is built as dbo.Tmp_CentriCosto, filled from the old table,
    ' then swapped in under the real name.
    sTmp &= "       CREATE TABLE dbo.Tmp_" & NomeOggetto & ScriptTabella
    ' The copy is skipped when the old table has no rows. Inside EXEC the INSERT is compiled only
    ' when this branch actually runs.
    sTmp &= "       IF EXISTS(SELECT * FROM dbo." & NomeOggetto & ")"
    sTmp &= "         EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " (SIDOrganizzazione, SIDCentroCosto,"
    sTmp &= "                 DescrizioneCentroCosto, SwDisabled, SIDOperatoreModifica, DataModifica)"
    sTmp &= "                 SELECT SIDOrganizzazione, SIDCentroCosto,"
    ' The literal 0 fills the new SwDisabled column, so every migrated row gets SwDisabled = 0.
    sTmp &= "                   DescrizioneCentroCosto, 0, SIDOperatoreModifica, DataModifica"
    ' TABLOCKX with HOLDLOCK keeps an exclusive lock on the old table until COMMIT, so no rows can
    ' change between the copy and the DROP.
    sTmp &= "               FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
    ' The old table is dropped before the rename so that the name CentriCosto is free for
    ' sp_rename to use.
    sTmp &= "       DROP TABLE dbo." & NomeOggetto
    sTmp &= "       EXECUTE sp_rename N'dbo.Tmp_" & NomeOggetto & "', N'" & NomeOggetto & "', 'OBJECT' "
    ' The key is added last, against the renamed table. The drop has already removed the old
    ' PK_CentriCosto.
    sTmp &= "       " & ScriptVincoli
    sTmp &= "     END"
    sTmp &= " COMMIT"

    Return sTmp
  End Function

#End Region

End Class
