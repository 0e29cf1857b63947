''' <summary>
''' Generates the versioned SQL Server scripts for the CentriSubSubCosto table, the third
''' cost-centre level, with a four-column key. The flow is the same for each version. The columns
''' text and key text from the matching builders are spliced into a transaction that checks
''' sys.objects for the name. Versions 2.5.9 and 3.0.0 create the table only when it is absent.
''' Version 3.5.0 also migrates an existing table by copying into dbo.Tmp_CentriSubSubCosto,
''' dropping the original and renaming the copy. The copy sets the new SwDisabled column to 0.
''' </summary>
Public Class Tabella_CentriSubSubCosto
  Inherits ElementoDatabaseGenerico

#Region "Metadata"

  Public Sub New(ByVal VersioneSchema As Version)
    MyBase.New(VersioneSchema)

    TipoOggetto_inherited = TipoOggetto.TABELLA
    NomeOggetto_inherited = "CentriSubSubCosto"
    VersioneDiCreazione_inherited = New Version(2, 5, 0)
  End Sub

#End Region

#Region "Grant"

  ''' <summary>
  ''' The public role may read only the definition. Row access goes to the three LanleRix roles, and
  ''' the two statements are joined by a bare vbCr.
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

    ' The 2.5.9 column layout fixes the description's collation to Latin1_General_CI_AS. The text
    ' is meant to be appended directly to "CREATE TABLE dbo.CentriSubSubCosto".
    sTmp = " (" & _
      " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
      " [SIDCentroCosto] [uniqueidentifier] NOT NULL," & _
      " [SIDCentroSubCosto] [uniqueidentifier] NOT NULL," & _
      " [SIDCentroSubSubCosto] [uniqueidentifier] NOT NULL," & _
      " [DescrizioneCentroSubSubCosto] [char](100) COLLATE Latin1_General_CI_AS NOT NULL," & _
      " [SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
      " [DataModifica] [datetime] NOT NULL," & _
      " ) ON [PRIMARY]"

    Return sTmp
  End Function

    ' Versione 2.5.9
  Public Overrides Function ScriptAggiuntaConstraint_2_5_9() As String
    Dim sTmp As String

    ' The clustered key is the full path (organisation, cost centre, sub-centre, sub-sub-centre),
    ' so a sub-sub-centre ID is unique only under its particular parents.
    sTmp = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" & _
      "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" & _
      "  (" & _
      "   [SIDOrganizzazione] ASC," & _
      "   [SIDCentroCosto] ASC," & _
      "   [SIDCentroSubCosto] ASC," & _
      "   [SIDCentroSubSubCosto] ASC" & _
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

    ' If the table already exists, this version prints a "no change" message and leaves it
    ' untouched, so the script can run more than once.
    sTmp = "  BEGIN TRANSACTION"
      ' The comparison is 'CENTRISUBSUBCOSTO' against the upper-cased name, so case in the stored
      ' name does not matter. Any object type or schema with that name counts as existing.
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

    ' The 3.0.0 columns are the same as 2.5.9 without COLLATE. A table created here takes the
    ' database default collation, while one already present from 2.5.9 keeps its explicit
    ' collation.
    sTmp = " (" & _
      vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
      " [SIDCentroCosto] [uniqueidentifier] NOT NULL," & _
      " [SIDCentroSubCosto] [uniqueidentifier] NOT NULL," & _
      " [SIDCentroSubSubCosto] [uniqueidentifier] NOT NULL," & _
      " [DescrizioneCentroSubSubCosto] [char](100) NOT NULL," & _
      " [SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
      " [DataModifica] [datetime] NOT NULL" & _
      vbTab & ") ON [PRIMARY]"

    Return sTmp
  End Function

  Public Overrides Function ScriptAggiuntaConstraint_3_0_0() As String
    Dim sTmp As String

    ' This builds the same four-column clustered key as 2.5.9, named PK_CentriSubSubCosto.
    sTmp = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" & _
      "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" & _
      "  (" & _
      "  [SIDOrganizzazione] ASC," & _
      "  [SIDCentroCosto] ASC," & _
      "  [SIDCentroSubCosto] ASC," & _
      "  [SIDCentroSubSubCosto] ASC" & _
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

    ' The 3.0.0 pack repeats the 2.5.9 pattern: create when absent, otherwise only print.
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

    ' 3.5.0 adds SwDisabled as bit NOT NULL without a default. Because of that, the rebuild must
    ' supply it explicitly, and any further NOT NULL column needs a matching entry in both lists
    ' of the INSERT below.
    sTmp = " (" & _
      vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
      " [SIDCentroCosto] [uniqueidentifier] NOT NULL," & _
      " [SIDCentroSubCosto] [uniqueidentifier] NOT NULL," & _
      " [SIDCentroSubSubCosto] [uniqueidentifier] NOT NULL," & _
      " [DescrizioneCentroSubSubCosto] [char](100) NOT NULL," & _
      " [SwDisabled] [bit] NOT NULL," & _
      " [SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
      " [DataModifica] [datetime] NOT NULL" & _
      vbTab & ") ON [PRIMARY]"

    Return sTmp
  End Function

  Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
    Dim sTmp As String

    ' The key definition does not change in 3.5.0. It is reused unchanged for both fresh creation
    ' and the rebuilt table.
    sTmp = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" & _
      "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" & _
      "  (" & _
      "  [SIDOrganizzazione] ASC," & _
      "  [SIDCentroCosto] ASC," & _
      "  [SIDCentroSubCosto] ASC," & _
      "  [SIDCentroSubSubCosto] ASC" & _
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

    ' XACT_ABORT ON makes any run-time error roll back the whole transaction. The create, copy,
    ' drop and rename therefore succeed or fail as one unit.
    sTmp = "  SET XACT_ABORT ON"
    sTmp &= "  BEGIN TRANSACTION"
    sTmp &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"
    sTmp &= "     BEGIN"
    sTmp &= "       PRINT 'Version " & VersioneCodice.ToString & " - Creazione oggetto " & NomeOggetto & "'"
    ' When the table is absent, it is created with the 3.5.0 columns and the key statement
    ' follows.
    sTmp &= "       CREATE TABLE dbo." & NomeOggetto & ScriptTabella
    sTmp &= "       " & ScriptVincoli
    sTmp &= "     END"
    sTmp &= "   ELSE"
    sTmp &= "     BEGIN"
    sTmp &= "       PRINT 'Version " & VersioneCodice.ToString & " - Aggiornamento oggetto " & NomeOggetto & "'"
    ' When the table exists, the new layout is created under the Tmp_ prefix alongside it. This
    ' keeps the old rows readable for the copy.
    sTmp &= "       CREATE TABLE dbo.Tmp_" & NomeOggetto & ScriptTabella
    ' The copy runs only when the old table has at least one row. Using EXEC means the INSERT is
    ' compiled at the moment this branch runs.
    sTmp &= "       IF EXISTS(SELECT * FROM dbo." & NomeOggetto & ")"
    sTmp &= "         EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " (SIDOrganizzazione, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto,"
    sTmp &= "                 DescrizioneCentroSubSubCosto, SwDisabled, SIDOperatoreModifica, DataModifica)"
    sTmp &= "                 SELECT SIDOrganizzazione, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto,"
    ' The constant 0 supplies SwDisabled. A migrated row such as one with four key IDs and a
    ' description arrives with SwDisabled = 0 and its other columns unchanged.
    sTmp &= "                   DescrizioneCentroSubSubCosto, 0, SIDOperatoreModifica, DataModifica"
    ' HOLDLOCK with TABLOCKX keeps the old table exclusively locked until COMMIT, so nothing can
    ' be written to it between the copy and the drop.
    sTmp &= "               FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
    ' The drop must come before sp_rename, which needs the name CentriSubSubCosto to be free. It
    ' also removes the old PK_CentriSubSubCosto.
    sTmp &= "       DROP TABLE dbo." & NomeOggetto
    sTmp &= "       EXECUTE sp_rename N'dbo.Tmp_" & NomeOggetto & "', N'" & NomeOggetto & "', 'OBJECT' "
    ' The constraint is added only now. This way it attaches to the renamed table and reuses the
    ' freed key name.
    sTmp &= "       " & ScriptVincoli
    sTmp &= "     END"
    sTmp &= " COMMIT"

    Return sTmp
  End Function

#End Region

End Class
