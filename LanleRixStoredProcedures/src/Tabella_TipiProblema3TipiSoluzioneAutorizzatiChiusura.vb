''' <summary>
''' Creates, for schema version 3.5.0, the T-SQL and grants of a table that relates an organization
''' and a three-level problem type to a three-level solution type. Its seven-column key is the
''' widest among these tables. ScriptServicePack_3_5_0 drives the generation, taking its CREATE
''' TABLE body from ScriptCreazioneColonne_3_5_0 and its primary key from
''' ScriptAggiuntaConstraint_3_5_0. ScriptGrant supplies the permissions separately.
''' </summary>
Public Class Tabella_TipiProblema3TipiSoluzioneAutorizzatiChiusura
   Inherits ElementoDatabaseGenerico

   Public Sub New(ByVal VersioneSchema As System.Version)
      MyBase.New(VersioneSchema)
      TipoOggetto_inherited = TipoOggetto.TABELLA
      NomeOggetto_inherited = "TipiProblema3TipiSoluzioneAutorizzatiChiusura"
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

   ''' <summary>
   ''' There are seven uniqueidentifier columns of 16 bytes each plus the audit columns.
   ''' SIDTipoProblema3 is the column that sets this layout apart from the second-level tables.
   ''' </summary>
   Public Overloads Overrides Function ScriptCreazioneColonne_3_5_0() As String
      Dim sRet As String

      'crea la tabella...
      sRet = " (" & _
             " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
             " [SIDTipoProblema1] [uniqueidentifier] NOT NULL," & _
             " [SIDTipoProblema2] [uniqueidentifier] NOT NULL," & _
             " [SIDTipoProblema3] [uniqueidentifier] NOT NULL," & _
             " [SIDTipoSoluzione1] [uniqueidentifier] NOT NULL," & _
             " [SIDTipoSoluzione2] [uniqueidentifier] NOT NULL," & _
             " [SIDTipoSoluzione3] [uniqueidentifier] NOT NULL," & _
             " [SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
             " [DataModifica] [datetime] NOT NULL" & _
             "	) ON [PRIMARY]"

      Return sRet
   End Function

   ''' <summary>
   ''' Example: two rows equal on organization, all three problem levels and the first two solution
   ''' levels but differing in SIDTipoSoluzione3 are both allowed. If they are identical on all
   ''' seven, the second insert fails.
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
             "  [SIDTipoProblema2] ASC," & _
             "  [SIDTipoProblema3] ASC," & _
             "  [SIDTipoSoluzione1] ASC," & _
             "  [SIDTipoSoluzione2] ASC," & _
             "  [SIDTipoSoluzione3] ASC" & _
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

      ' The string is built by appending fragments in order. Moving the IF or the BEGIN/END
      ' fragments would change which statements fall under the condition.
      sRet = "  BEGIN TRANSACTION"
      sRet &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper() & "')"
      sRet &= "     BEGIN"
      sRet &= "       PRINT 'Versione " & VersioneCorrente.ToString() & " - Creazione oggetto " & NomeOggetto & "'"
      ' CREATE TABLE with the column text comes first, then ALTER TABLE adding the key. The table
      ' must exist before the constraint statement runs, and this order ensures it.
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
