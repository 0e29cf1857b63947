''' <summary>
''' Generates the versioned SQL Server scripts for the CentriSubCosto table, one level below
''' CentriCosto, with a three-column key. Each ScriptServicePack_x method takes the column text from
''' ScriptCreazioneColonne_x and the key text from ScriptAggiuntaConstraint_x for the same version.
''' It embeds them in a transaction that branches on whether an object named CentriSubCosto exists.
''' For 2.5.9 and 3.0.0, an existing table is only reported. For 3.5.0 it is rebuilt through
''' dbo.Tmp_CentriSubCosto so that the SwDisabled column can be added with value 0 for existing
''' rows.
''' </summary>
Public Class Tabella_CentriSubCosto
  Inherits ElementoDatabaseGenerico

#Region "Metadata"

  Public Sub New(ByVal VersioneSchema As Version)
    MyBase.New(VersioneSchema)

    TipoOggetto_inherited = TipoOggetto.TABELLA
    NomeOggetto_inherited = "CentriSubCosto"
    VersioneDiCreazione_inherited = New Version(2, 5, 0)
  End Sub

#End Region

#Region "Grant"

  Public Overrides ReadOnly Property ScriptGrant() As String
    Get
      Dim sTmp As String

      ' Two statements are built. View-definition rights go to the public role, and SELECT goes to
      ' the supervisor, operator and call-centre roles in a single GRANT.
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

    ' In the 2.5.9 layout the description column carries an explicit Latin1_General_CI_AS
    ' collation. The leading " (" lets the result follow the table name directly.
    sTmp = " (" & _
      vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
      vbTab & "[SIDCentroCosto] [uniqueidentifier] NOT NULL," & _
      vbTab & "[SIDCentroSubCosto] [uniqueidentifier] NOT NULL," & _
      vbTab & "[DescrizioneCentroSubCosto] [char](100) COLLATE Latin1_General_CI_AS NOT NULL," & _
      vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
      vbTab & "[DataModifica] [datetime] NOT NULL," & _
      " ) ON [PRIMARY]"

    Return sTmp
  End Function

    ' Versione 2.5.9
  Public Overrides Function ScriptAggiuntaConstraint_2_5_9() As String
    Dim sTmp As String

    ' The clustered key (SIDOrganizzazione, SIDCentroCosto, SIDCentroSubCosto) makes a sub-centre
    ' ID unique only within its organisation and parent cost centre.
    sTmp = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" & _
      "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" & _
      "  (" & _
        vbTab & "  [SIDOrganizzazione] ASC," & _
        vbTab & "  [SIDCentroCosto] ASC," & _
        vbTab & "  [SIDCentroSubCosto] ASC" & _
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

    ' Creation happens only when no object with this name exists. Otherwise the script just prints
    ' that nothing changed, so re-running 2.5.9 is harmless.
    sTmp = "  BEGIN TRANSACTION"
      ' Upper-casing both sides makes the name test independent of collation case, for example
      ' 'CENTRISUBCOSTO'. Schema and object type are not checked.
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

  Public Overrides Function ScriptCreazioneColonne_3_0_0() As String
    Dim sTmp As String

    ' This matches 2.5.9 except that the COLLATE clause is gone. Only tables created fresh by the
    ' 3.0.0 pack get the database default collation, because existing ones are left as they are.
    sTmp = " (" & _
      vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
      vbTab & "[SIDCentroCosto] [uniqueidentifier] NOT NULL," & _
      vbTab & "[SIDCentroSubCosto] [uniqueidentifier] NOT NULL," & _
      vbTab & "[DescrizioneCentroSubCosto] [char](100) NOT NULL," & _
      vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
      vbTab & "[DataModifica] [datetime] NOT NULL" & _
      vbTab & ") ON [PRIMARY]"

    Return sTmp
  End Function

  Public Overrides Function ScriptAggiuntaConstraint_3_0_0() As String
    Dim sTmp As String

    sTmp = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" & _
      "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" & _
      "  (" & _
        "  [SIDOrganizzazione] ASC," & _
        "  [SIDCentroCosto] ASC," & _
        "  [SIDCentroSubCosto] ASC" & _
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

    ' This has the same create-or-report structure as 2.5.9, using the 3.0.0 column and key text.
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

    ' SwDisabled bit NOT NULL sits after the description. The copy in ScriptServicePack_3_5_0
    ' names its columns explicitly, so column order here does not matter for it. Any further NOT
    ' NULL column must be added to both of its column lists.
    sTmp = " (" & _
      vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
      vbTab & "[SIDCentroCosto] [uniqueidentifier] NOT NULL," & _
      vbTab & "[SIDCentroSubCosto] [uniqueidentifier] NOT NULL," & _
      vbTab & "[DescrizioneCentroSubCosto] [char](100) NOT NULL," & _
      " [SwDisabled] [bit] NOT NULL," & _
      vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
      vbTab & "[DataModifica] [datetime] NOT NULL" & _
      vbTab & ") ON [PRIMARY]"

    Return sTmp
  End Function

  Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
    Dim sTmp As String

    ' The key columns and name (PK_CentriSubCosto) are unchanged from 3.0.0. Only the spacing of
    ' the text differs.
    sTmp = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" & _
      "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" & _
      "  (" & _
      "  [SIDOrganizzazione] ASC," & _
      "  [SIDCentroCosto] ASC," & _
      "  [SIDCentroSubCosto] ASC" & _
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

    ' XACT_ABORT ON turns any run-time error into a full rollback. If the copy fails, the DROP and
    ' sp_rename are undone together with it.
    sTmp = "  SET XACT_ABORT ON"
    sTmp &= "  BEGIN TRANSACTION"
    sTmp &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"
    sTmp &= "     BEGIN"
    sTmp &= "       PRINT 'Version " & VersioneCodice.ToString & " - Creazione oggetto " & NomeOggetto & "'"
    ' Fresh install: the table is created in its 3.5.0 form, then its key is added as a separate
    ' statement.
    sTmp &= "       CREATE TABLE dbo." & NomeOggetto & ScriptTabella
    sTmp &= "       " & ScriptVincoli
    sTmp &= "     END"
    sTmp &= "   ELSE"
    sTmp &= "     BEGIN"
    sTmp &= "       PRINT 'Version " & VersioneCodice.ToString & " - Aggiornamento oggetto " & NomeOggetto & "'"
    ' Upgrade path: a parallel table is built, the data is moved into it, the old table is dropped
    ' and the new one is renamed into place.
    sTmp &= "       CREATE TABLE dbo.Tmp_" & NomeOggetto & ScriptTabella
    ' An empty source table skips the copy entirely. The INSERT sits inside EXEC so that it is
    ' parsed and compiled only when this branch executes.
    sTmp &= "       IF EXISTS(SELECT * FROM dbo." & NomeOggetto & ")"
    sTmp &= "         EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " (SIDOrganizzazione, SIDCentroCosto, SIDCentroSubCosto,"
    sTmp &= "                 DescrizioneCentroSubCosto, SwDisabled, SIDOperatoreModifica, DataModifica)"
    sTmp &= "                 SELECT SIDOrganizzazione, SIDCentroCosto, SIDCentroSubCosto,"
    ' The 0 in place of SwDisabled gives every pre-3.5.0 row the value 0 in the new NOT NULL
    ' column.
    sTmp &= "                   DescrizioneCentroSubCosto, 0, SIDOperatoreModifica, DataModifica"
    ' The exclusive table lock, held by HOLDLOCK until COMMIT, stops concurrent writers from
    ' adding rows that the copy would miss before the DROP.
    sTmp &= "               FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
    ' Dropping first frees both the table name for sp_rename and the constraint name
    ' PK_CentriSubCosto for the ALTER that follows.
    sTmp &= "       DROP TABLE dbo." & NomeOggetto
    sTmp &= "       EXECUTE sp_rename N'dbo.Tmp_" & NomeOggetto & "', N'" & NomeOggetto & "', 'OBJECT' "
    ' The key is applied after the rename, so "dbo.CentriSubCosto" in ScriptVincoli now refers to
    ' the rebuilt table.
    sTmp &= "       " & ScriptVincoli
    sTmp &= "     END"
    sTmp &= " COMMIT"

    Return sTmp
  End Function

#End Region

End Class
