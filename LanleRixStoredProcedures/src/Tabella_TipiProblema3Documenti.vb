''' <summary>
''' Generates the scripts for TipiProblema3Documenti, created at schema version 3.5.0. It has the
''' layout of TipiProblema2Documenti with a third problem-type SID added to both the columns and the
''' key. The column and key methods feed ScriptServicePack_3_5_0, which creates the table inside a
''' transaction only if no object of that name exists.
''' </summary>
Public Class Tabella_TipiProblema3Documenti
  Inherits ElementoDatabaseGenerico

  Public Sub New(VersioneSchema As Version)
    MyBase.New(VersioneSchema)
    TipoOggetto_inherited = TipoOggetto.TABELLA
    NomeOggetto_inherited = "TipiProblema3Documenti"
    VersioneDiCreazione_inherited = New Version(3, 5, 0)
  End Sub

  ''' <summary>
  ''' View definition goes to UtentiPublic, select to three roles. A carriage return separates them.
  ''' </summary>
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
    ' Columns are separated by single spaces, which SQL Server treats like tabs.
    ' SIDOperatoreModifica is varbinary(85), the size of a login security identifier.
    ' NomeDocumento is char(255), so shorter names are stored padded with spaces.
    Listato = " (" _
            & " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," _
            & " [SIDTipoProblema1] [uniqueidentifier] NOT NULL," _
            & " [SIDTipoProblema2] [uniqueidentifier] NOT NULL," _
            & " [SIDTipoProblema3] [uniqueidentifier] NOT NULL," _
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
    ' The clustered key sorts rows by organization and then by the three problem-type SIDs.
    ' Documents for the same problem-type triple are stored together, and each document SID
    ' appears once per triple.
    Listato = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" _
            & "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" _
            & "  (" _
            & "  [SIDOrganizzazione] ASC," _
            & "  [SIDTipoProblema1] ASC," _
            & "  [SIDTipoProblema2] ASC," _
            & "  [SIDTipoProblema3] ASC," _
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
    Listato = Listato & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
    Listato = Listato & "     BEGIN"
    ' Version(3, 5, 0).ToString gives "3.5.0", so this line prints 'Versione 3.5.0 - Creazione
    ' oggetto TipiProblema3Documenti'.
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
