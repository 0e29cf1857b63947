''' <summary>
''' Generates the scripts for the StoricoChiamateChiamateDipendenti table, created at schema version
''' 3.5.0. Each row pairs one call, identified by type SID, year and number within an organization,
''' with a second call identified the same way. The constructor stores the kind, the name and the
''' creation version. ScriptServicePack_3_5_0 joins the column list and the key statement into a
''' transaction that creates the table only if no object of that name exists. ScriptGrant hands out
''' the same rights as for the other tables.
''' </summary>
Public Class Tabella_StoricoChiamateChiamateDipendenti
  Inherits ElementoDatabaseGenerico

  Public Sub New(VersioneSchema As Version)
    MyBase.New(VersioneSchema)
    TipoOggetto_inherited = TipoOggetto.TABELLA
    NomeOggetto_inherited = "StoricoChiamateChiamateDipendenti"
    VersioneDiCreazione_inherited = New Version(3, 5, 0)
  End Sub

  Public Overrides ReadOnly Property ScriptGrant As String
    Get
      Dim Listato As String
      Listato = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
      Listato = Listato & "grant select on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & CallCenterLanleRix & "]"
      Return Listato
    End Get
  End Property

  Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
    Dim Listato As String
    ' SIDOperatoreModifica is varbinary(85), the size of a SQL Server login security identifier.
    ' This differs from the uniqueidentifier used for that column in ServiziAccessori. The year
    ' columns are smallint, which holds values up to 32767.
    Listato = " (" _
            & vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," _
            & vbTab & "[SIDTipoChiamata] [uniqueidentifier] NOT NULL," _
            & vbTab & "[AnnoRiferimento] [smallint] NOT NULL," _
            & vbTab & "[NumeroChiamata] [int] NOT NULL," _
            & vbTab & "[SIDTipoChiamataChiamataDipendente] [uniqueidentifier] NOT NULL," _
            & vbTab & "[AnnoRiferimentoChiamataDipendente] [smallint] NOT NULL," _
            & vbTab & "[NumeroChiamataChiamataDipendente] [int] NOT NULL," _
            & vbTab & "[DataModifica] [datetime] NOT NULL," _
            & vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL" _
            & vbTab & ") ON [PRIMARY]"
    Return Listato
  End Function

  Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
    Dim Listato As String
    ' The key covers all seven identifying columns, so a given pair of calls can be stored only
    ' once per organization, while one call can be paired with many others. DataModifica and
    ' SIDOperatoreModifica stay outside the key.
    Listato = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" _
            & "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" _
            & "  (" _
            & "  [SIDOrganizzazione] ASC," _
            & "  [SIDTipoChiamata] ASC," _
            & "  [AnnoRiferimento] ASC," _
            & "  [NumeroChiamata] ASC," _
            & "  [SIDTipoChiamataChiamataDipendente] ASC," _
            & "  [AnnoRiferimentoChiamataDipendente] ASC," _
            & "  [NumeroChiamataChiamataDipendente] ASC" _
            & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
    Return Listato
  End Function

  Public Overrides Function ScriptServicePack_3_5_0() As String
    MyBase.ScriptServicePack_3_5_0()
    Dim VersioneUpdate As Version = New Version(3, 5, 0)
    Dim ScriptCreazioneColonne As String = ScriptCreazioneColonne_3_5_0()
    Dim ScriptAggiuntaConstraint As String = ScriptAggiuntaConstraint_3_5_0()
    Dim Listato As String = "  BEGIN TRANSACTION"
    ' Upper-casing both sides makes the lookup ignore case; here it compares against
    ' 'STORICOCHIAMATECHIAMATEDIPENDENTI'.
    Listato = Listato & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
    Listato = Listato & "     BEGIN"
    Listato = Listato & "       PRINT 'Versione " & VersioneUpdate.ToString & " - Creazione oggetto " & NomeOggetto & "'"
    Listato = Listato & "       CREATE TABLE dbo." & NomeOggetto & ScriptCreazioneColonne & ScriptAggiuntaConstraint
    Listato = Listato & "     END"
    Listato = Listato & "   ELSE"
    Listato = Listato & "     BEGIN"
    Listato = Listato & "       PRINT 'Versione " & VersioneUpdate.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
    Listato = Listato & "     END"
    Listato = Listato & " COMMIT"
    Return Listato
  End Function

End Class
