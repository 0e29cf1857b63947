' Generates T-SQL for TipiFlag3Postazione, a per-organization list of flag types with
' descriptions, plus its grants. The 3.0.2 script creates the table when it is missing and then
' seeds one default row for each row in Organizzazioni; an existing table is left alone. The 3.5.0
' script adds the NOT NULL column SwDisabled. On a new database it simply creates the table. On an
' existing one it rebuilds the table through a Tmp_ copy that sets SwDisabled to 0 on every copied
' row, then drops the old table, renames the copy and re-adds the key.
Imports System.Data.SqlClient

Public Class Tabella_TipiFlag3Postazione
  Inherits ElementoDatabaseGenerico


#Region " Costruttori "

  Public Sub New(ByVal VersioneSchema As Version)
    MyBase.New(VersioneSchema)

    'VERSIONE 3.0.2
    Me.TipoOggetto_inherited = TipoOggetto.TABELLA
    Me.NomeOggetto_inherited = "TipiFlag3Postazione"
    Me.VersioneDiCreazione_inherited = New Version(3, 0, 2)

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
  ' * Versione: 3.0.2
  ' ***************************************************************************************************
  Public Overrides Function ScriptCreazioneColonne_3_0_2() As String

    Dim sSql As String

    ' DescrizioneFlag3Postazione is char(100), so it is padded with spaces to full width.
    sSql = " (" & _
           "	[SIDOrganizzazione][uniqueidentifier] NOT NULL," & _
           "	[SIDFlag3Postazione][uniqueidentifier] NOT NULL," & _
           "	[DescrizioneFlag3Postazione][char](100) NOT NULL," & _
           "	[SIDOperatoreModifica][varbinary](85) NOT NULL," & _
           "	[DataModifica][datetime] NOT NULL" & _
           "	) ON [PRIMARY]"

    Return sSql
  End Function

  ' ***************************************************************************************************
  ' * Versione: 3.0.2
  ' ***************************************************************************************************
  Public Overrides Function ScriptAggiuntaConstraint_3_0_2() As String

    Dim sSql As String

    ' The key (SIDOrganizzazione, SIDFlag3Postazione) lets each organization reuse the same flag
    ' SID, as the seeding below does with one fixed value for all of them.
    sSql = " ALTER TABLE dbo." & Me.NomeOggetto & " ADD CONSTRAINT" & _
           "  PK_" & Me.NomeOggetto & " PRIMARY KEY CLUSTERED" & _
           "  (" & _
           "  [SIDOrganizzazione] ASC," & _
           "  [SIDFlag3Postazione] ASC" & _
           "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
    Return sSql

  End Function

  ' ***************************************************************************************************
  ' * Versione: 3.0.2
  ' ***************************************************************************************************
  Public Overrides Function ScriptServicePack_3_0_2() As String

    MyBase.ScriptServicePack_3_0_2()

    Dim objVer As New Version(3, 0, 2)

    'Recupera i costruttori 
    Dim sSqlColonne As String = Me.ScriptCreazioneColonne_3_0_2
    Dim sSqlConstraint As String = Me.ScriptAggiuntaConstraint_3_0_2

    Dim sSql As String = "  BEGIN TRANSACTION"
    sSql &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(Me.NomeOggetto) & "')"
    sSql &= "     BEGIN"
    sSql &= "       PRINT 'Version " & objVer.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'"
    sSql &= "       CREATE TABLE dbo." & Me.NomeOggetto & sSqlColonne
    sSql &= "       " & sSqlConstraint
    'Cicla sulle organizzazioni inserendo le informazioni
    sSql &= "       EXEC('"
    sSql &= "         DECLARE @SIDOrganizzazione uniqueidentifier"
    ' A read-only cursor walks Organizzazioni one row at a time. With three organizations the loop
    ' inserts three rows that share the fixed flag SID and differ only by organization; with none,
    ' nothing is inserted.
    sSql &= "         DECLARE Cursore CURSOR FOR SELECT SIDOrganizzazione FROM Organizzazioni FOR READ ONLY"
    sSql &= "         OPEN Cursore"
    sSql &= "         FETCH NEXT FROM Cursore INTO @SIDOrganizzazione"
    ' @@FETCH_STATUS is 0 only after a successful fetch, so the loop ends once the cursor moves
    ' past the last organization.
    sSql &= "         WHILE @@FETCH_STATUS = 0"
    sSql &= "           BEGIN"
    sSql &= "             INSERT INTO " & Me.NomeOggetto & " (SIDOrganizzazione, SIDFlag3Postazione, DescrizioneFlag3Postazione, SIDOperatoreModifica, DataModifica)"
    ' The description is taken from the Flag_Postazione_predefinito resource when the script is
    ' built. suser_sid() and getdate() record the login and time of whoever runs the script.
    sSql &= "               VALUES(@SIDOrganizzazione, ''00000000-0000-0000-0000-000000000001'', ''" & My.Resources.Resources.Flag_Postazione_predefinito & "'', suser_sid(), getdate())"
    sSql &= "             FETCH NEXT FROM Cursore INTO @SIDOrganizzazione"
    sSql &= "           END"
    ' Closing and deallocating frees the name Cursore so it can be declared again later in the
    ' same session.
    sSql &= "         CLOSE Cursore"
    sSql &= "         DEALLOCATE Cursore"
    sSql &= "         ')"
    sSql &= "     END"
    sSql &= "   ELSE"
    sSql &= "     BEGIN"
    sSql &= "       PRINT 'Version " & objVer.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
    sSql &= "     END"
    sSql &= " COMMIT"

    Return sSql

  End Function

  ' ***************************************************************************************************
  ' * Versione: 3.5.0
  ' ***************************************************************************************************
  Public Overrides Function ScriptCreazioneColonne_3_5_0() As String

    Dim sSql As String

    ' Adds SwDisabled as bit NOT NULL with no default, so every insert, including the copy below,
    ' must supply a value.
    sSql = " (" & _
           "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
           "	[SIDFlag3Postazione] [uniqueidentifier] NOT NULL," & _
           "	[DescrizioneFlag3Postazione] [char](100) NOT NULL," & _
           "	[SwDisabled] [bit] NOT NULL," & _
           "	[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
           "	[DataModifica] [datetime] NOT NULL" & _
           "	) ON [PRIMARY]"

    Return sSql
  End Function

  Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String

    Dim sSql As String

    sSql = " ALTER TABLE dbo." & Me.NomeOggetto & " ADD CONSTRAINT" & _
           "  PK_" & Me.NomeOggetto & " PRIMARY KEY CLUSTERED" & _
           "  (" & _
           "  [SIDOrganizzazione] ASC," & _
           "  [SIDFlag3Postazione] ASC" & _
           "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
    Return sSql

  End Function

  Public Overrides Function ScriptServicePack_3_5_0() As String

    MyBase.ScriptServicePack_3_5_0()

    Dim objVer As New Version(3, 5, 0)

    'Recupera i costruttori 
    Dim sSqlColonne As String = Me.ScriptCreazioneColonne_3_5_0
    Dim sSqlConstraint As String = Me.ScriptAggiuntaConstraint_3_5_0

    ' XACT_ABORT ON rolls the whole transaction back on any runtime error, so the drop is undone
    ' if a later step fails.
    Dim sSql As String = "  SET XACT_ABORT ON"
    sSql &= "  BEGIN TRANSACTION"
    sSql &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(Me.NomeOggetto) & "')"
    sSql &= "     BEGIN"
    sSql &= "       PRINT 'Version " & objVer.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'"
    sSql &= "       CREATE TABLE dbo." & Me.NomeOggetto & sSqlColonne
    sSql &= "       " & sSqlConstraint
    sSql &= "     END"
    sSql &= "   ELSE"
    sSql &= "     BEGIN"
    sSql &= "       PRINT 'Version " & objVer.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & "'"
    sSql &= "       CREATE TABLE dbo.Tmp_" & Me.NomeOggetto & sSqlColonne
    ' The copy is skipped when the old table has no rows; the rebuild continues regardless.
    sSql &= "       IF EXISTS(SELECT * FROM dbo." & Me.NomeOggetto & ")"
    sSql &= "         EXEC('INSERT INTO dbo.Tmp_" & Me.NomeOggetto & " (SIDOrganizzazione, SIDFlag3Postazione,"
    sSql &= "                 DescrizioneFlag3Postazione, SwDisabled, SIDOperatoreModifica, DataModifica)"
    sSql &= "                 SELECT SIDOrganizzazione, SIDFlag3Postazione,"
    ' The literal 0 fills SwDisabled on each copied row, as the NOT NULL column requires. For
    ' example, a seeded default flag row comes across with SwDisabled = 0.
    sSql &= "                   DescrizioneFlag3Postazione, 0, SIDOperatoreModifica, DataModifica"
    ' An exclusive table lock held until COMMIT stops rows from changing between the copy and the
    ' drop.
    sSql &= "               FROM dbo." & Me.NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
    sSql &= "       DROP TABLE dbo." & Me.NomeOggetto
    sSql &= "       EXECUTE sp_rename N'dbo.Tmp_" & Me.NomeOggetto & "', N'" & Me.NomeOggetto & "', 'OBJECT' "
    ' The key is re-added after the rename, so PK_TipiFlag3Postazione is created on the final
    ' table once the old table and its constraint are gone.
    sSql &= "       " & sSqlConstraint
    sSql &= "     END"
    sSql &= " COMMIT"

    Return sSql

  End Function

#End Region

End Class
