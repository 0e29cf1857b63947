''' <summary>
''' Covers the TipiWorkInfo table from its creation at 3.0.2 to its removal at 3.5.0. When the table
''' is missing, the 3.0.2 step creates it with its key. In the same branch it seeds one row per
''' organization by walking the Organizzazioni table with a cursor. If the table already exists, the
''' step only prints a message. The 3.5.0 step returns a single DROP TABLE, and its column and key
''' methods return nothing because the table is being removed.
''' </summary>
Public Class Tabella_TipiWorkInfo_ELIMINATA
  Inherits ElementoDatabaseGenerico

  Public Sub New(VersioneSchema As Version)
    MyBase.New(VersioneSchema)
    TipoOggetto_inherited = TipoOggetto.TABELLA
    NomeOggetto_inherited = "TipiWorkInfo"
    VersioneDiCreazione_inherited = New Version(3, 0, 2)
    VersioneDiEliminazione_inherited = New Version(3, 5, 0)
  End Sub

  Public Overrides ReadOnly Property ScriptGrant As String
    Get
      Dim Listato As String
      Listato = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
      Listato = Listato & "grant select on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & CallCenterLanleRix & "]"
      Return Listato
    End Get
  End Property

  Public Overrides Function ScriptCreazioneColonne_3_0_2() As String
    Dim Listato As String
    ' SIDOperatoreModifica is varbinary(85), which matches what suser_sid() returns in the seeding
    ' insert below. DescrizioneTipoWorkInfo is char(100), stored padded with spaces.
    Listato = " (" _
            & " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," _
            & " [SIDTipoWorkInfo] [uniqueidentifier] NOT NULL," _
            & " [DescrizioneTipoWorkInfo] [char](100) NOT NULL," _
            & " [SIDOperatoreModifica] [varbinary](85) NOT NULL," _
            & " [DataModifica] [datetime] NOT NULL" _
            & "	) ON [PRIMARY]"
    Return Listato
  End Function

  Public Overrides Function ScriptAggiuntaConstraint_3_0_2() As String
    Dim Listato As String
    ' The key is organization plus type SID, so each organization can have its own set of types,
    ' and a type SID is unique only within one organization.
    Listato = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" _
            & "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" _
            & "  (" _
            & "  [SIDOrganizzazione] ASC," _
            & "  [SIDTipoWorkInfo] ASC" _
            & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
    Return Listato
  End Function

  Public Overrides Function ScriptServicePack_3_0_2() As String
    MyBase.ScriptServicePack_3_0_2()
    Dim VersioneUpdate As Version = New Version(3, 0, 2)
    Dim ScriptCreazioneColonne As String = ScriptCreazioneColonne_3_0_2()
    Dim ScriptAggiuntaConstraint As String = ScriptAggiuntaConstraint_3_0_2()
    Dim Listato As String = "  BEGIN TRANSACTION"
    ' UCase turns the name into 'TIPIWORKINFO' and upper() folds the stored names, so the match
    ' ignores case.
    Listato = Listato & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"
    Listato = Listato & "     BEGIN"
    Listato = Listato & "       PRINT 'Version " & VersioneUpdate.ToString & " - Creazione oggetto " & NomeOggetto & "'"
    Listato = Listato & "       CREATE TABLE dbo." & NomeOggetto & ScriptCreazioneColonne
    Listato = Listato & "       " & ScriptAggiuntaConstraint
    ' The seeding is passed to EXEC as a string literal. Each single quote inside it is therefore
    ' written as two quotes ('') so that it reaches the inner batch as one quote.
    Listato = Listato & "       EXEC('"
    Listato = Listato & "         DECLARE @SIDOrganizzazione uniqueidentifier"
    ' The READ ONLY cursor reads every organization. If Organizzazioni has no rows, the loop body
    ' never runs and the new table stays empty.
    Listato = Listato & "         DECLARE Cursore CURSOR FOR SELECT SIDOrganizzazione FROM Organizzazioni FOR READ ONLY"
    Listato = Listato & "         OPEN Cursore"
    Listato = Listato & "         FETCH NEXT FROM Cursore INTO @SIDOrganizzazione"
    ' @@FETCH_STATUS stays 0 while each FETCH returns a row. The FETCH at the end of the body is
    ' what moves the loop to the next organization.
    Listato = Listato & "         WHILE @@FETCH_STATUS = 0"
    Listato = Listato & "           BEGIN"
    Listato = Listato & "             INSERT INTO " & NomeOggetto & " (SIDOrganizzazione, SIDTipoWorkInfo, DescrizioneTipoWorkInfo, SIDOperatoreModifica, DataModifica)"
    ' Each organization gets a row with the same fixed SIDTipoWorkInfo and the description from
    ' the resource Tipo_WorkInfo_predefinito. suser_sid() records the login and getdate() the
    ' time. With three organizations this inserts three rows, and the key stays unique because
    ' SIDOrganizzazione differs in each.
    Listato = Listato & "               VALUES(@SIDOrganizzazione, ''00000000-0000-0000-0000-000000000001'', ''" & My.Resources.Tipo_WorkInfo_predefinito & "'', suser_sid(), getdate())"
    Listato = Listato & "             FETCH NEXT FROM Cursore INTO @SIDOrganizzazione"
    Listato = Listato & "           END"
    Listato = Listato & "         CLOSE Cursore"
    Listato = Listato & "         DEALLOCATE Cursore"
    Listato = Listato & "         ')"
    Listato = Listato & "     END"
    Listato = Listato & "   ELSE"
    Listato = Listato & "     BEGIN"
    Listato = Listato & "       PRINT 'Version " & VersioneUpdate.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
    Listato = Listato & "     END"
    Listato = Listato & " COMMIT"
    Return Listato
  End Function
  Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
    Return ""
  End Function
  Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
    Return ""
  End Function
  Public Overrides Function ScriptServicePack_3_5_0() As String
    MyBase.ScriptServicePack_3_5_0()
    Dim VersioneUpdate As Version = New Version(3, 5, 0)
    Dim ScriptCreazioneColonne As String = ScriptCreazioneColonne_3_5_0()
    Dim ScriptAggiuntaConstraint As String = ScriptAggiuntaConstraint_3_5_0()
    ' The whole 3.5.0 script for this table is this one DROP TABLE on dbo; the empty column and
    ' key results above are not part of it.
    Dim Listato As String = "DROP TABLE [dbo].[" & NomeOggetto & "]"
    Return Listato
  End Function
End Class
