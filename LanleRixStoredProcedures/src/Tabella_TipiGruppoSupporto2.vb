Public Class Tabella_TipiGruppoSupporto2
  Inherits ElementoDatabaseGenerico

  Sub New(VersioneSchema As Version)
    MyBase.New(VersioneSchema)

    TipoOggetto_inherited = TipoOggetto.TABELLA
    NomeOggetto_inherited = "TipiGruppoSupporto2"
    VersioneDiCreazione_inherited = New Version("3.5.0")
  End Sub

  Public Overrides ReadOnly Property ScriptGrant As String
    Get
      Dim sTmp As String

      ' Read-only access for UtentiPublic: view definition and select. vbCr separates the two
      ' grant statements.
      sTmp = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
      sTmp = sTmp & "grant select on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]"
      Return sTmp
    End Get
  End Property


#Region "Versione 3.5.0"

  Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
    Dim sTmp As String

    sTmp = " ("
    sTmp = sTmp & vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," ' identificativo dell'organizzazione a cui appartiene il tipo di gruppo di supporto secondario
    sTmp = sTmp & vbTab & "[SIDTipoGruppoSupporto1] [uniqueidentifier] NOT NULL," ' Identificativo tipo di gruppo di supporto primario
    sTmp = sTmp & vbTab & "[SIDTipoGruppoSupporto2] [uniqueidentifier] NOT NULL," ' Identificativo tipo di gruppo di supporto secondario
    sTmp = sTmp & vbTab & "[DescrizioneTipoGruppoSupporto2] [char](255) NOT NULL," ' descrizione del tipo di gruppo di supporto secondario
    sTmp = sTmp & " [SwDisabled] [bit] NOT NULL," ' tipo di gruppo di supporto secondario disabilitato
    sTmp = sTmp & " [NoteTipoGruppoSupporto2] [varchar](MAX) NOT NULL," ' note del tipo di gruppo di supporto secondario
    sTmp = sTmp & vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," ' identificativo in formato Windows NT dell'operatore che ha fatto la modifica
    sTmp = sTmp & vbTab & "[DataModifica] [datetime] NOT NULL" ' data di modifica
    sTmp = sTmp & "	) ON [PRIMARY]"
    Return sTmp
  End Function
  Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
    Dim sTmp As String

    sTmp = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
    sTmp = sTmp & "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
    sTmp = sTmp & "  ("
    sTmp = sTmp & "  [SIDOrganizzazione] ASC," ' identificativo dell'organizzazione a cui appartiene il gruppo di supporto
    sTmp = sTmp & "  [SIDTipoGruppoSupporto1] ASC," ' Identificativo tipologia gruppo di supporto primario
    ' A secondary type is unique within its primary type and organization. The same
    ' SIDTipoGruppoSupporto2 may appear under different primary types.
    sTmp = sTmp & "  [SIDTipoGruppoSupporto2] ASC" ' Identificativo tipologia gruppo di supporto secondario
    sTmp = sTmp & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
    Return sTmp
  End Function

  Public Overrides Function ScriptServicePack_3_5_0() As String
    MyBase.ScriptServicePack_3_5_0()

    Dim VersioneCreazione As New Version("3.5.0")
    Dim sTmp_ScriptCreazioneColonne As String = ScriptCreazioneColonne_3_5_0()
    Dim sTmp_ScriptAggiuntaConstraint As String = ScriptAggiuntaConstraint_3_5_0()

    Dim sTmp As String

    sTmp = "  BEGIN TRANSACTION"
    ' This table starts at 3.5.0, so there is no earlier layout to copy from. If an object with
    ' this name already exists, nothing is changed and only a message is printed.
    sTmp = sTmp & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
    sTmp = sTmp & "     BEGIN"
    sTmp = sTmp & "       PRINT 'Versione " & VersioneCreazione.ToString & " - Creazione oggetto " & NomeOggetto & "'"
    ' The ALTER that adds the key follows CREATE TABLE in the same batch and targets the table
    ' just created.
    sTmp = sTmp & "       CREATE TABLE dbo." & NomeOggetto & sTmp_ScriptCreazioneColonne & sTmp_ScriptAggiuntaConstraint
    sTmp = sTmp & "     END"
    sTmp = sTmp & "   ELSE"
    sTmp = sTmp & "     BEGIN"
    sTmp = sTmp & "       PRINT 'Versione " & VersioneCreazione.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
    sTmp = sTmp & "     END"
    sTmp = sTmp & " COMMIT"

    Return sTmp

  End Function

#End Region

End Class
