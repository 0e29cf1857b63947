' Generates T-SQL for PostazioniLogModificheValori, which keeps old and new values per changed
' field code of a logged workstation change. The values go in separate varbinary, string and, from
' 3.5.1, datetime columns. The 3.5.0 script only creates the table when it is missing. The 3.5.1
' script either creates it with the wider column list or, when it exists, rebuilds it. The rebuild
' creates a Tmp_ copy with the new columns, copies the rows across, drops the old table, renames
' the copy and re-adds the primary key.
Imports System.Data.SqlClient

Public Class Tabella_PostazioniLogModificheValori
  Inherits ElementoDatabaseGenerico

#Region " Costruttori "

  Public Sub New(ByVal VersioneSchema As Version)
    MyBase.New(VersioneSchema)
    Me.TipoOggetto_inherited = TipoOggetto.TABELLA
    Me.NomeOggetto_inherited = "PostazioniLogModificheValori"
    Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
  End Sub

#End Region

#Region " Proprieta' rentador "

#Region " Script principali "

  Public Overrides ReadOnly Property ScriptGrant() As String
    Get
      Dim sSql As String
      sSql = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
      sSql = sSql & "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & CallCenterLanleRix & "]"
      Return sSql
    End Get
  End Property

#End Region

#End Region

#Region " Proprieta' e Metodi specifici per versione "

  ' ***************************************************************************************************
  ' * Versione: 3.5.0
  ' ***************************************************************************************************
  Public Overrides Function ScriptCreazioneColonne_3_5_0() As String

    Dim sSql As String

    ' Every value column is nullable, so a row may hold a single old/new pair and leave the others
    ' NULL.
    sSql = " (" & _
           " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
           " [SIDPostazione] [uniqueidentifier] NOT NULL," & _
           " [ProgressivoModifica] [int] NOT NULL," & _
           " [CodiceCampoModificato] [smallint] NOT NULL," & _
           " [ValoreVarbinaryVecchio] [varbinary](max) NULL," & _
           " [ValoreVarbinaryNuovo] [varbinary](max) NULL," & _
           " [ValoreStringaVecchio] [varchar](max) NULL," & _
           " [ValoreStringaNuovo] [varchar](max) NULL" & _
           "	) ON [PRIMARY]"

    Return sSql
  End Function


  Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String

    Dim sSql As String

    ' CodiceCampoModificato joins the key, so one logged change can hold a row for each field code
    ' but only one row per code.
    sSql = " ALTER TABLE dbo." & Me.NomeOggetto & " ADD CONSTRAINT" & _
           "  PK_" & Me.NomeOggetto & " PRIMARY KEY CLUSTERED" & _
           "  (" & _
           "  [SIDOrganizzazione] ASC," & _
           "  [SIDPostazione] ASC," & _
           "  [ProgressivoModifica] ASC," & _
           "  [CodiceCampoModificato] ASC" & _
           "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
    Return sSql

  End Function

  Public Overrides Function ScriptServicePack_3_5_0() As String

    MyBase.ScriptServicePack_3_5_0()

    Dim objVer As New Version(3, 5, 0)
    Dim sSqlColonne As String = Me.ScriptCreazioneColonne_3_5_0
    Dim sSqlConstraint As String = Me.ScriptAggiuntaConstraint_3_5_0

    Dim sSql As String = "  BEGIN TRANSACTION"
    sSql &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & Me.NomeOggetto_inherited.ToUpper & "')"
    sSql &= "     BEGIN"
    sSql &= "       PRINT 'Versione " & objVer.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'"
    sSql &= "       CREATE TABLE dbo." & Me.NomeOggetto & sSqlColonne
    sSql &= sSqlConstraint
    sSql &= "     END"
    sSql &= "   ELSE"
    sSql &= "     BEGIN"
    sSql &= "       PRINT 'Versione " & objVer.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
    sSql &= "     END"
    sSql &= " COMMIT"

    Return sSql

  End Function


  ' ***************************************************************************************************
  ' * Versione: 3.5.1
  ' ***************************************************************************************************
  Public Overrides Function ScriptCreazioneColonne_3_5_1() As String

    Dim sSql As String

    sSql = " (" & _
           " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
           " [SIDPostazione] [uniqueidentifier] NOT NULL," & _
           " [ProgressivoModifica] [int] NOT NULL," & _
           " [CodiceCampoModificato] [smallint] NOT NULL," & _
           " [ValoreVarbinaryVecchio] [varbinary](max) NULL," & _
           " [ValoreVarbinaryNuovo] [varbinary](max) NULL," & _
           " [ValoreStringaVecchio] [varchar](max) NULL," & _
           " [ValoreStringaNuovo] [varchar](max) NULL," & _
           " [ValoreDataVecchio] [datetime] NULL," & _
           " [ValoreDataNuovo] [datetime] NULL" & _
           "	) ON [PRIMARY]"

    Return sSql
  End Function

  ''' <summary>
  ''' The key is identical to 3.5.0. It is re-added after the rebuild because dropping the old table
  ''' also removes its key.
  ''' </summary>
  Public Overrides Function ScriptAggiuntaConstraint_3_5_1() As String

    Dim sSql As String

    sSql = " ALTER TABLE dbo." & Me.NomeOggetto & " ADD CONSTRAINT" & _
           "  PK_" & Me.NomeOggetto & " PRIMARY KEY CLUSTERED" & _
           "  (" & _
           "  [SIDOrganizzazione] ASC," & _
           "  [SIDPostazione] ASC," & _
           "  [ProgressivoModifica] ASC," & _
           "  [CodiceCampoModificato] ASC" & _
           "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
    Return sSql

  End Function

  Public Overrides Function ScriptServicePack_3_5_1() As String
    MyBase.ScriptServicePack_3_5_1()

    Dim objV As New Version(3, 5, 1)
    Dim sSqlColonne As String = Me.ScriptCreazioneColonne_3_5_1
    Dim sSqlConstraint As String = Me.ScriptAggiuntaConstraint_3_5_1

    ' XACT_ABORT ON makes any runtime error roll back the whole transaction, so a failure during
    ' copy, drop or rename cannot leave the data half moved.
    Dim sSql As String = "  SET XACT_ABORT ON"
    sSql &= "  BEGIN TRANSACTION"
    sSql &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(Me.NomeOggetto) & "')"
    sSql &= "     BEGIN"
    sSql &= "       PRINT 'Version " & objV.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'"
    sSql &= "       CREATE TABLE dbo." & Me.NomeOggetto & sSqlColonne
    sSql &= "       " & sSqlConstraint
    sSql &= "     END"
    sSql &= "   ELSE"
    sSql &= "     BEGIN"
    sSql &= "       PRINT 'Version " & objV.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & "'"
    ' The copy is created with the 3.5.1 columns under a Tmp_ name, so the old table and its rows
    ' stay intact until the copy is filled.
    sSql &= "       CREATE TABLE dbo.Tmp_" & Me.NomeOggetto & sSqlColonne
    ' The copy is skipped when the table is empty; the drop, rename and key still run.
    sSql &= "       IF EXISTS(SELECT * FROM dbo." & Me.NomeOggetto & ")"
    ' Only the eight 3.5.0 columns are listed, so ValoreDataVecchio and ValoreDataNuovo are NULL
    ' in every copied row, which their nullable definition allows. Because it runs through EXEC,
    ' the INSERT text is compiled only when this branch is reached.
    sSql &= "	        EXEC('INSERT INTO dbo.Tmp_" & Me.NomeOggetto & " (SIDOrganizzazione, SIDPostazione,"
    sSql &= "         ProgressivoModifica, CodiceCampoModificato,"
    sSql &= "         ValoreVarbinaryVecchio, ValoreVarbinaryNuovo,"
    sSql &= "         ValoreStringaVecchio, ValoreStringaNuovo)"
    sSql &= "         SELECT SIDOrganizzazione, SIDPostazione,"
    sSql &= "         ProgressivoModifica, CodiceCampoModificato,"
    sSql &= "         ValoreVarbinaryVecchio, ValoreVarbinaryNuovo,"
    sSql &= "         ValoreStringaVecchio, ValoreStringaNuovo"
    ' HOLDLOCK TABLOCKX takes an exclusive table lock kept until COMMIT, so no rows can be added
    ' between the copy and the drop.
    sSql &= "         FROM dbo." & Me.NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
    sSql &= "       DROP TABLE dbo." & Me.NomeOggetto
    ' The rename must follow the drop, since both tables cannot hold the same name at once.
    sSql &= "       EXECUTE sp_rename N'dbo.Tmp_" & Me.NomeOggetto & "', N'" & Me.NomeOggetto & "', 'OBJECT' "
    ' The key is added after the rename so it is created as PK_PostazioniLogModificheValori on the
    ' final table. Constraint names are unique per schema, so adding it while the old table still
    ' held that name would collide.
    sSql &= "       " & sSqlConstraint
    sSql &= "     END"
    sSql &= " COMMIT"

    Return sSql
  End Function

#End Region

End Class
