' Generates the SQL Server scripts for the StoricoChiamateCondivisioni history table, which is
' created at schema version 3.5.0. The constructor sets the object kind, name and creation version
' that the base class exposes, and ScriptGrant supplies the permission statements.
' ScriptServicePack_3_5_0 joins the column list and the primary-key statement from the two helper
' functions into one transactional script. That script creates the table only when no object of
' that name exists; otherwise it just prints that nothing changed, so running it again on an
' upgraded database leaves the table as it is.
#Region " Imports "

Imports LanleRix.StoredProcedures.FunzioniComuni35

#End Region

Public Class Tabella_StoricoChiamateCondivisioni
  Inherits ElementoDatabaseGenerico

  Public Sub New(VersioneSchema As Version)
    MyBase.New(VersioneSchema)

    TipoOggetto_inherited = TipoOggetto.TABELLA
    NomeOggetto_inherited = "StoricoChiamateCondivisioni"
    VersioneDiCreazione_inherited = New Version("3.5.0")
  End Sub

  ''' <summary>
  ''' The two grant statements are separated only by vbCr. Unlike the other history tables, select
  ''' goes to supervisors and call center but not to OperatoriLanleRix.
  ''' </summary>
  Public Overrides ReadOnly Property ScriptGrant As String
    Get
      Dim stmGrant As String

      stmGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
      stmGrant += "grant select on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "], [" & CallCenterLanleRix & "]"

      Return stmGrant
    End Get
  End Property

  ''' <summary>
  ''' Returns the parenthesised column list that is appended directly after CREATE TABLE
  ''' dbo.&lt;name&gt;. Every column is NOT NULL, which the primary key over five of them requires.
  ''' </summary>
  Public Overrides Function ScriptCreazioneColonne_3_5_0() As String

    Return " (" &
      vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
      vbTab & "[SIDTipoChiamata] [uniqueidentifier] NOT NULL," &
      vbTab & "[AnnoRiferimento] [smallint] NOT NULL," &
      vbTab & "[NumeroChiamata] [int] NOT NULL," &
      vbTab & "[SIDPostazione] [uniqueidentifier] NOT NULL," &
      vbTab & "[SIDOperatoreCreazione] [varbinary](85) NOT NULL," &
      vbTab & "[DataCreazione] [datetime] NOT NULL" &
      vbTab & ") ON [PRIMARY]"

  End Function

  ''' <summary>
  ''' The clustered key spans five columns, so rows may repeat a given organization, call type, year
  ''' and number as long as SIDPostazione differs.
  ''' </summary>
  Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String

    Return " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
           "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
           "  (" &
           "  [SIDOrganizzazione] ASC," &
           "  [SIDTipoChiamata] ASC," &
           "  [AnnoRiferimento] ASC," &
           "  [NumeroChiamata] ASC," &
           "  [SIDPostazione] ASC" &
           "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

  End Function

  Public Overrides Function ScriptServicePack_3_5_0() As String

    MyBase.ScriptServicePack_3_5_0()

    Dim Script As String

    Dim versioneCreazione As New Version("3.5.0")

    Dim stmColonne = ScriptCreazioneColonne_3_5_0()
    Dim stmConstraint = ScriptAggiuntaConstraint_3_5_0()

    Script = "  " & "BEGIN TRANSACTION"
    ' Comparing upper-cased names keeps the existence check independent of whether the database
    ' collation is case sensitive.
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

End Class
