' Builds the scripts for the StoricoChiamatePeriodiLavorazione history table, which is first
' created at schema version 3.5.0. ScriptGrant gives view definition to UtentiPublic and select to
' the supervisor, operator and call-center roles. ScriptServicePack_3_5_0 joins the column list
' and the primary-key statement into one transaction. That transaction creates the table only if
' no object with the same upper-cased name is found, and otherwise leaves it untouched.
#Region " Imports "

Imports LanleRix.StoredProcedures.FunzioniComuni35

#End Region

Public Class Tabella_StoricoChiamatePeriodiLavorazione
  Inherits ElementoDatabaseGenerico

  Public Sub New(VersioneSchema As Version)
    MyBase.New(VersioneSchema)

    TipoOggetto_inherited = TipoOggetto.TABELLA
    NomeOggetto_inherited = "StoricoChiamatePeriodiLavorazione"
    VersioneDiCreazione_inherited = New Version("3.5.0")
  End Sub

  Public Overrides ReadOnly Property ScriptGrant As String
    Get
      Dim stmGrant As String

      stmGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
      stmGrant += "grant select on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & CallCenterLanleRix & "]"

      Return stmGrant
    End Get
  End Property

  ''' <summary>
  ''' DataFineLavorazione is the only nullable column, so a row can be inserted while its end date
  ''' is still empty.
  ''' </summary>
  Public Overrides Function ScriptCreazioneColonne_3_5_0() As String

    Return " (" &
      " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
      " [SIDTipoChiamata] [uniqueidentifier] NOT NULL," &
      " [AnnoRiferimento] [smallint] NOT NULL," &
      " [NumeroChiamata] [int] NOT NULL," &
      " [ProgressivoLavorazione] [int] NOT NULL," &
      " [DataInizioLavorazione] [datetime] NOT NULL," &
      " [DataFineLavorazione] [datetime] NULL," &
      " [SIDOperatoreLavorazione] [varbinary](85) NOT NULL" &
      vbTab & ") ON [PRIMARY]"

  End Function

  ''' <summary>
  ''' ProgressivoLavorazione closes the clustered key, so it distinguishes successive rows that
  ''' share organization, call type, year and number.
  ''' </summary>
  Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String

    Return " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
      "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
      "  (" &
      "  [SIDOrganizzazione] ASC," &
      "  [SIDTipoChiamata] ASC," &
      "  [AnnoRiferimento] ASC," &
      "  [NumeroChiamata] ASC," &
      "  [ProgressivoLavorazione] ASC" &
      "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

  End Function

  Public Overrides Function ScriptServicePack_3_5_0() As String

    MyBase.ScriptServicePack_3_5_0()

    Dim Script As String

    Dim versioneCreazione As New Version("3.5.0")

    Dim stmColonne = ScriptCreazioneColonne_3_5_0()
    Dim stmConstraint = ScriptAggiuntaConstraint_3_5_0()

    Script = "  " & "BEGIN TRANSACTION"
    Script += "   " & "IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
    Script += "     " & "BEGIN"
    Script += "       " & "PRINT 'Versione " & versioneCreazione.ToString & " - Creazione oggetto " & NomeOggetto & "'"
    ' The constraint text begins with ALTER TABLE, so it runs as a separate statement after CREATE
    ' TABLE inside the same BEGIN…END block.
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
