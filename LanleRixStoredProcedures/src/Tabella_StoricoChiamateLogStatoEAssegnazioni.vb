' Produces the creation and permission scripts for the StoricoChiamateLogStatoEAssegnazioni
' history table, which is created at schema version 3.5.0. ScriptServicePack_3_5_0 calls the
' column and constraint helpers and wraps their output in a single transaction. That transaction
' creates the table with its primary key when it is absent and only prints a message when it
' already exists. The constraint text is appended right after the column list, so both helpers
' must keep their leading spaces for the joined statement to stay valid.
#Region " Imports "

Imports LanleRix.StoredProcedures.FunzioniComuni35

#End Region

Public Class Tabella_StoricoChiamateLogStatoEAssegnazioni
  Inherits ElementoDatabaseGenerico

  Public Sub New(VersioneSchema As Version)
    MyBase.New(VersioneSchema)

    TipoOggetto_inherited = TipoOggetto.TABELLA
    NomeOggetto_inherited = "StoricoChiamateLogStatoEAssegnazioni"
    VersioneDiCreazione_inherited = New Version("3.5.0")
  End Sub

  Public Overrides ReadOnly Property ScriptGrant As String
    Get
      Dim stmGrant As String

      stmGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
      ' Select is also granted to OperatoriLanleRix here, unlike StoricoChiamateCondivisioni.
      stmGrant += "grant select on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & CallCenterLanleRix & "]"

      Return stmGrant
    End Get
  End Property

  ''' <summary>
  ''' Only SIDOperatoreAssegnato accepts NULL; every other column, including the whole key, is NOT
  ''' NULL.
  ''' </summary>
  Public Overrides Function ScriptCreazioneColonne_3_5_0() As String

    Return " (" &
      " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
      " [SIDTipoChiamata] [uniqueidentifier] NOT NULL," &
      " [AnnoRiferimento] [smallint] NOT NULL," &
      " [NumeroChiamata] [int] NOT NULL," &
      " [Progressivo] [int] NOT NULL," &
      " [StatoChiamata] [tinyint] NOT NULL," &
      " [SIDTipoGruppoSupporto1] [uniqueidentifier] NOT NULL," &
      " [SIDTipoGruppoSupporto2] [uniqueidentifier] NOT NULL," &
      " [SIDGruppoSupporto] [uniqueidentifier] NOT NULL," &
      " [SIDOperatoreAssegnato] [varbinary](85) NULL," &
      " [DataModifica] [datetime] NOT NULL," &
      " [SIDOperatoreModifica] [varbinary](85) NOT NULL" &
      vbTab & ") ON [PRIMARY]"

  End Function

  ''' <summary>
  ''' Progressivo closes the key and keeps apart rows that share organization, call type, year and
  ''' number. For example, Progressivo 1, 2 and 3 with the same four values are three distinct rows.
  ''' </summary>
  Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String

    Return " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
           "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
           "  (" &
           "  [SIDOrganizzazione] ASC," &
           "  [SIDTipoChiamata] ASC," &
           "  [AnnoRiferimento] ASC," &
           "  [NumeroChiamata] ASC," &
           "  [Progressivo] ASC" &
           "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

  End Function

  Public Overrides Function ScriptServicePack_3_5_0() As String

    MyBase.ScriptServicePack_3_5_0()

    Dim Script As String

    Dim versioneCreazione As New Version("3.5.0")

    Dim stmColonne = ScriptCreazioneColonne_3_5_0()
    Dim stmConstraint = ScriptAggiuntaConstraint_3_5_0()

    ' The script pieces are joined without line breaks, so the leading spaces are what separate
    ' the T-SQL keywords.
    Script = "  " & "BEGIN TRANSACTION"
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
