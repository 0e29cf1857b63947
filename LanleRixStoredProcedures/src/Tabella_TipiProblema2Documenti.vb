''' <summary>
''' Generates the scripts for the TipiProblema2Documenti table, created at schema version 3.5.0. Its
''' rows hold documents filed under a pair of problem-type SIDs within an organization.
''' ScriptServicePack_3_5_0 combines the column list and the primary-key statement into a
''' transaction that creates the table only when no object of that name exists. ScriptGrant supplies
''' the read rights.
''' </summary>
Public Class Tabella_TipiProblema2Documenti
  Inherits ElementoDatabaseGenerico

  Public Sub New(VersioneSchema As Version)
    MyBase.New(VersioneSchema)
    TipoOggetto_inherited = TipoOggetto.TABELLA
    NomeOggetto_inherited = "TipiProblema2Documenti"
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
    ' ImageDocumento is varbinary(max) and NOT NULL, so every row must carry a byte value whatever
    ' IsLink holds. NomeDocumento is char(255), so shorter names are stored padded with spaces.
    Listato = " (" _
            & " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," _
            & " [SIDTipoProblema1] [uniqueidentifier] NOT NULL," _
            & " [SIDTipoProblema2] [uniqueidentifier] NOT NULL," _
            & " [SIDDocumento] [uniqueidentifier] NOT NULL," _
            & " [NomeDocumento] [char](255) NOT NULL," _
            & " [IsLink] [bit] NOT NULL," _
            & " [ImageDocumento] [varbinary](max) NOT NULL," _
            & " [SIDOperatoreModifica] [varbinary](85) NOT NULL," _
            & " [DataModifica] [datetime] NOT NULL" _
            & "	) ON [PRIMARY]"
    Return Listato
  End Function

  Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
    Dim Listato As String
    ' The key runs by organization, first problem type, second problem type, then document. The
    ' same document SID can therefore appear under different problem-type pairs, but only once
    ' under each pair.
    Listato = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" _
            & "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" _
            & "  (" _
            & "  [SIDOrganizzazione] ASC," _
            & "  [SIDTipoProblema1] ASC," _
            & "  [SIDTipoProblema2] ASC," _
            & "  [SIDDocumento] ASC" _
            & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
    Return Listato
  End Function

  Public Overrides Function ScriptServicePack_3_5_0() As String
    MyBase.ScriptServicePack_3_5_0()
    Dim VersioneUpdate As Version = New Version(3, 5, 0)
    Dim ScriptCreazioneColonne As String = ScriptCreazioneColonne_3_5_0()
    Dim ScriptAggiuntaConstraint As String = ScriptAggiuntaConstraint_3_5_0()
    Dim Listato As String = "  BEGIN TRANSACTION"
    ' For this class the guard compares against 'TIPIPROBLEMA2DOCUMENTI'. If that name exists, the
    ' ELSE branch only prints the 3.5.0 message.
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
