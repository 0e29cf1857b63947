''' <summary>
''' Produces the T-SQL that creates a table linking organization, first-level problem type, supplier
''' and contract identifiers, plus the grants on it, for schema version 3.5.0.
''' ScriptServicePack_3_5_0 calls ScriptCreazioneColonne_3_5_0 and ScriptAggiuntaConstraint_3_5_0
''' and splices their text into one guarded batch. Every script relies on the object name assigned
''' in the constructor.
''' </summary>
Public Class Tabella_TipiProblema1FornitoriContrattiAutorizzati
   Inherits ElementoDatabaseGenerico

   Public Sub New(ByVal VersioneSchema As System.Version)
      MyBase.New(VersioneSchema)
      TipoOggetto_inherited = TipoOggetto.TABELLA
      NomeOggetto_inherited = "TipiProblema1FornitoriContrattiAutorizzati"
      VersioneDiCreazione_inherited = New System.Version("3.5.0")
   End Sub

   ''' <summary>
   ''' Only the first GRANT ends with vbCr. The two statements give UtentiPublic view-definition
   ''' rights and give the four listed principals select rights on the same table.
   ''' </summary>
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
   ''' The returned text opens with " (" so it can be appended straight after "CREATE TABLE
   ''' dbo.&lt;name&gt;". Every column is NOT NULL, as the four key columns must be.
   ''' </summary>
   Public Overloads Overrides Function ScriptCreazioneColonne_3_5_0() As String
      Dim sRet As String

      'crea la tabella...
      sRet = " (" & _
             " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
             " [SIDTipoProblema1] [uniqueidentifier] NOT NULL," & _
             " [SIDFornitore] [uniqueidentifier] NOT NULL," & _
             " [SIDContratto] [uniqueidentifier] NOT NULL," & _
             " [SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
             " [DataModifica] [datetime] NOT NULL" & _
             "	) ON [PRIMARY]"

      Return sRet
   End Function

   ''' <summary>
   ''' With the clustered key over these four identifiers, two rows may share any three of them but
   ''' never all four. IGNORE_DUP_KEY = OFF makes an insert that repeats a combination fail rather
   ''' than be skipped.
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
             "  [SIDContratto] ASC" & _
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

      sRet = "  BEGIN TRANSACTION"
      ' upper() is applied on both sides, so the name match ignores letter case. sys.objects lists
      ' objects of every type, so any object with this name takes the ELSE branch.
      sRet &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper() & "')"
      sRet &= "     BEGIN"
      sRet &= "       PRINT 'Versione " & VersioneCorrente.ToString() & " - Creazione oggetto " & NomeOggetto & "'"
      sRet &= "       CREATE TABLE dbo." & NomeOggetto & sCreazioneColonne & sAggiuntaConstraint
      sRet &= "     END"
      ' An existing table is left untouched, so editing the column or key scripts does not change
      ' databases already at this version.
      sRet &= "   ELSE"
      sRet &= "     BEGIN"
      sRet &= "       PRINT 'Versione " & VersioneCorrente.ToString() & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
      sRet &= "     END"
      sRet &= " COMMIT"

      Return sRet
   End Function

End Class
