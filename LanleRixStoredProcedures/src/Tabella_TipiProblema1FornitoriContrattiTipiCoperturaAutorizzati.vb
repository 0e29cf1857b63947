''' <summary>
''' Emits the T-SQL for a version 3.5.0 table that adds a coverage identifier to the organization,
''' problem-type, supplier and contract identifiers, together with its grants.
''' ScriptServicePack_3_5_0 assembles the creation script from the column text of
''' ScriptCreazioneColonne_3_5_0 and the key text of ScriptAggiuntaConstraint_3_5_0. Those two must
''' therefore stay syntactically compatible with the surrounding CREATE TABLE.
''' </summary>
Public Class Tabella_TipiProblema1FornitoriContrattiTipiCoperturaAutorizzati
   Inherits ElementoDatabaseGenerico

   Public Sub New(ByVal VersioneSchema As System.Version)
      MyBase.New(VersioneSchema)
      TipoOggetto_inherited = TipoOggetto.TABELLA
      NomeOggetto_inherited = "TipiProblema1FornitoriContrattiTipiCoperturaAutorizzati"
      VersioneDiCreazione_inherited = New System.Version("3.5.0")
   End Sub

   Public Overrides ReadOnly Property ScriptGrant() As String
      Get
         Dim sRet As String = ""

         'lettura a tutti...
         sRet &= "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr

         'lettura dei dati ai soli utenti loggati...
         sRet &= "grant select on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & CallCenterLanleRix & "], [" & ConnettoriLanleRix & "]"

         Return sRet
      End Get
   End Property

   Public Overloads Overrides Function ScriptCreazioneColonne_3_5_0() As String
      Dim sRet As String

      'crea la tabella...
      sRet = " (" & _
             " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
             " [SIDTipoProblema1] [uniqueidentifier] NOT NULL," & _
             " [SIDFornitore] [uniqueidentifier] NOT NULL," & _
             " [SIDContratto] [uniqueidentifier] NOT NULL," & _
             " [SIDCopertura] [uniqueidentifier] NOT NULL," & _
             " [SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
             " [DataModifica] [datetime] NOT NULL" & _
             "	) ON [PRIMARY]"

      Return sRet
   End Function

   ''' <summary>
   ''' SIDCopertura is the fifth key column. One contract may thus be paired with several coverage
   ''' values for the same organization, problem type and supplier, each combination at most once.
   ''' </summary>
   Public Overloads Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
      Dim sRet As String

      'crea il constraint...
      sRet = " ALTER TABLE dbo." & NomeOggetto & _
             " ADD CONSTRAINT" & _
             "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" & _
             "  (" & _
             "  [SIDOrganizzazione] ASC," & _
             "  [SIDTipoProblema1] ASC," & _
             "  [SIDFornitore] ASC," & _
             "  [SIDContratto] ASC," & _
             "  [SIDCopertura] ASC" & _
             "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

      Return sRet
   End Function


   Public Overrides Function ScriptServicePack_3_5_0() As String
      Dim sRet As String

      MyBase.ScriptServicePack_3_5_0()

      Dim VersioneCorrente As New System.Version("3.5.0")

      'collect the query string...
      Dim sCreazioneColonne As String = ScriptCreazioneColonne_3_5_0()
      Dim sAggiuntaConstraint As String = ScriptAggiuntaConstraint_3_5_0()

      ' The fragments are joined with no line breaks. Each one starts with spaces so that keywords
      ' such as BEGIN and IF stay separated once concatenated.
      sRet = "  BEGIN TRANSACTION"
      ' Example: the name set in the constructor becomes
      ' TIPIPROBLEMA1FORNITORICONTRATTITIPICOPERTURAAUTORIZZATI and is compared against
      ' upper(name), so a table spelled in any letter case is found.
      sRet &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper() & "')"
      sRet &= "     BEGIN"
      sRet &= "       PRINT 'Versione " & VersioneCorrente.ToString() & " - Creazione oggetto " & NomeOggetto & "'"
      ' The ALTER TABLE text follows the closing ON [PRIMARY] of CREATE TABLE inside the same
      ' BEGIN block. The key is therefore added only when the table is created by this batch.
      sRet &= "       CREATE TABLE dbo." & NomeOggetto & sCreazioneColonne & sAggiuntaConstraint
      sRet &= "     END"
      sRet &= "   ELSE"
      sRet &= "     BEGIN"
      sRet &= "       PRINT 'Versione " & VersioneCorrente.ToString() & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
      sRet &= "     END"
      sRet &= " COMMIT"

      Return sRet
   End Function

End Class
