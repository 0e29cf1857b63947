' Produces the T-SQL that creates the QueryRentadorRegioni table, keyed by SIDRegione, and grants
' read access to it. There is one override group for each of 2.5.9, 3.0.0 and 3.5.0. Each
' service-pack method takes that version's column list and primary-key statement and builds a
' batch that creates the table only when no object with its name exists. The column definitions
' and the clustered key are identical across the three versions.
Imports LanleRix.StoredProcedures.FunzioniComuni35

''' <summary>
''' Describes the QueryRentadorRegioni table to the versioned script builder: one override per
''' schema version for columns, primary key and upgrade script, plus the grants.
''' </summary>
Public Class Tabella_QueryRentadorRegioni
  Inherits ElementoDatabaseGenerico

  ''' <summary>
  ''' Sets the object kind to table, the name to QueryRentadorRegioni and the creation version to
  ''' 2.5.0. The name drives the check, the CREATE TABLE and the PK_ name.
  ''' </summary>
  Sub New(VersioneSchema As Version)
    MyBase.New(VersioneSchema)

    Me.TipoOggetto_inherited = TipoOggetto.TABELLA
    Me.NomeOggetto_inherited = "QueryRentadorRegioni"
    Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)

  End Sub

#Region "Script Grant"
  ''' <summary>
  ''' Emits VIEW DEFINITION for the role in FunzioniComuni35.UtentiPublic and SELECT for the
  ''' supervisor, operator and call-center roles, with a carriage return between the two statements.
  ''' Nothing beyond read access is granted.
  ''' </summary>
  Public Overrides ReadOnly Property ScriptGrant As String
    Get

      Dim StrSql As String

      StrSql = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
      ' All three roles share one SELECT statement, each bracketed and separated by a comma.
      StrSql &= "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], " &
                                                                      "[" & FunzioniComuni35.OperatoriLanleRix & "], " &
                                                                      "[" & FunzioniComuni35.CallCenterLanleRix & "]"

      Return StrSql

    End Get
  End Property

#End Region

  ''' <summary>
  ''' Column list for 2.5.9, appended right after CREATE TABLE dbo.QueryRentadorRegioni, so it opens
  ''' with a space and a bracket. All four columns are NOT NULL.
  ''' </summary>
  Public Overrides Function ScriptCreazioneColonne_2_5_9() As String

    Dim StrSql As String

    ' DescrizioneRegione is char(100), so stored values are space-padded to 100 characters.
    ' varbinary(85) is the size SQL Server uses for login SIDs.
    StrSql = " (" &
             "	[SIDRegione] [uniqueidentifier] NOT NULL," &
             "	[DescrizioneRegione] [char](100) NOT NULL," &
             "	[SIDOperatoreModifica] [varbinary](85) NOT NULL," &
             "	[DataModifica] [datetime] NOT NULL," &
             " ) ON [PRIMARY]"

    Return StrSql

  End Function

  ''' <summary>
  ''' Returns the statement adding the clustered key on SIDRegione. It follows the CREATE TABLE
  ''' directly in the same branch, hence the leading space.
  ''' </summary>
  Public Overrides Function ScriptAggiuntaConstraint_2_5_9() As String
    'NOME CHIAVE PRIMARIA

    Dim StrSql As String

    ' The key name is derived from the table name, e.g. PK_QueryRentadorRegioni. IGNORE_DUP_KEY
    ' = OFF makes a duplicate SIDRegione fail the insert instead of being dropped without
    ' notice.
    StrSql = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
             "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
             "  (" &
             "	  [SIDRegione] ASC" &
             "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

    Return StrSql

  End Function

  ''' <summary>
  ''' 2.5.9 batch. Because it checks only the name, an already existing QueryRentadorRegioni is left
  ''' untouched, whatever its columns.
  ''' </summary>
  Public Overrides Function ScriptServicePack_2_5_9() As String

    MyBase.ScriptServicePack_2_5_9()

    Dim VersioneDaCreare As New Version(2, 5, 9)

    Dim StrSql As String

    Dim StrCreazioneColonne As String = Me.ScriptCreazioneColonne_2_5_9()
    Dim StrAggiuntaConstraint As String = Me.ScriptAggiuntaConstraint_2_5_9()

    ' There are no line breaks between the pieces, so the leading spaces in each piece are what
    ' separate the statements.
    StrSql = "  BEGIN TRANSACTION"
    ' The stored name is upper-cased to 'QUERYRENTADORREGIONI' and compared with upper(name), so
    ' the match ignores case. Any object type with that name blocks the creation.
    StrSql &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
    StrSql &= "     BEGIN"
    ' The message reads Versione 2.5.9 - Creazione oggetto QueryRentadorRegioni.
    StrSql &= "       PRINT 'Versione " & VersioneDaCreare.ToString & " - Creazione oggetto " & NomeOggetto & "'"
    StrSql &= "       CREATE TABLE dbo." & NomeOggetto & StrCreazioneColonne
    ' The key must come after CREATE TABLE, and both sit inside the same BEGIN...END, so neither
    ' runs when the object exists.
    StrSql &= StrAggiuntaConstraint
    StrSql &= "     END"
    StrSql &= "   ELSE"
    StrSql &= "     BEGIN"
    StrSql &= "       PRINT 'Versione " & VersioneDaCreare.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
    StrSql &= "     END"
    ' COMMIT closes the one transaction regardless of which branch ran.
    StrSql &= " COMMIT"

    Return StrSql

  End Function

  ''' <summary>
  ''' Same columns as 2.5.9, so the resulting table is the same for either version.
  ''' </summary>
  Public Overrides Function ScriptCreazioneColonne_3_0_0() As String

    Dim StrSql As String

    StrSql = " (" &
             "	[SIDRegione] [uniqueidentifier] NOT NULL," &
             "	[DescrizioneRegione] [char](100) NOT NULL," &
             "	[SIDOperatoreModifica] [varbinary](85) NOT NULL," &
             "	[DataModifica] [datetime] NOT NULL" &
             "	) ON [PRIMARY]"

    Return StrSql

  End Function

  ''' <summary>
  ''' Same SIDRegione clustered key and PK_ name as 2.5.9.
  ''' </summary>
  Public Overrides Function ScriptAggiuntaConstraint_3_0_0() As String
    'NOME CHIAVE PRIMARIA

    Dim StrSql As String

    StrSql = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
             "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
             "  (" &
             "  [SIDRegione] ASC" &
             "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

    Return StrSql

  End Function

  ''' <summary>
  ''' 3.0.0 batch. On a database where the table exists, it only prints the no-change message.
  ''' </summary>
  Public Overrides Function ScriptServicePack_3_0_0() As String

    MyBase.ScriptServicePack_3_0_0()

    Dim VersioneDaCreare As New Version(3, 0, 0)

    Dim StrSql As String

    Dim StrCreazioneColonne As String = Me.ScriptCreazioneColonne_3_0_0()
    Dim StrAggiuntaConstraint As String = Me.ScriptAggiuntaConstraint_3_0_0()

    StrSql = "  BEGIN TRANSACTION"
    StrSql &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
    StrSql &= "     BEGIN"
    StrSql &= "       PRINT 'Versione " & VersioneDaCreare.ToString & " - Creazione oggetto " & NomeOggetto & "'"
    StrSql &= "       CREATE TABLE dbo." & NomeOggetto & StrCreazioneColonne
    StrSql &= StrAggiuntaConstraint
    StrSql &= "     END"
    StrSql &= "   ELSE"
    StrSql &= "     BEGIN"
    StrSql &= "       PRINT 'Versione " & VersioneDaCreare.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
    StrSql &= "     END"
    StrSql &= " COMMIT"

    Return StrSql

  End Function

  ''' <summary>
  ''' Identical to the 3.0.0 list. Changing columns here affects only databases where the table does
  ''' not yet exist.
  ''' </summary>
  Public Overrides Function ScriptCreazioneColonne_3_5_0() As String

    Dim StrSql As String

    StrSql = " (" &
             "	[SIDRegione] [uniqueidentifier] NOT NULL," &
             "	[DescrizioneRegione] [char](100) NOT NULL," &
             "	[SIDOperatoreModifica] [varbinary](85) NOT NULL," &
             "	[DataModifica] [datetime] NOT NULL" &
             "	) ON [PRIMARY]"

    Return StrSql

  End Function

  Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
    'NOME CHIAVE PRIMARIA

    Dim StrSql As String

    StrSql = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
             "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
             "  (" &
             "  [SIDRegione] ASC" &
             "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

    Return StrSql

  End Function

  ''' <summary>
  ''' 3.5.0 batch. The existence check, the two branches and the transaction are the same as in the
  ''' earlier versions.
  ''' </summary>
  Public Overrides Function ScriptServicePack_3_5_0() As String

    MyBase.ScriptServicePack_3_5_0()

    Dim VersioneDaCreare As New Version(3, 5, 0)

    Dim StrSql As String

    Dim StrCreazioneColonne As String = Me.ScriptCreazioneColonne_3_5_0()
    Dim StrAggiuntaConstraint As String = Me.ScriptAggiuntaConstraint_3_5_0()

    StrSql = "  BEGIN TRANSACTION"
    StrSql &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
    StrSql &= "     BEGIN"
    StrSql &= "       PRINT 'Versione " & VersioneDaCreare.ToString & " - Creazione oggetto " & NomeOggetto & "'"
    StrSql &= "       CREATE TABLE dbo." & NomeOggetto & StrCreazioneColonne
    StrSql &= StrAggiuntaConstraint
    StrSql &= "     END"
    StrSql &= "   ELSE"
    StrSql &= "     BEGIN"
    StrSql &= "       PRINT 'Versione " & VersioneDaCreare.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
    StrSql &= "     END"
    StrSql &= " COMMIT"

    Return StrSql

  End Function


End Class
